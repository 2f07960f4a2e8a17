using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using BraleNo.System1;
using ObriTor.Helpers;

namespace BraleNo
{
    /// <summary>
    /// The FTP steps every CSV kind shares. A file is a header line (the kind's CsvHeader) and one
    /// comma-separated line per record in the same column order; text has no commas.
    /// Model 80 scales go through Cmd.SendCommandCsv, model 60 scales through SendCommandCsv60.
    /// </summary>
    internal static class CsvScaleFile
    {
        static Task<(bool isSuccess, string errorMsg)> RunFtpAsync(bool model60, string command, string workingDirectory, IPAddress ip, string userFtp, string passFtp, int timeout) =>
            model60
                ? new Cmd().SendCommandCsv60(command, workingDirectory, timeout, ip.ToString(), userFtp, passFtp, "CMD.EXE")
                : new Cmd().SendCommandCsv(command, workingDirectory, timeout, ip.ToString(), userFtp, passFtp, "CMD.EXE");

        /// <summary>
        /// Downloads fileName into folder/ip under the app folder. Item1 is never null; its
        /// PathData is set only when the file arrived.
        /// </summary>
        internal static async Task<(P, string)> GetAsync<P>(IPAddress ip, string folder, string fileName, string kind, bool model60,
            string userFtp, string passFtp, int timeout) where P : CsvPathData, new()
        {
            var result = (new P(), "");
            try
            {
                if (!CheckIpConnection.Check(ip.ToString(), out var errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder, ip.ToString());
                var csvPath = Path.Combine(workingDirectory, fileName);
                Directory.CreateDirectory(workingDirectory);
                // The old copy goes first, so the check below only passes for a file this run got.
                File.Delete(csvPath);

                var mainProcessResult = await RunFtpAsync(model60, CsvCommands.Get(fileName), workingDirectory, ip, userFtp, passFtp, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de lectura de {kind} fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                if (!File.Exists(csvPath))
                    throw new Exception($"Error. El proceso de lectura de {kind} no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                result.Item1.PathData = csvPath;
            }
            catch (Exception ex)
            {
                result.Item2 = ex.Message;
            }
            return result;
        }

        /// <summary>
        /// Writes the rows under the header into folder/ip/fileName and puts it on the scale, then
        /// fetches it back: only a scale that answered gives the file again.
        /// </summary>
        internal static async Task<(bool, string)> SendAsync(IPAddress ip, string folder, string fileName, string header, IEnumerable<string[]> rows,
            string action, string kind, bool model60, string userFtp, string passFtp, int timeout)
        {
            var result = (false, "");
            try
            {
                if (!CheckIpConnection.Check(ip.ToString(), out var errorCheckIpConnection))
                    throw new Exception(errorCheckIpConnection);

                var workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder, ip.ToString());
                var csvPath = Path.Combine(workingDirectory, fileName);
                Directory.CreateDirectory(workingDirectory);
                File.WriteAllLines(csvPath, new[] { header }.Concat(rows.Select(x => string.Join(",", x.Select(f => (f ?? "").Replace(",", " "))))));

                var mainProcessResult = await RunFtpAsync(model60, CsvCommands.Put(fileName), workingDirectory, ip, userFtp, passFtp, timeout);
                if (!mainProcessResult.isSuccess)
                    throw new Exception($"Error. El proceso de {action} de {kind} fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

                File.Delete(csvPath);
                mainProcessResult = await RunFtpAsync(model60, CsvCommands.Get(fileName), workingDirectory, ip, userFtp, passFtp, timeout);
                if (!mainProcessResult.isSuccess || !File.Exists(csvPath))
                    throw new Exception($"Error en el proceso de {action} de {kind}. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                result.Item1 = true;
            }
            catch (Exception ex)
            {
                result.Item2 = ex.Message;
            }
            return result;
        }

        /// <summary>
        /// Reads a downloaded file into raw objects. A file with only its header means an empty
        /// table, reported when emptyIsError; a wrong header or column count does not parse.
        /// </summary>
        internal static async Task<(List<T>, string)> ReadAsync<T>(string path, string header, Func<string[], T> make, string kind, bool emptyIsError = true)
        {
            var result = (new List<T>(), "");
            await Task.Run(() =>
            {
                try
                {
                    var lines = File.ReadAllLines(path).Where(x => x.Trim().Length > 0).ToList();
                    if (lines.Count < 1 || lines[0].Trim() != header)
                        throw new Exception($"El archivo no comienza con la cabecera '{header}'.");

                    var columns = header.Split(',').Length;
                    foreach (var line in lines.Skip(1))
                    {
                        var fields = line.Split(',');
                        if (fields.Length != columns)
                            throw new Exception($"La línea '{line}' no tiene {columns} columnas.");
                        result.Item1.Add(make(fields.Select(x => x.Trim()).ToArray()));
                    }
                    if (emptyIsError && result.Item1.Count < 1)
                        result.Item2 = $"Datos de entrada indican que la balanza no tiene {kind} almacenados.";
                }
                catch (Exception ex)
                {
                    result.Item2 = $"Error de decodificación de {kind}: " + ex.Message;
                }
            });
            return result;
        }

        /// <summary>
        /// The first record that fails stops the loop; those added before it are returned with
        /// the message.
        /// </summary>
        internal static async Task<(List<Z>, string)> PresentAsync<T, Z>(List<T> dataIn, IPresenter<T, Z> presenter)
            where T : IScaleRawData where Z : IPresenterData
        {
            var result = (new List<Z>(), "");
            await Task.Run(() =>
            {
                try
                {
                    foreach (var item in dataIn)
                        result.Item1.Add(presenter.Convert(item));
                }
                catch (Exception ex)
                {
                    result.Item2 = ex.Message;
                }
            });
            return result;
        }

        internal static string NoDataToSend(string kind) => $"Error al enviar {kind} a la balanza. No hay {kind} por enviar.";
    }
}
