using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One line of the voucher header file (rtt0uall.csv), fields as text. Date is
    /// yyyy-MM-dd HH:mm:ss; a voucher is known by Node, Offline (0/1) and VoucherNumber.
    /// </summary>
    public class VoucherCsvRawHeader
    {
        internal static readonly CsvLayout<VoucherCsvRawHeader> Csv = new CsvLayout<VoucherCsvRawHeader>(
            "Voucher", "rtt0uall.csv", "voucher", "Node,Offline,VoucherNumber,Date,SellerCode,TotalQuantity",
            f => new VoucherCsvRawHeader { Node = f[0], Offline = f[1], VoucherNumber = f[2], Date = f[3], SellerCode = f[4], TotalQuantity = f[5] },
            x => new[] { x.Node, x.Offline, x.VoucherNumber, x.Date, x.SellerCode, x.TotalQuantity });

        public string Node { get; set; }
        public string Offline { get; set; }
        public string VoucherNumber { get; set; }
        public string Date { get; set; }
        public string SellerCode { get; set; }
        public string TotalQuantity { get; set; }
    }

    /// <summary>
    /// One line of the voucher detail file (rtb0uall.csv), fields as text; Deleted is 0 or 1.
    /// </summary>
    public class VoucherCsvRawDetail
    {
        internal static readonly CsvLayout<VoucherCsvRawDetail> Csv = new CsvLayout<VoucherCsvRawDetail>(
            "Voucher", "rtb0uall.csv", "detalles de voucher", "Node,Offline,VoucherNumber,Line,PluCode,Deleted,Quantity,Weight,UnitPrice,Price",
            f => new VoucherCsvRawDetail { Node = f[0], Offline = f[1], VoucherNumber = f[2], Line = f[3], PluCode = f[4], Deleted = f[5], Quantity = f[6], Weight = f[7], UnitPrice = f[8], Price = f[9] },
            x => new[] { x.Node, x.Offline, x.VoucherNumber, x.Line, x.PluCode, x.Deleted, x.Quantity, x.Weight, x.UnitPrice, x.Price });

        public string Node { get; set; }
        public string Offline { get; set; }
        public string VoucherNumber { get; set; }
        public string Line { get; set; }
        public string PluCode { get; set; }
        public string Deleted { get; set; }
        public string Quantity { get; set; }
        public string Weight { get; set; }
        public string UnitPrice { get; set; }
        public string Price { get; set; }
    }

    public class VoucherCsvRawDataObject : IScaleRawData
    {
        public VoucherCsvRawHeader Header { get; set; }
        public List<VoucherCsvRawDetail> Details { get; set; }

        public VoucherCsvRawDataObject(VoucherCsvRawHeader header, List<VoucherCsvRawDetail> details)
        {
            Header = header;
            Details = details;
        }
    }

    /// <summary>
    /// Voucher shaped for the back office: one header plus its item lines.
    /// </summary>
    public class VoucherPeldarexFormatDataObject : IPresenterData
    {
        public VoucherCsvHeader Header { get; set; } = new VoucherCsvHeader();
        public List<VoucherCsvDetail> Details { get; set; } = new List<VoucherCsvDetail>();
    }

    [Serializable()]
    public class VoucherCsvHeader
    {
        public int NroVale { get; set; }
        public DateTime Fecha { get; set; }
        public decimal CantidadTotal { get; set; }
        public int CodigoVendedor { get; set; }
        public int Nodo { get; set; }
        public int Offline { get; set; }
    }

    [Serializable()]
    public class VoucherCsvDetail
    {
        public int NroItem { get; set; }
        public int CodigoPLU { get; set; }
        public bool Eliminado { get; set; }
        public int Cantidad { get; set; }
        public int Peso { get; set; }
        public int PrecioPorKilo { get; set; }
        public int PrecioVenta { get; set; }
    }

    /// <summary>
    /// Vouchers of a CSV scale; Voucher80 and Voucher60 differ only in how the files are fetched
    /// and sent.
    /// </summary>
    public abstract class VoucherCsv
    {
        readonly bool model60;

        internal VoucherCsv(bool model60) => this.model60 = model60;

        /// <summary>
        /// Builds one voucher per header line with the detail lines of the same node, offline flag
        /// and number. A header file without vouchers answers "Datos de entrada indican que la
        /// balanza no tiene voucher almacenados."; vouchers whose number is in
        /// voucherNumberToDiscard are left out.
        /// </summary>
        public async Task<(List<VoucherCsvRawDataObject>, string)> ConvertCsvDataToObjectAsync(string encPath, string detPath, List<string> voucherNumberToDiscard = null)
        {
            var result = (new List<VoucherCsvRawDataObject>(), "");
            var headers = await CsvScaleFile.ReadAsync(encPath, VoucherCsvRawHeader.Csv.Header, VoucherCsvRawHeader.Csv.Read, VoucherCsvRawHeader.Csv.Kind);
            if (headers.Item2 != "")
                return (result.Item1, headers.Item2);
            var details = await CsvScaleFile.ReadAsync(detPath, VoucherCsvRawDetail.Csv.Header, VoucherCsvRawDetail.Csv.Read, VoucherCsvRawDetail.Csv.Kind, false);
            if (details.Item2 != "")
                return (result.Item1, details.Item2);

            foreach (var header in headers.Item1.Where(x => voucherNumberToDiscard == null || !voucherNumberToDiscard.Contains(x.VoucherNumber)))
                result.Item1.Add(new VoucherCsvRawDataObject(header, details.Item1.Where(x => x.Node == header.Node && x.Offline == header.Offline && x.VoucherNumber == header.VoucherNumber).ToList()));
            return result;
        }

        /// <summary>
        /// A voucher that fails is left out and its message added; the others are still returned.
        /// </summary>
        public async Task<(List<VoucherPeldarexFormatDataObject>, string)> ConvertAsync(List<VoucherCsvRawDataObject> dataIn)
        {
            var result = (new List<VoucherPeldarexFormatDataObject>(), "");
            if (dataIn == null || dataIn.Count < 1)
                return (result.Item1, "Error, no hay voucher para convertir.");

            IPresenter<VoucherCsvRawDataObject, VoucherPeldarexFormatDataObject> presenter = new VoucherCsvPresenter1();
            await Task.Run(() =>
            {
                foreach (var voucher in dataIn)
                {
                    try
                    {
                        result.Item1.Add(presenter.Convert(voucher));
                    }
                    catch (Exception ex)
                    {
                        result.Item2 += "Error al convertir objeto voucher a objeto presentado." + ex.Message;
                    }
                }
            });
            return result;
        }

        /// <summary>
        /// Deletes one voucher: current (the vouchers just read from the scale) without the one
        /// given by node, offline flag and number is sent back as both files, header file first.
        /// </summary>
        public async Task<(bool, string)> ClearBufferAsync(IPAddress ip, List<VoucherCsvRawDataObject> current, string nodo, string offline, string nroVale,
            string userFtp, string passFtp, int timeout)
        {
            bool Same(string a, string b) => int.TryParse(a, out var x) && int.TryParse(b, out var y) ? x == y : a == b;
            var rest = current.Where(x => !(Same(x.Header.Node, nodo) && Same(x.Header.Offline, offline) && Same(x.Header.VoucherNumber, nroVale))).ToList();

            var result = await CsvScaleFile.SendAsync(ip, "VoucherClear", VoucherCsvRawHeader.Csv.File, VoucherCsvRawHeader.Csv.Header,
                rest.Select(x => VoucherCsvRawHeader.Csv.Write(x.Header)), "eliminado", "encabezado vales", model60, userFtp, passFtp, timeout);
            if (!result.Item1)
                return result;
            return await CsvScaleFile.SendAsync(ip, "VoucherClear", VoucherCsvRawDetail.Csv.File, VoucherCsvRawDetail.Csv.Header,
                rest.SelectMany(x => x.Details).Select(VoucherCsvRawDetail.Csv.Write), "eliminado", "detalles vales", model60, userFtp, passFtp, timeout);
        }
    }

    /// <summary>
    /// Vouchers of a model 3 (DIGI_SM_120) scale; the program reads model 4 scales with it too.
    /// </summary>
    public class Voucher80 : VoucherCsv
    {
        public Voucher80() : base(false) { }

        /// <summary>
        /// Downloads rtt0uall.csv (Item1) and rtb0uall.csv (Item2) into VoucherGet/&lt;ip&gt;; Item3 is
        /// the error.
        /// </summary>
        public async Task<(VoucherCsvPathData, VoucherCsvPathData, string)> GetCsvDataAsync(IPAddress ip, string userFtp, string passFtp, int timeout) =>
            await VoucherGetCsv80Data.GetCsvDataAsync(ip, timeout, userFtp, passFtp);
    }

    /// <summary>
    /// Vouchers of a model 4 (DIGI_SM_60) scale.
    /// </summary>
    public class Voucher60 : VoucherCsv
    {
        public Voucher60() : base(true) { }

        public async Task<(VoucherCsvPathData, VoucherCsvPathData, string)> GetCsvDataAsync(IPAddress ip, string userFtp, string passFtp, int timeout)
        {
            var enc = await CsvScaleFile.GetAsync<VoucherCsvPathData>(ip, "VoucherGet", VoucherCsvRawHeader.Csv.File, "encabezado vales", true, userFtp, passFtp, timeout);
            if (enc.Item2 != "")
                return (enc.Item1, new VoucherCsvPathData(), enc.Item2);
            var det = await CsvScaleFile.GetAsync<VoucherCsvPathData>(ip, "VoucherGet", VoucherCsvRawDetail.Csv.File, "detalles vales", true, userFtp, passFtp, timeout);
            return (enc.Item1, det.Item1, det.Item2);
        }
    }
}
