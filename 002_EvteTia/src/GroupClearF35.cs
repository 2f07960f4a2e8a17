/*
 * Deletes the group data on a Digicom scale by running the F35 clear command through Famadigi.fm.
 * The tool is copied into a GroupClear folder for the scale's IP and the last result file is
 * removed. The command then runs hidden with a timeout, and success requires the fresh result file
 * to report completion. Any exception becomes the returned error text.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class GroupClearF35
    {
        /// <summary>
        /// Returns (true, "") on success, else (false, message). timeout is in milliseconds.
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
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GroupClear",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                // Each IP gets its own folder, so clears of different scales do not overwrite each
                // other's result file.
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                File.Delete(resultFilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.GroupClearF35Command(ip), workingDirectory, timeout);
                // The message shows the timeout in whole seconds by integer division, then appends
                // the process's error text.
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de eliminado de grupos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("Error. El proceso de eliminado de grupos no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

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
