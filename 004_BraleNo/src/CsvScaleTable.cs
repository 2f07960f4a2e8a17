using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// The one CSV layout of a kind: remote/local file name, header (the column order) and the
    /// mapping of a line's fields to the raw object and back.
    /// </summary>
    internal class CsvLayout<T>
    {
        internal string Folder { get; }
        internal string File { get; }
        internal string Kind { get; }
        internal string Header { get; }
        internal Func<string[], T> Read { get; }
        internal Func<T, string[]> Write { get; }

        internal CsvLayout(string folder, string file, string kind, string header, Func<string[], T> read, Func<T, string[]> write)
        {
            Folder = folder;
            File = file;
            Kind = kind;
            Header = header;
            Read = read;
            Write = write;
        }
    }

    /// <summary>
    /// Get, convert, present, send and clear of one CSV table on a scale. Errors come back as text
    /// in the last item instead of being thrown.
    /// </summary>
    public abstract class CsvScaleTable<TRaw, TOut> where TRaw : IScaleRawData where TOut : IPresenterData
    {
        readonly CsvLayout<TRaw> layout;
        readonly bool model60;
        readonly IPresenter<TRaw, TOut> presenter;

        internal CsvScaleTable(CsvLayout<TRaw> layout, bool model60, IPresenter<TRaw, TOut> presenter)
        {
            this.layout = layout;
            this.model60 = model60;
            this.presenter = presenter;
        }

        /// <summary>
        /// Downloads the table into &lt;Kind&gt;Get/&lt;ip&gt; under the app folder; Item1.PathData is the
        /// local file.
        /// </summary>
        public async Task<(CsvPathData, string)> GetCsvAsync(IPAddress ip, string userFtp, string passFtp, int timeout) =>
            await CsvScaleFile.GetAsync<CsvPathData>(ip, layout.Folder + "Get", layout.File, layout.Kind, model60, userFtp, passFtp, timeout);

        public async Task<(List<TRaw>, string)> ConvertCsvToObjectAsync(string path) =>
            await CsvScaleFile.ReadAsync(path, layout.Header, layout.Read, layout.Kind);

        public async Task<(List<TOut>, string)> ConvertAsync(List<TRaw> dataIn) =>
            await CsvScaleFile.PresentAsync(dataIn, presenter);

        /// <summary>
        /// Replaces the scale's table with the given records.
        /// </summary>
        public async Task<(bool, string)> SendCsvAsync(IPAddress ip, List<TRaw> data, string userFtp, string passFtp, int timeout)
        {
            if (data == null || data.Count < 1)
                return (false, CsvScaleFile.NoDataToSend(layout.Kind));
            return await CsvScaleFile.SendAsync(ip, layout.Folder + "Send", layout.File, layout.Header, data.Select(layout.Write),
                "envio", layout.Kind, model60, userFtp, passFtp, timeout);
        }

        /// <summary>
        /// current is the table as just read from the scale; the scale is left without those
        /// records, i.e. with an empty table.
        /// </summary>
        public async Task<(bool, string)> ClearBufferCsvAsync(IPAddress ip, List<TRaw> current, string userFtp, string passFtp, int timeout) =>
            await CsvScaleFile.SendAsync(ip, layout.Folder + "Clear", layout.File, layout.Header, new string[0][],
                "eliminado", layout.Kind, model60, userFtp, passFtp, timeout);
    }
}
