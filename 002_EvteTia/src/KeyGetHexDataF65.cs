/*
 * Reads the scale's F65 key table as raw hex text. It checks connectivity and Famadigi.fm, clears
 * old output from a per-IP "KeyGet" folder and runs the Digicom read command. It then checks the
 * result file and returns the content of the F65 file that was produced. KeyHexDataF65ToObject
 * turns that text into records.
 */
using ObriTor.Helpers;
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    /// <summary>
    /// Carries the F65 file text. Data stays null when reading fails, so callers must check the
    /// error string first.
    /// </summary>
    public class KeyF65HexData
    {
        public string Data { get; set; }

    }



    class KeyGetHexDataF65
    {
        internal static async Task<(KeyF65HexData, string)> GetHexDataF65Async(IPAddress ip, int timeout)
        {
            // A new holder is created up front, so callers always get a non-null object even when
            // an error is returned.
            var (result, errMsg) = (new KeyF65HexData(), "");
            try
            {
                // Check balanza is connected ---------------------------------------------------------------
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                // Check Famadigi.exe ------------------------------------------------------------------------
                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception($"Error. No se pudo encontrar el siguiente archivo: {FamadigiExecutableSource}");

                // Using a separate folder per IP keeps parallel reads from different scales from
                // sharing the same F65 or result file.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KeyGet", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");

                var resultFilePath = Path.Combine(workingDirectory, "result");

                var F65FilePath = Path.Combine(workingDirectory, $"SM{ip}F65.DAT");

                Directory.CreateDirectory(workingDirectory);

                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);

                // Both outputs are removed before the run, so if the command does not write them,
                // the checks below fail instead of reading older data.
                File.Delete(resultFilePath);
                File.Delete(F65FilePath);


                // ||||||||||||||||||  PROCESS SECTION START |||||||||||||||||||||||

                //---------------------------------------- Run Command
                var cmd = new Cmd();

                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.KeyGetF65Command(ip), workingDirectory, timeout, "CMD.EXE");

                // ||||||||||||||||||  PROCESS SECTION END |||||||||||||||||||||||||

                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de lectura de teclas digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                // Check result
                if (!DigicomCommands.IsCompletedResult(resultFilePath))   // NOTE: result:0 exists but sometimes result:1 also exists and means 'incomplete command operation'
                    throw new Exception($"Error. El proceso de lectura de teclas no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");


                // A completed result does not guarantee the data file exists, so it is checked on
                // its own.
                if (!File.Exists(F65FilePath))
                    throw new Exception($"Digicom no creó el archivo F65 correspondiente a la lectura de teclas.");

                // Read and parse file
                result.Data= File.ReadAllText(F65FilePath);

                // Delete temp file
                File.Delete(F65FilePath);


            }
            catch (Exception e)
            {
                // On failure the holder is returned with whatever Data held. Any error raised
                // before or at the read leaves it null.
                errMsg = e.Message;
            }
            return (result, errMsg);
        }


    }
}
