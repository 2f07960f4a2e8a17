/*
 * Uploads group definitions to a scale. It checks that the IP responds and that Famadigi.fm is
 * present, then prepares a working folder for that IP under "GroupSend" and writes the sorted
 * group lines, followed by "E2", to an F35 data file. It then runs the Digicom command through Cmd
 * and checks the result file. Each line starts with the 8-digit zero-padded group code, so the
 * string sort orders the lines by group. Duplicate groups are not removed. Any failure is caught
 * and returned as (false, message) and never thrown to the caller.
 */
using ObriTor.Helpers;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    class GroupSendF35
    {
        // Notes: Digicom command must be run from absolute path
        internal static async Task<(bool, string)> SendAsync(IPAddress ip, List<GroupSendDataParameter> groupData, int timeout = 10000)
        {
            var (result, errMsg) = (false, "");
            try
            {
                // A null or empty list fails before any network or file work is done.
                if (groupData == null || groupData.Count < 1)
                    throw new Exception("Error al enviar grupos a la balanza. No hay grupos por enviar.");

                // Check balanza is connected ---------------------------------------------------------------
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                // Check Famadigi.exe ------------------------------------------------------------------------
                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception($"Error. No se pudo encontrar el siguiente archivo: {FamadigiExecutableSource}");

                // Each operation and each IP gets its own folder, so parallel uploads to different
                // scales do not overwrite each other's files.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GroupSend", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");

                var resultFilePath = Path.Combine(workingDirectory, "result");

                var F35FilePath = Path.Combine(workingDirectory, $"SM{ip}F35.DAT");

                Directory.CreateDirectory(workingDirectory);

                // An existing copy is kept and is not refreshed, even if the source file changes.
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);

                // Removing the previous data and result files means a stale result cannot be read
                // as the outcome of this run. File.Delete does not throw when a file is missing.
                File.Delete(F35FilePath);
                File.Delete(resultFilePath);


                // ||||||||||||||||||  PROCESS SECTION START |||||||||||||||||||||||
                var formattedData = string.Join("",
                        groupData.Select(x => x.FormattedFullDataLine)
                        .OrderBy(x => x).ToArray()) + "E2";


                // Create .F35 file with the group data definition
                File.WriteAllText(F35FilePath, formattedData);

                //---------------------------------------- Send Command
                var cmd = new Cmd();

                // The command runs inside the working folder, where the F35 file and the
                // Famadigi.fm copy sit, and it is abandoned after timeout milliseconds.
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.GroupSendF35Command(ip), workingDirectory, timeout, "CMD.EXE");

                // ||||||||||||||||||  PROCESS SECTION END |||||||||||||||||||||||||

                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de envio de grupos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                // Check result   
                if (!DigicomCommands.IsCompletedResult(resultFilePath))   // NOTE: result:0 exists but sometimes result:1 also exists and means 'incomplete command operation'
                    throw new Exception($"Error en el proceso de envio de grupos. Revisar conexión e intentar de nuevo.");



                // The result file must end in ":0"; ":1" is an incomplete operation.
                result = true;
            }
            catch (Exception e)
            {
                // Every failure, whether validation, file I/O, timeout or an incomplete result,
                // comes back through this message with result still false.
                errMsg = e.Message;
            }
            return (result, errMsg);
        }


    }
}
