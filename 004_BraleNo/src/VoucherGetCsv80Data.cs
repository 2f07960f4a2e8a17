/*
 * Fetches the header and detail voucher CSV files for code 80 from a scale at a given IP by
 * running two console command jobs into a working folder for that IP, then checks that both files
 * arrived. The commands run one after the other, each awaited before the next starts. Any failure
 * is caught and returned as the third tuple item instead of being thrown, so callers must check
 * that message before using the paths.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace BraleNo
{
    internal class VoucherGetCsv80Data
    {
        
        /// <summary>
        /// Returns header path data, detail path data and an error message; on success the message
        /// stays empty and both PathData values are set, and on failure neither PathData is
        /// assigned here. The messages show timeout / 1000 as seconds, so timeout is treated as
        /// milliseconds.
        /// </summary>
        internal static async Task<(VoucherCsvPathData, VoucherCsvPathData, string)> GetCsvDataAsync(IPAddress ip, int timeout,
            string userFtp = "", string passFtp = "")
        {
            // The path objects and the empty message are created up front, so the returned tuple
            // holds them even when an exception is caught.
            var result = (new VoucherCsvPathData(), new VoucherCsvPathData(), "");
            try
            {
                // The connection is checked first, so an unreachable scale fails with the
                // checker's error text before any folder or file is touched.
                if (!CheckIpConnection.Check(ip.ToString(), out var errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                //Directorio de trabajo.-
                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VoucherGet", ip.ToString());
                // Files go under the application's base folder in VoucherGet and then the IP, so
                // each scale has its own folder.
                var csvEncNewPath = Path.Combine(workingDirectory, "rtt0uall.csv");
                var csvDetNewPath = Path.Combine(workingDirectory, "rtb0uall.csv");


                //Creando directorio de trabajo si no existe....................
                Directory.CreateDirectory(workingDirectory);


                //Eliminando archivos obsoletos....................
                if (File.Exists(csvEncNewPath))
                    File.Delete(csvEncNewPath);
                // Removing both old copies before the fetch lets the File.Exists checks below tell
                // a new download from a file left by an earlier run.
                if (File.Exists(csvDetNewPath))
                    File.Delete(csvDetNewPath);
                

                //Crear instancia del objeto que procesara los comandos de consola cmd.exe.-
                var cmd = new Cmd();

                //Inicio del proceso de lectura de encabezado vales code 80................
                var mainProcessEncResult = await cmd.SendCommandCsv(CsvCommands.VouchersEncGetCsv80(), workingDirectory, timeout, ip.ToString(), userFtp, passFtp, "CMD.EXE");

                //Inicio del proceso de lectura de detalles vales code 80................
                var mainProcessDetResult = await cmd.SendCommandCsv(CsvCommands.VouchersDetGetCsv80(), workingDirectory, timeout, ip.ToString(), userFtp, passFtp, "CMD.EXE");


                // A false Item1 is reported as a timeout with the limit in seconds, e.g. 30000
                // gives 30, followed by the Item2 text; both commands have already run by this
                // point.
                if (!mainProcessEncResult.Item1)
                    throw new Exception(string.Format("Error. El proceso de lectura de encabezado vales " +
                                                       "fue cancelado por tardar más de {0} segundos.",
                                                       timeout / 1000) + mainProcessEncResult.Item2);

                if (!mainProcessDetResult.Item1)
                    throw new Exception(string.Format("Error. El proceso de lectura de detalles vales " +
                                                      "encabezado fue cancelado por tardar más de {0} segundos.",
                                                       timeout / 1000) + mainProcessDetResult.Item2);
                
                // A command can finish in time yet leave no file, so each file's existence is
                // checked on its own and reported as no response from the scale.
                if (!File.Exists(csvEncNewPath))
                    throw new Exception("Error. El proceso de lectura de encabezado vales no se realizó con exito. " +
                                        "No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                if (!File.Exists(csvDetNewPath))
                    throw new Exception("Error. El proceso de lectura de detalles vales no se realizó con exito. " +
                                        "No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                result.Item1.PathData = csvEncNewPath;
                result.Item2.PathData = csvDetNewPath;

            }
            catch (Exception ex)
            {
                // Only the message is kept; the exception type and stack trace are dropped.
                result.Item3 = ex.Message;
            }

            return result;
        }
    }
}
