/*
 * Decodes the F37 hex dump from a PLU read into typed PLU records. The input is rejected if it is
 * null, only the 'E2' terminator, or too short. Otherwise a background task walks the string one
 * record at a time, reading each record's length from its header. The status field picks a record
 * class, which then parses its own fields, while records with the System7400 and System7500
 * statuses are skipped.
 */
using ObriTor.Helpers;
using EvteTia.System1;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace EvteTia
{
    internal class PluHexDataF37ToObject
    {
        internal static async Task<(List<IPluRawData> Data, string ErrorMessage)> ConvertAsync(string hexData)
        {
            #region MANAGE INPUT DATA

            var result = (Data: new List<IPluRawData>(), ErrorMessage: "");

            // Each check runs only while no earlier one has set a message, so a null input never
            // reaches the Equals and Length calls below.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData == null)
                result.ErrorMessage = "Error de decodificación departamentos (17): Datos de entrada iguales a null.";

            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Equals("E2"))
                result.ErrorMessage = $"Error de decodificación departamentos (18): Datos de entrada indican  que la balanza no tiene departamentos almacenados. Solo caracter de terminacion 'E2'.";

            // After excluding the two trailing terminator characters, at least eight must remain,
            // so input shorter than ten characters is rejected.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Length - 2 < 8)
                result.ErrorMessage = $"Error de decodificación departamentos (19): No se puede decodificar por que los datos hexadecimales están corruptos.";

            #endregion

            if (result.ErrorMessage.Length > 0) return result;


            // The lambda captures the result variable itself, so the records and messages it
            // writes are visible after the await.
            await Task.Run(() =>
            {
                try
                {
                    int i = 0;

                    while (i < hexData.Length - 2)
                    {

                        // Each record header holds an 8-character PLU number followed by a
                        // 4-character size field at offset 8.
                        var sizeHex = hexData.Substring(i + 8, 4);
                        var iSizeHex = HexConverter.DecodeNumber(sizeHex);

                        var pluHex = hexData.Substring(i, iSizeHex * 2);
                        // If the size decodes to 20, the record spans 40 characters and i moves to
                        // the start of the next record's header.
                        i = i + (iSizeHex * 2);

                        var numberPlu = pluHex.Substring(0, 8);
                        var status_1_plu = pluHex.Substring(12, 4);

                        IPluRawData iPlu;

                        // The 4 characters at offset 12 select the record class. Skipped statuses
                        // have already advanced i, and an unknown status aborts decoding.
                        if (status_1_plu.Equals(ConstPlu.Status_1_PLU_WeighableWithExpiration)) iPlu = new PluRawData_WeighableWithExpiration();
                        else if (status_1_plu.Equals(ConstPlu.Status_1_PLU_WeighableWithoutExpiration)) iPlu = new PluRawData_WeighableWithoutExpiration();
                        else if (status_1_plu.Equals(ConstPlu.Status_1_PLU_UnweighableWithExpiration)) iPlu = new PluRawData_UnweighableWithExpiration();
                        else if (status_1_plu.Equals(ConstPlu.Status_1_PLU_UnweighableWithoutExpiration)) iPlu = new PluRawData_UnweighableWithoutExpiration();
                        else if (status_1_plu.Equals(ConstPlu.Status_1_PLU_System7400)) continue;
                        else if (status_1_plu.Equals(ConstPlu.Status_1_PLU_System7500)) continue;
                        else throw new Exception("Error al decodificar PLU. Se ha perdido la secuencia de datos.");

                        var fillResult = iPlu.FillProperties(pluHex);
                        if (!fillResult.Ok) throw new Exception(fillResult.ErrorMessage);

                        result.Data.Add(iPlu);

                    }
                }
                catch (Exception error)
                {
                    // Records decoded before the failure stay in Data, and the message is returned
                    // alongside them.
                    result.ErrorMessage += "Error de decodificación de departamentos (55): " + error.Message;
                }
            });



            return result;
        }
    }
}
