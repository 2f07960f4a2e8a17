/*
 * Clears the PLU table on one scale. It stages Famadigi.fm in a per-scale folder and runs the
 * clear command through a hidden CMD.EXE process. Steps run in a fixed order: reachability check,
 * copying the file, deleting the old result, running the command, then checking the result. The
 * first step that fails throws, and its message becomes ErrorMessage.
 */
using ObriTor.Helpers;
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    /// <summary>
    /// Runs the external transfer tool to clear the PLU records stored on one scale. The tool's
    /// output is not read; only a "result" file ending in ":0" counts as success.
    /// </summary>
    internal class PluClearF37
    {
        internal static async Task<(bool ExecutionOk, string ErrorMessage)> ClearAsync(IPAddress ip, int timeout = 10000)
        {
            var result = (ExecutionOk: false, ErrorMessage: "");

            try
            {
                if (!CheckIpConnection.Check(ip.ToString(), out var errorCheck)) throw new Exception(errorCheck);

                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource)) throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                // Keying the folder by IP keeps runs against different scales from sharing a
                // result file.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PluClear", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                var resultFilePath = Path.Combine(workingDirectory, "result");

                Directory.CreateDirectory(workingDirectory);
                // The copy is made only once per folder, so an existing copy is reused even if the
                // source has since changed.
                if (!File.Exists(famadigiNewPath)) File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Removing the previous result means the final check can only see what this run
                // wrote.
                File.Delete(resultFilePath);

                #region PLU CLEAR

                var cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.PluClearF37Command(ip), workingDirectory, timeout, "CMD.EXE");
                if (!mainProcessResult.isSuccess) throw new Exception($"Error. El proceso de eliminado de PLUs digicom fue cancelado por tardar más de {timeout} segundos." + mainProcessResult.errorMsg);

                #endregion

                if (!DigicomCommands.IsCompletedResult(resultFilePath)) throw new Exception("Error. El proceso de eliminado de PLUs no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                result.ExecutionOk = true;
            }
            catch (Exception error)
            {
                // Every failing step ends here, so ExecutionOk stays false and callers get a
                // message rather than an exception.
                result.ErrorMessage = error.Message;
            }

            return result;
        }
    }
}
