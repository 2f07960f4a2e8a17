/*
 * Clears the key buffer on a scale by running the Digicom clear command from a per-IP working
 * folder and then checking the result file. It checks connectivity and the Famadigi.fm file,
 * prepares the folder and deletes any old result before running. No data file is written or read.
 * Every error, including a timeout, is returned as (false, message).
 */
using ObriTor.Helpers;
using System;
using System.IO;
using System.Net;
using System.Security.Authentication.ExtendedProtection;
using System.Threading.Tasks;

namespace EvteTia
{
    class KeyClearF65
    {
        /// <summary>
        /// Returns (true, "") only after all the checks pass. Otherwise result stays false and
        /// errMsg holds the reason.
        /// </summary>
        internal static async Task<(bool, string)> ClearAsync(IPAddress ip, int timeout)
        {
            var (result, errMsg) = (false, "");
            try
            {
                // Check balanza is connected ---------------------------------------------------------------
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                // Check Famadigi.exe ------------------------------------------------------------------------
                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception($"Error. No se pudo encontrar el siguiente archivo: {FamadigiExecutableSource}");

                // The "KeyClear" folder is kept apart from the KeyGet and KeySend folders, so
                // their result files never mix.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KeyClear", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");

                var resultFilePath = Path.Combine(workingDirectory, "result");

                Directory.CreateDirectory(workingDirectory);

                // The copy is made only once per folder, and later runs reuse it.
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);

                // Deleting the old result first ensures the check below reads only what this
                // command produces.
                File.Delete(resultFilePath);


                // ||||||||||||||||||  PROCESS SECTION START |||||||||||||||||||||||

                //---------------------------------------- Send Command
                var cmd = new Cmd();

                // A false isSuccess is reported as a timeout. For example, with a timeout of 10000
                // the message says 10 seconds, and Cmd's own message is added after it.
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.KeyClearF65Command(ip), workingDirectory, timeout, "CMD.EXE");

                // ||||||||||||||||||  PROCESS SECTION END |||||||||||||||||||||||||


                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de eliminado de teclas digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);


                // Check result
                if (!DigicomCommands.IsCompletedResult(resultFilePath))   // NOTE: result:0 exists but sometimes result:1 also exists and means 'incomplete command operation'
                    throw new Exception($"Error. El proceso de eliminado de teclas no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");



                result = true;
            }
            catch (Exception e)
            {
                // Any exception ends the method here with result still false.
                errMsg = e.Message;
            }
            // Returns true only when the command finished in time and wrote a result file ending in ":0".
            return (result, errMsg);
        }


    }
}
