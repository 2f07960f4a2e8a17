/*
 * Splits raw F35 group text into GroupRawDataObject records. Each record holds an 8-character
 * group code, a 4-character length field, a 2-character department code and a description. The
 * text ends with the E2 terminator, which the loop leaves unread.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class GroupHexDataF35ToObject
    {
        internal static async Task<(List<GroupRawDataObject> data, string error)> ConvertAsync(string hexData)
        {
            var result = (data: new List<GroupRawDataObject>(), error: "");
            // The error-empty condition on each check keeps a null input from reaching Equals and
            // the Length check.
            if (string.IsNullOrEmpty(result.error) && hexData == null)
                result.error = "Error de decodificación grupos (17): Datos de entrada iguales a null.";
            if (string.IsNullOrEmpty(result.error) && hexData.Equals("E2"))
                result.error = "Error de decodificación grupos (18): Datos de entrada indican  que la balanza no tiene grupos almacenados. Solo caracter de terminacion 'E2'.";
            if (string.IsNullOrEmpty(result.error) && hexData.Length - 2 < 8)
                result.error = "Error de decodificación grupos (19): No se puede decodificar por que los datos hexadecimales están corruptos.";
            if (result.error.Length > 0)
                return result;

            await Task.Run(() =>
            {
                try
                {
                    var index = 0;
                    // Length - 2 leaves out the E2 terminator.
                    while (index < hexData.Length - 2)
                    {
                        //Code
                        string code = hexData.Substring(index, 8);
                        index += 8;
                        string length = hexData.Substring(index, 4);
                        index += 4;
                        string departmentCode = hexData.Substring(index, 2);
                        index += 2;
                        // The code is validated only after all three fixed fields are read, and
                        // the raw text is stored, not the parsed value.
                        if (!int.TryParse(code, out int codeOut))
                            throw new Exception("Error, no es posible decodificar grupos con código " + code + ".");

                        //Length
                        var len = HexConverter.DecodeNumber(length);

                        //Description
                        string description = hexData.Substring(index, (len * 2) - 8 - 4 - 2);
                        // The length counts the whole record in bytes, two characters each: a
                        // length of 20 leaves 40 - 8 - 4 - 2 = 26 description characters.
                        index += (len * 2) - 8 - 4 - 2;

                        result.data.Add(new GroupRawDataObject(code, length, departmentCode, description));
                    }
                }
                catch (Exception ex)
                {
                    // A truncated record makes Substring throw. Groups decoded before it remain in
                    // data with this error.
                    result.error += "Error de decodificación de grupos (51): " + ex.Message;
                }
            });
            return result;
        }

    }
}
