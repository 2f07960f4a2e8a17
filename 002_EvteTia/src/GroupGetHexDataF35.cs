/*
 * Reads the group table from a Digicom scale as raw F35 text for GroupHexDataF35ToObject.
 * Famadigi.fm runs in a GroupGet folder for the IP and must leave both a completed result file and
 * SM{ip}F35.DAT. The file's text is returned in GroupF35HexData, and the file is then deleted.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class GroupGetHexDataF35
    {
        /// <summary>
        /// The returned GroupF35HexData is never null. Its Data stays empty for any failure before
        /// the read, so callers check error first.
        /// </summary>
        internal static async Task<(GroupF35HexData data, string error)> GetHexDataF35Async(IPAddress ip, int timeout = 10000)
        {
            (GroupF35HexData data, string error) result = (new GroupF35HexData(), "");
            try
            {
                //Check arguments and external dependencies
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);
                string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                //Setup working directory
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GroupGet",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                string F35FilePath = Path.Combine(workingDirectory, $"SM{ip}F35.DAT");
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Clearing both files before the run means the checks afterwards see only what
                // this run produced.
                File.Delete(resultFilePath);
                File.Delete(F35FilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                // The command comes from DigicomCommands and runs in the working folder, where the
                // tool copy and the output files live.
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.GroupGetF35Command(ip), workingDirectory, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de lectura de grupos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("Error. El proceso de lectura de grupos no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");
                // Completion alone is not enough: without the F35 file there is nothing to return.
                if (!File.Exists(F35FilePath))
                    throw new Exception("Digicom no creó el archivo F35 correspondiente a la lectura de grupos.");

                //Read F35 file
                result.data.Data = File.ReadAllText(F35FilePath);

                //Clean work files
                File.Delete(F35FilePath);
            }
            catch (Exception ex)
            {
                // If the read succeeds but the delete fails, Data is filled and error is set as
                // well.
                result.error = ex.Message;
            }
            return result;
        }

    }
}
