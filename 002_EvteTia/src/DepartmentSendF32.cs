/*
 * Sends a list of DepartmentSendDataParameter entries to the scale. Their formatted lines are
 * joined into one SM{ip}F32.DAT file in a per-IP SendDepartment folder. Famadigi.fm then runs the
 * F32 send command, and success is read from the result file. The file must exist before the
 * process starts, and the list is validated before any network or file work.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class DepartmentSendF32
    {
        /// <summary>
        /// Returns (true, "") when the result file reports completion, else (false, message). A
        /// null or empty list fails at once.
        /// </summary>
        internal static async Task<(bool isSuccess, string error)> SendAsync(IPAddress ip, List<DepartmentSendDataParameter> departmentData, int timeout = 10000)
        {
            (bool isSuccess, string error) result = (false, "");
            try
            {
                //Check arguments and external dependencies
                if (departmentData == null || departmentData.Count < 1)
                    throw new Exception("Error al enviar departamentos a la balanza. No hay departamentos por enviar.");
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);
                string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                //Setup working directory
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory,"SendDepartment" ,ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                string F32FilePath = Path.Combine(workingDirectory, $"SM{ip}F32.DAT");
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // Old F32 and result files are removed so the run sends only this list and is
                // judged on its own result.
                File.Delete(F32FilePath);
                File.Delete(resultFilePath);
                // Each line starts with the zero-padded 8-digit code, so sorting the lines orders
                // them by code, for example 00000002 before 00000010. Duplicate codes are all
                // written. The E2 terminator closes the file; it is the same marker
                // DepartmentHexDataF32ToObject stops at.
                File.WriteAllText(F32FilePath, string.Join("", departmentData.Select(x => x.FormattedFullDataLine).OrderBy(x => x).ToArray()) + "E2");

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.DepartmentsSendF32Command(ip), workingDirectory, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de envio de departamentos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                // The F32 file is not removed afterwards and stays in the folder until the next
                // send replaces it.
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("Error en el proceso de envio de departamentos. Revisar conexión e intentar de nuevo.");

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
