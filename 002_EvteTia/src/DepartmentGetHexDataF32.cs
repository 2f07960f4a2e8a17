/*
 * Reads the department table from a Digicom scale as raw F32 text. Famadigi.fm runs in a per-IP
 * DepartmentGet folder and writes an SM{ip}F32.DAT file there. The file's contents are returned
 * for DepartmentHexDataF32ToObject to decode. The run must both report completion in the result
 * file and produce the F32 file, and the file is deleted after reading.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
    internal class DepartmentGetHexDataF32
    {
        /// <summary>
        /// Always returns a non-null DepartmentF32HexData. Callers should check error, since Data
        /// is empty for any failure before the read.
        /// </summary>
        internal static async Task<(DepartmentF32HexData data, string error)> GetHexDataF32Async(IPAddress ip, int timeout = 10000)
        {
            (DepartmentF32HexData data, string error) result = (new DepartmentF32HexData(), "");
            try
            {
                //Check arguments and external dependencies
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);
                string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                //Setup working directory
                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DepartmentGet",ip.ToString());
                string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                string resultFilePath = Path.Combine(workingDirectory, "result");
                // The file name embeds the IP's text form and is the name the existence check
                // below expects the tool to write.
                string F32FilePath = Path.Combine(workingDirectory, $"SM{ip}F32.DAT");
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);
                // The result and any earlier F32 file are both removed before the run, so the
                // existence check afterwards proves this run created the file.
                File.Delete(resultFilePath);
                File.Delete(F32FilePath);

                //Run digicom process
                Cmd cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.DepartmentsGetF32Command(ip), workingDirectory, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de lectura de departamentos digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);
                // The result check comes before the file check, so a silent scale is reported as
                // giving no response rather than as a missing file.
                if (!DigicomCommands.IsCompletedResult(resultFilePath))
                    throw new Exception("Error. El proceso de lectura de departamentos no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");
                if (!File.Exists(F32FilePath))
                    throw new Exception("Digicom no creó el archivo F32 correspondiente a la lectura de departamentos.");

                //Read F32 file
                result.data.Data = File.ReadAllText(F32FilePath);

                //Clean work files
                File.Delete(F32FilePath);
            }
            catch (Exception ex)
            {
                // If the read succeeds but the delete after it fails, both Data and error end up
                // set.
                result.error = ex.Message;
            }
            return result;
        }

    }
}
