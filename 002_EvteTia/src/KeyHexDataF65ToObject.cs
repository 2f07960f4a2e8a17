/*
 * Splits F65 hex text into key records. Each record is 90 hex characters: an 8-character key
 * number, a 4-character length, an 8-character value, a 2-character function code and 68 reserved
 * characters. The last two characters are left for the terminator. The input is checked up front,
 * then parsed on a worker thread, and errors come back as text along with any records already
 * parsed.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace EvteTia
{
    class KeyHexDataF65ToObject
    {
        internal static async Task<(List<KeyRawDataObject>, string)> ConvertAsync(string hexData)
        {
            var (result, errMsg) = (new List<KeyRawDataObject>(), "");

            // Each check only runs while errMsg is still empty, so a null input stops at this
            // first test and the later hexData calls never run on null.
            if (string.IsNullOrEmpty(errMsg) && hexData == null)
                errMsg = "Error de decodificación de teclas (17): Datos de entrada iguales a null.";

            if (string.IsNullOrEmpty(errMsg) && hexData.Equals("E2"))
                errMsg = "Error de decodificación de teclas (18): Datos de entrada indican  que la balanza no tiene teclas almacenadas. Solo caracter de terminacion 'E2'.";

            // At least one full 90-character record must come before the two terminator
            // characters. For example, a 92-character input gives 90, which passes.
            if (string.IsNullOrEmpty(errMsg) && hexData.Length - 2 < 90)
                errMsg = "Error de decodificación de teclas (19): No se puede decodificar por que los datos hexadecimales están corruptos.";


            if (errMsg.Length > 0)
                return (result, errMsg);


            // ------------- START Decode Section ---------------------------
            await Task.Run(() =>
            {
                try
                {
                    // Check secquence overall

                    int i = 0;
                    // The pointer moves 90 characters per record and stops two characters before
                    // the end. If what remains is shorter than 90, Substring throws and the
                    // exception is caught below.
                    while (i < hexData.Length - 2)
                    {
                        var keyNumber = hexData.Substring(i, 8); i += 8;
                        var length = hexData.Substring(i, 4); i += 4;
                        var keyValue = hexData.Substring(i, 8); i += 8;
                        var function = hexData.Substring(i, 2); i += 2;
                        var reserved = hexData.Substring(i, 68); i += 68;

                        // Check
                        if (!int.TryParse(keyNumber, out int x))
                            throw new Exception("Error, no es posible decodificar teclas con código " + keyNumber + ".");

                        // A length field that differs from ConstKey.KeyLength means the
                        // 90-character alignment has been lost, so parsing stops.
                        if (!length.Equals(ConstKey.KeyLength))
                            throw new Exception($"Error (44), no es podible decodificar teclas. Se perdió secuencia hexadecimal");

                        result.Add(new KeyRawDataObject(keyNumber, length, keyValue, function, reserved));
                    }
                }
                catch (Exception e)
                {

                    // Records parsed before the failure stay in result, so the caller gets a
                    // partial list together with this message.
                    errMsg += "Error de decodificación de teclas (55): " + e.Message;
                }
            });
            // ------------- END Decode Section ---------------------------

            return (result, errMsg);
        }
    }
}
