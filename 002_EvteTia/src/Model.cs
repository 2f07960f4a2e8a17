/*
 * Finds out which model a scale is. It checks connectivity and Famadigi.fm, runs the Digicom F79
 * query in a per-IP "Model" folder and checks the result file. It then decodes the F79 file into
 * named fields. The ModelSerial field is compared with two known values to choose Twolabels or
 * Onelabel. DecodeF79 is public and can also be used on its own to read the host number, date and
 * time fields.
 */
using ObriTor;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Threading.Tasks;
using ObriTor.Helpers;
using System.Net;

namespace EvteTia
{
    public class Model
    {
        /// <summary>
        /// Gets the BarCode Model Type.
        /// </summary>
        /// <param name="ip">Scale's ip.</param>
        /// <param name="timeout">Timeout in milliseconds.</param>
        /// <returns>EnumScalesModel enumerator: 'Unknown', 'Onelabel' or 'Twolabels', and an error message in case of error.</returns>
        public static async Task<(EnumScalesModel, string)> Get(IPAddress ip, int timeout = 5000)
        {
            // The result starts as Unknown. It stays Unknown both on error and when the serial
            // matches neither known value.
            var (result, errMsg) = (EnumScalesModel.Unknown, "");

            try
            {
                // Check if balanza is connected ---------------------------------------------------------------
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                // Check if Famadigi.exe exists ------------------------------------------------------------------------
                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception($"Error. No se pudo en encontrar el siguiente archivo: {FamadigiExecutableSource}");

                // Each IP gets its own folder, so the result and F79 files from two scales queried
                // at once do not collide.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Model", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                var resultFilePath = Path.Combine(workingDirectory, "result");
                var F79FilePath = Path.Combine(workingDirectory, $"SM{ip}F79.DAT");

                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);

                // Removing old outputs first means the existence checks below prove that this run
                // produced them.
                File.Delete(resultFilePath);
                File.Delete(F79FilePath);

                // ||||||||||||||||||  PROCESS SECTION START |||||||||||||||||||||||

                //---------------------------------------- Run Command
                var cmd = new Cmd();

                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.ModelGetF79Command(ip), workingDirectory, timeout, "CMD.EXE");

                // ||||||||||||||||||  PROCESS SECTION END |||||||||||||||||||||||||

                // Check response
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                if (!File.Exists(resultFilePath))
                    throw new Exception("No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");


                // Check response file
                var cmdReturnValue = File.ReadAllText(resultFilePath).Split(':');

                // The result text must split on ':' into exactly two parts, and the second,
                // trimmed, must be "0". For example, "result:0" passes, while "result:1" or text
                // without a colon fails.
                if (!(cmdReturnValue != null && cmdReturnValue.Length == 2) || cmdReturnValue[1].Trim() != "0")
                    throw new Exception("Respuesta corrupta procedente de la consulta usando DigiCom.");

                if (!File.Exists(F79FilePath))
                    throw new Exception("Digicom no creó el archivo F79 correspondiente al modelo de la balanza.");


                // Read and parse file
                var strF79Result = File.ReadAllText(F79FilePath);
                File.Delete(F79FilePath);

                var DecodeF79Result = DecodeF79(strF79Result, out string errorMsgFromDecodeF79);

                if (!string.IsNullOrEmpty(errorMsgFromDecodeF79))
                    throw new Exception(errorMsgFromDecodeF79);

                // Translate response into status and avoid errors
                if (!DecodeF79Result.ContainsKey("ModelSerial"))
                    throw new Exception("Error. El archivo .DAT no pudo ser decodificado correctamente.");


                // An exact string comparison is used. A serial matching neither value leaves
                // Unknown and returns no error message.
                if (DecodeF79Result["ModelSerial"].Equals("00333038"))
                    result = EnumScalesModel.Twolabels;

                if (DecodeF79Result["ModelSerial"].Equals("31393534"))
                    result = EnumScalesModel.Onelabel;
            }
            catch (Exception e)
            {
                // Any failure, including a null IP or a decode error, is returned as text with
                // this prefix.
                errMsg = "Error. " + e.Message;
            }
            return (result, errMsg);
        }


        /// <summary>
        /// Decodes the F79 hex data into host number, date, time and model serial of the scale.
        /// </summary>
        public static Dictionary<string, string> DecodeF79(string F79DataInHex, out string errorMsg)
        {
            // Fields are added in order, so an exception part-way through returns the entries
            // added so far along with errorMsg.
            var result = new Dictionary<string, string>();
            errorMsg = "";

            try
            {
                // Characters 6 and 7 are read as hex, so "0A" gives a host number of 10.
                var scaleHostStr = F79DataInHex.Substring(6, 2);
                var scaleHost = int.Parse(scaleHostStr, NumberStyles.HexNumber);
                result.Add("HostNumberOfScale", scaleHost.ToString());


                // Reads fixed two-character positions 76 to 81 and joins them with dashes. For
                // example, "150324" becomes "15-03-24".
                var day = $"{F79DataInHex[76]}{F79DataInHex[77]}";
                var month = $"{F79DataInHex[78]}{F79DataInHex[79]}";
                var year = $"{F79DataInHex[80]}{F79DataInHex[81]}";
                result.Add("DateScale (dd-MM-yy)", day + '-' + month + '-' + year);


                // Characters 82 to 85 are placed after the minutes, so hour "14", minutes "05" and
                // these "3000" give "14:053000".
                var hos = $"{F79DataInHex[82]}{F79DataInHex[83]}{F79DataInHex[84]}{F79DataInHex[85]}";

                var hour = $"{F79DataInHex[86]}{F79DataInHex[87]}";
                var min = $"{F79DataInHex[88]}{F79DataInHex[89]}";

                result.Add("TimeScale HH:mm:ssss", hour + ':' + min + hos);


                // Takes 8 characters starting at 140, so any input shorter than 148 characters
                // throws here at the latest.
                var modelSerial = F79DataInHex.Substring(140, 8);
                result.Add("ModelSerial", modelSerial);

            }
            catch (Exception e)
            {
                // Get treats a non-empty errorMsg as a failure and does not use the partial
                // dictionary.
                errorMsg = "Error. " + e.Message;
            }

            return result;
        }
    }
}
