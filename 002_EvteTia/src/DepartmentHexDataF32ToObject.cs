/*
 * Splits the raw F32 department text into DepartmentRawDataObject records. Each record is an
 * 8-character code, a 4-character length field and a description. The text ends with the
 * two-character terminator E2, which DepartmentSendF32 appends.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class DepartmentHexDataF32ToObject
    {
        internal static async Task<(List<DepartmentRawDataObject> data, string error)> ConvertAsync(string hexData)
        {
            var result = (data: new List<DepartmentRawDataObject>(), error: "");
            // Each check runs only while error is empty, so a null input stops at the first
            // message and never reaches the Equals call below.
            if (string.IsNullOrEmpty(result.error) && hexData == null)
                result.error = "Error de decodificación departamentos (17): Datos de entrada iguales a null.";
            if (string.IsNullOrEmpty(result.error) && hexData.Equals("E2"))
                result.error = "Error de decodificación departamentos (18): Datos de entrada indican  que la balanza no tiene departamentos almacenados. Solo caracter de terminacion 'E2'.";
            // At least one 8-character code must sit before the two-character terminator.
            if (string.IsNullOrEmpty(result.error) && hexData.Length - 2 < 8)
                result.error = "Error de decodificación departamentos (19): No se puede decodificar por que los datos hexadecimales están corruptos.";
            if (result.error.Length > 0)
                return result;

            await Task.Run(() =>
            {
                try
                {
                    var index = 0;
                    // Stops two characters short of the end to skip the E2 terminator.
                    while (index < hexData.Length - 2)
                    {
                        //Codigo
                        string code = hexData.Substring(index, 8);
                        index += 8;
                        // The code must parse as a decimal integer. The parsed value serves only
                        // as a check, and the raw text is what gets stored.
                        if (!int.TryParse(code, out int codeOut))
                            throw new Exception("Error, no es posible decodificar departamento con código " + code + ".");

                        //Length
                        string length = hexData.Substring(index, 4);
                        index += 4;
                        var len = HexConverter.DecodeNumber(length);

                        //Description
                        string description = hexData.Substring(index, (len * 2) - 8 - 4);
                        // The length counts the whole record in bytes, two characters each: a
                        // length of 24 gives 48 - 8 - 4 = 36 description characters.
                        index += (len * 2) - 8 - 4;

                        result.data.Add(new DepartmentRawDataObject(code, length, description));
                    }
                }
                catch (Exception ex)
                {
                    // A record that runs past the end makes Substring throw. Records decoded
                    // before it stay in data alongside the error.
                    result.error += "Error de decodificación de departamentos (55): " + ex.Message;
                }
            });
            return result;
        }

    }
}
