/*
 * Reads the raw F37 PLU dump from one scale as text. GetHexDataF37Async checks that the scale is
 * reachable and stages Famadigi.fm in a per-IP PluGet folder. It then removes leftover outputs and
 * runs the read command through a hidden CMD.EXE process. It returns the contents of SM<ip>F37.DAT
 * in a PluF37HexData only when a completed result file and that dump file both exist.
 */
using ObriTor.Helpers;
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    /// <summary>
    /// Holds the dump text as read from disk; Data starts empty, so callers never receive null.
    /// </summary>
    public class PluF37HexData
    {
        public string Data { get; set; } = "";
    }

    internal class PluGetHexDataF37
    {
        internal static async Task<(PluF37HexData Data, string ErrorMessage)> GetHexDataF37Async(IPAddress ip, int timeout)
        {
            var result = (Data: new PluF37HexData(), ErrorMessage: "");

            try
            {
                if (!CheckIpConnection.Check(ip.ToString(), out var errorCheck)) throw new Exception(errorCheck);

                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource)) throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PluGet", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
                var resultFilePath = Path.Combine(workingDirectory, "result");
                var F37FilePath = Path.Combine(workingDirectory, $"SM{ip}F37.DAT");

                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(famadigiNewPath)) File.Copy(FamadigiExecutableSource, famadigiNewPath);
                File.Delete(resultFilePath);
                // Deleting both outputs first means their presence afterwards can only come from
                // this run.
                File.Delete(F37FilePath);

                #region SEND COMMAND

                var cmd = new Cmd();
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.PluGetF37Command(ip), workingDirectory, timeout, "CMD.EXE");
                if (!mainProcessResult.isSuccess) throw new Exception($"Error. El proceso de lectura de PLUs digicom fue cancelado por tardar más de {timeout} segundos." + mainProcessResult.errorMsg);

                #endregion

                if (!DigicomCommands.IsCompletedResult(resultFilePath)) throw new Exception("Error. El proceso de lectura de PLUs no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");
                if (!File.Exists(F37FilePath)) throw new Exception("Digicom no creó el archivo F37 correspondiente a la lectura de PLUs.");

                result.Data.Data = File.ReadAllText(F37FilePath);
                // The dump is removed once read. If that delete throws, Data already holds the
                // text and ErrorMessage is set as well.
                File.Delete(F37FilePath);
            }
            catch (Exception error)
            {
                result.ErrorMessage = error.Message;
            }

            return result;
        }
    }
}
