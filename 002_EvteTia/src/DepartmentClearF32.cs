/*
 * Deletes the department data stored on a Digicom scale by running the F32 clear command through a
 * per-IP copy of Famadigi.fm. Department.ClearBufferF32Async relies on this sequence. It checks
 * the IP and the tool, prepares the DepartmentClear folder, runs the command hidden with a timeout
 * and then requires a completed result file. Any exception raised on the way becomes the returned
 * error.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class DepartmentClearF32
    {
        /// <summary>
        /// Returns (true, "") once the result file reports completion, else (false, message).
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
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DepartmentClear",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                // CreateDirectory does nothing if the folder exists, so repeated clears reuse the
                // folder and its tool copy.
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Removing the last result first ensures the completion check reflects this run
                // only.
                File.Delete(resultFilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.DepartmentsClearF32Command(ip), workingDirectory, timeout);
                // A failed process run is reported with the timeout in whole seconds plus the
                // process's own error text.
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de eliminado de departamentos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("Error. El proceso de eliminado de departamentos no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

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
