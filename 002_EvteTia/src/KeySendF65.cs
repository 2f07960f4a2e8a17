/*
 * Uploads key assignments to a scale. It rejects an empty list, checks connectivity and
 * Famadigi.fm, and prepares a per-IP "KeySend" folder. It then writes the sorted assignment lines,
 * followed by "E2", to an F65 file, runs the Digicom send command through Cmd and checks the
 * result file. Each line starts with the zero-padded 8-digit key number, so sorting the strings
 * orders them by key. Two assignments with the same key number are both written. Errors are caught
 * and returned as (false, message).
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
    class KeySendF65
    {
        // Notes: Digicom command must be run from absolute path
        internal static async Task<(bool, string)> SendAsync(IPAddress ip, List<KeySendDataParameter> keyData, int timeout)
        {
            var (result, errMsg) = (false, "");
            try
            {
                // A null or empty list fails at once, without touching the scale or the disk.
                if (keyData == null || keyData.Count < 1)
                    throw new Exception("Error al enviar asignacion de teclas a la balanza. No hay asignaciones por enviar.");

                // Check balanza is connected ---------------------------------------------------------------
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                // Check Famadigi.exe ------------------------------------------------------------------------
                var FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
                if (!File.Exists(FamadigiExecutableSource))
                    throw new Exception($"Error. No se pudo encontrar el siguiente archivo: {FamadigiExecutableSource}");

                // This folder is separate from the KeyGet folder, so an upload and a read aimed at
                // the same IP do not touch the same F65 file.
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KeySend", ip.ToString());
                var famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");

                var resultFilePath = Path.Combine(workingDirectory, "result");
  
                var F65FilePath = Path.Combine(workingDirectory, $"SM{ip}F65.DAT");

                Directory.CreateDirectory(workingDirectory);

                if (!File.Exists(famadigiNewPath))
                    File.Copy(FamadigiExecutableSource, famadigiNewPath);

                // Clearing the old data and result files stops an earlier run's output from being
                // mistaken for this run's.
                File.Delete(F65FilePath);
                File.Delete(resultFilePath);


                // ||||||||||||||||||  PROCESS SECTION START |||||||||||||||||||||||
                var formattedData = string.Join("",
                        keyData.Select(x => x.FormattedFullDataLine)
                        .OrderBy(x => x).ToArray()) + "E2";


                // Create .F65 file with the key assignments
                File.WriteAllText(F65FilePath, formattedData);

                //---------------------------------------- Send Command
                var cmd = new Cmd();               
                // The command runs inside the working folder, where the F65 file and the
                // Famadigi.fm copy sit, and it is abandoned after timeout milliseconds.
                var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.KeySendF65Command(ip), workingDirectory, timeout, "CMD.EXE");

                // ||||||||||||||||||  PROCESS SECTION END |||||||||||||||||||||||||


                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de asignación de teclas digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                // Check result       
                if (!DigicomCommands.IsCompletedResult(resultFilePath))   // NOTE: result:0 exists but sometimes result:1 also exists and means 'incomplete command operation'
                    throw new Exception($"Error en el proceso de asignacion envios teclas. Revisar conexión e intentar de nuevo.");



                // Success means the result file appeared and ends in ":0".
                result = true;
            }
            catch (Exception e)
            {
                // All failures come back here with result still false.
                errMsg = e.Message;
            }
            return (result, errMsg);
        }


    }
}
