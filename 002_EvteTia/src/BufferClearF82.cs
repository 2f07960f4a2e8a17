/*
 * Clears the F82 buffer on a Digicom scale by running a copy of Famadigi.fm in a folder for that
 * scale's IP, then reading the result file it leaves. The steps run in this order: checks, folder
 * setup, the timed hidden run and the result check. Any exception along the way is returned as
 * error text.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class BufferClearF82
    {
        /// <summary>
        /// Returns (true, "") on success. On any failure isSuccess stays false and error holds the
        /// exception message. timeout is in milliseconds.
        /// </summary>
        internal static async Task<(bool isSuccess, string error)> ClearAsync(IPAddress ip, int timeout = 10000)
        {
            (bool isSuccess, string error) result = (false, "");
            try
            {
                //Check arguments and external dependencies
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);
                string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                //Setup working directory
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BufferF82Clear",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                // One folder per IP keeps runs against different scales from sharing the tool copy
                // or the result file. An existing copy of the tool is reused as is.
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Removing the old result first means the completion check below sees only what
                // this run wrote.
                File.Delete(resultFilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.BufferClearF82Command(ip), workingDirectory, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de limpieza del buffer digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("No hubo respuesta de la balanza al intentar borrar archivo F82. Revisar conexión e intentar de nuevo.");

                result.isSuccess = true;
            }
            catch (Exception ex)
            {
                result.error = ex.Message;
            }
            return result;
        }

    }
}
