/*
 * Clears the F92 buffer on a Digicom scale. It checks the IP and the Famadigi.fm tool, prepares a
 * folder for that IP under BufferF92Clear, and runs the F92 clear command hidden with a timeout.
 * The run counts only if the result file then reports completion. Failures inside the try come
 * back as error text rather than exceptions.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class BufferClearF92
    {
        /// <summary>
        /// On success returns (true, ""); otherwise (false, message).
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
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BufferF92Clear",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                Directory.CreateDirectory(workingDirectory);
                // The tool is copied once per IP folder, and later runs reuse that copy.
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Deleting the previous result keeps a stale file from passing the completion
                // check.
                File.Delete(resultFilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.BufferClearF92Command(ip), workingDirectory, timeout);
                // timeout / 1000 is integer division: the default 10000 ms reads as 10 seconds,
                // and 1500 ms as 1.
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de limpieza del buffer digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("No hubo respuesta de la balanza al intentar borrar archivo F92. Revisar conexión e intentar de nuevo.");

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
