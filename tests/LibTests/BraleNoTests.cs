/*
 * Runs BraleNo's CSV scale tables and vouchers against local FTP stub servers, which a class
 * fixture starts once for the whole test class and stops at the end. Each table test goes through
 * SendReadClear: it sets up the scale with Scale, sends rows, downloads and parses them, presents
 * them, clears the scale, and then expects the "no data" message. Voucher tests write header and
 * detail CSV files straight into the scale, read and present them, and then remove vouchers one at
 * a time by node, offline flag and number. The error tests use a host with no FTP server, CSVs
 * that do not parse, and codes that are not numbers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using BraleNo;
using Xunit;
using static ScaleEnv;

/// <summary>
/// FTP servers of stubs/ftp-scales for the CSV scales 127.0.0.20 (model 3, *80 classes) and
/// 127.0.0.21 (model 4, *60 classes); 127.0.0.29 pings but has no FTP server.
/// </summary>
public sealed class BraleNoFtpScales : IDisposable
{
    /// <summary>
    /// Both servers are started with these credentials, and every BraleNo call below passes them
    /// through U and P.
    /// </summary>
    public const string User = "balanza", Pass = "clave";

    /// <summary>
    /// Each server argument has the form ip:user:pass. Because xUnit creates an IClassFixture once
    /// per test class, both servers stay up for every test in BraleNoTests.
    /// </summary>
    public BraleNoFtpScales() => Run($"start 127.0.0.20:{User}:{Pass} 127.0.0.21:{User}:{Pass}");

    /// <summary>
    /// Called by xUnit after the last test of the class, so the stub servers do not outlive the
    /// run.
    /// </summary>
    public void Dispose() => Run("stop");

    static void Run(string args)
    {
        // ScaleEnv.Dir sets SCALES_DIR (the servers' memory) and puts stubs/, where ftp-scales is, on PATH.
        _ = Dir;
        // WaitForExit blocks until the ftp-scales command itself returns, so start or stop has
        // finished before the caller goes on.
        Process.Start(new ProcessStartInfo("ftp-scales", args) { UseShellExecute = false }).WaitForExit();
    }
}

/// <summary>
/// BraleNo's jobs over FTP: every table class sent, read back and cleared; vouchers read and
/// removed one by one; the error paths (no answer, a CSV that does not parse, a code that is not
/// a number).
/// </summary>
public class BraleNoTests : IClassFixture<BraleNoFtpScales>
{
    const string U = BraleNoFtpScales.User, P = BraleNoFtpScales.Pass;
    static readonly IPAddress Ip80 = IPAddress.Parse("127.0.0.20"), Ip60 = IPAddress.Parse("127.0.0.21"), NoFtp = IPAddress.Parse("127.0.0.29");

    /// <summary>
    /// Downloads a table's CSV and asserts the download itself gave no error. It then returns the
    /// parse result, error included, so a caller can check parse messages such as the empty-scale
    /// one.
    /// </summary>
    static async Task<(List<TRaw>, string)> Read<TRaw, TOut>(CsvScaleTable<TRaw, TOut> table, IPAddress ip)
        where TRaw : BraleNo.System1.IScaleRawData where TOut : BraleNo.System1.IPresenterData
    {
        var (path, error) = await table.GetCsvAsync(ip, U, P, 10000);
        Assert.Equal("", error);
        return await table.ConvertCsvToObjectAsync(path.PathData);
    }

    /// <summary>Sends rows to a fresh scale, reads them back, clears the scale and checks it reads empty; returns what was read, presented.</summary>
    static async Task<List<TOut>> SendReadClear<TRaw, TOut>(CsvScaleTable<TRaw, TOut> table, IPAddress ip, params TRaw[] rows)
        where TRaw : BraleNo.System1.IScaleRawData where TOut : BraleNo.System1.IPresenterData
    {
        Scale(ip.ToString());
        // A successful send reports (true, ""), and the tuple is compared as a whole.
        Assert.Equal((true, ""), await table.SendCsvAsync(ip, rows.ToList(), U, P, 10000));
        var (raw, error) = await Read(table, ip);
        Assert.Equal("", error);
        var (shown, error2) = await table.ConvertAsync(raw);
        Assert.Equal("", error2);
        // The clear is given the rows that were just read back, not the rows that were sent.
        Assert.Equal((true, ""), await table.ClearBufferCsvAsync(ip, raw, U, P, 10000));
        // After the clear, the download still succeeds, because Read asserts an empty download
        // error. The parse of that file is what reports that the scale has no rows.
        Assert.StartsWith("Datos de entrada indican que la balanza no tiene", (await Read(table, ip)).Item2);
        return shown;
    }

    [Fact]
    public async Task SellersAreSentReadBackAndCleared()
    {
        // Model 80 sellers: the comma in "Ana, Perez" comes back as a space, giving "Ana  Perez"
        // with two spaces. An empty name comes back as "Interno Balanza".
        var sellers80 = await SendReadClear(new Seller80(), Ip80, new SellerRawDataObject("7", "0", "Ana, Perez", 1234, 0), new SellerRawDataObject("12", "0", "", 0, 0));
        Assert.Equal(new[] { "7 Ana  Perez", "12 Interno Balanza" }, sellers80.Select(x => $"{x.SellerCode} {x.SellerName}"));
        // Model 60 presents the sent code "007" as 7.
        var sellers60 = await SendReadClear(new Seller60(), Ip60, new SellerRawDataObject("007", "0", "Luis", 0, 0));
        Assert.Equal("7 Luis", $"{sellers60[0].SellerCode} {sellers60[0].SellerName}");
    }

    [Fact]
    public async Task DepartmentsAreSentReadBackAndCleared()
    {
        Assert.Equal("3 Carnes", (await SendReadClear(new Department80(), Ip80, new Department80RawDataObject("3", "Carnes"))).Select(x => $"{x.Code} {x.Description}").Single());
        // A blank description (" ") is presented as "DESCONOCIDA", and code "04" as 4.
        Assert.Equal("4 DESCONOCIDA", (await SendReadClear(new Department60(), Ip60, new Department60RawDataObject("04", " "))).Select(x => $"{x.Code} {x.Description}").Single());
    }

    [Fact]
    public async Task GroupsAreSentReadBackAndCleared()
    {
        Assert.Equal("7 3 Quesos", (await SendReadClear(new Group80(), Ip80, new GroupCsvRawDataObject("7", "3", "Quesos"))).Select(x => $"{x.CodeGroup} {x.CodeDepartment} {x.Description}").Single());
        Assert.Equal("8 1 Pan", (await SendReadClear(new Group60(), Ip60, new GroupCsvRawDataObject("8", "1", "Pan"))).Select(x => $"{x.CodeGroup} {x.CodeDepartment} {x.Description}").Single());
    }

    [Fact]
    public async Task KeysAreSentReadBackAndCleared()
    {
        // The key function type is sent as an enum and compared by its name after presenting.
        Assert.Equal("1 1001 Plu", (await SendReadClear(new Key80(), Ip80, new KeyCsvRawDataObject("1", "1001", EnumCsvKeyFunctionType.Plu))).Select(x => $"{x.KeyNumber} {x.KeyValue} {x.KeyFunctionType}").Single());
        Assert.Equal("2 5 Seller", (await SendReadClear(new Key60(), Ip60, new KeyCsvRawDataObject("2", "5", EnumCsvKeyFunctionType.Seller))).Select(x => $"{x.KeyNumber} {x.KeyValue} {x.KeyFunctionType}").Single());
    }

    [Fact]
    public async Task PlusAreSentReadBackAndClearedWithTheScaleBarcodeCodes()
    {
        var plu80 = (await SendReadClear(new Plu80(), Ip80, new PluCsvRawDataObject(1001, 4990, EnumCsvCodeBarFormat.EAN8, "2001001", EnumCsvCodeBarFormat_ValueXx.Weight, 7, "Queso"))).Single();
        // TypeBarcode and FlagforWeigthed are numeric on the presented PLU, so they are cast back
        // to the enums to compare by name.
        Assert.Equal("1001 4990 EAN8 2001001 Weight 7 Queso", $"{plu80.NumberPlu} {plu80.Price} {(EnumCsvCodeBarFormat)plu80.TypeBarcode} {plu80.CodeBar} {(EnumCsvCodeBarFormat_ValueXx)plu80.FlagforWeigthed} {plu80.CodeGroup} {plu80.Description}");
        var plu60 = (await SendReadClear(new Plu60(), Ip60, new PluCsvRawDataObject(5, 100, EnumCsvCodeBarFormat.UPC13, "", EnumCsvCodeBarFormat_ValueXx.Price, 1, "Pan"))).Single();
        Assert.Equal("UPC13 Price", $"{(EnumCsvCodeBarFormat)plu60.TypeBarcode} {(EnumCsvCodeBarFormat_ValueXx)plu60.FlagforWeigthed}");
        // The scale holds its own codes (UPC13 = 2, price = 00), not the enums' numbers.
        Scale(Ip60.ToString());
        // The PLU is sent again because SendReadClear left the scale cleared. This time the file
        // the server stored is inspected.
        await new Plu60().SendCsvAsync(Ip60, new List<PluCsvRawDataObject> { new PluCsvRawDataObject(5, 100, EnumCsvCodeBarFormat.UPC13, "", EnumCsvCodeBarFormat_ValueXx.Price, 1, "Pan") }, U, P, 10000);
        // Row 1 of plus.csv follows its header row. The constructor arguments 5, 100, UPC13, "",
        // Price, 1, "Pan" are stored in order as 5, 100, 2, an empty bar code, 00, 1 and Pan.
        Assert.Equal("5,100,2,,00,1,Pan", File.ReadAllLines(Path.Combine(Dir, Ip60.ToString(), "plus.csv"))[1]);
    }

    /// <summary>
    /// Header row of the voucher header file (rtt0uall.csv).
    /// </summary>
    const string Enc = "Node,Offline,VoucherNumber,Date,SellerCode,TotalQuantity\n";
    /// <summary>
    /// Header row of the voucher detail file (rtb0uall.csv). A detail row matches its header by
    /// node, offline flag and voucher number.
    /// </summary>
    const string Det = "Node,Offline,VoucherNumber,Line,PluCode,Deleted,Quantity,Weight,UnitPrice,Price\n";

    [Fact]
    public async Task TwoVouchersAreReadAndRemovedOneByOne()
    {
        // The same scenario runs once for model 80 on Ip80 and once for model 60 on Ip60. Here get
        // is that model's GetCsvDataAsync.
        foreach (var (voucher, ip, get) in new (VoucherCsv, IPAddress, Func<IPAddress, string, string, int, Task<(VoucherCsvPathData, VoucherCsvPathData, string)>>)[]
            { (new Voucher80(), Ip80, new Voucher80().GetCsvDataAsync), (new Voucher60(), Ip60, new Voucher60().GetCsvDataAsync) })
        {
            // Downloads both voucher files, asserts no download error, and parses the header path
            // and detail path together.
            async Task<(List<VoucherCsvRawDataObject>, string)> ReadVouchers()
            {
                var (enc, det, error) = await get(ip, U, P, 10000);
                Assert.Equal("", error);
                return await voucher.ConvertCsvDataToObjectAsync(enc.PathData, det.PathData, null);
            }

            // Voucher 37 on node 1 appears twice, once with offline 0 and once with offline 1.
            // Offline 0 gets PLU 1001 and a deleted PLU 1003; offline 1 gets PLU 1002.
            Scale(ip.ToString(),
                ("rtt0uall.csv", Enc + "1,0,37,2024-05-01 10:30:00,3,2.5\n1,1,37,2024-05-02 09:00:00,4,1\n"),
                ("rtb0uall.csv", Det + "1,0,37,1,1001,0,1,500,3000,1500\n1,1,37,1,1002,0,1,0,800,800\n1,0,37,2,1003,1,1,0,200,200\n"));
            var (raw, error) = await ReadVouchers();
            var (vales, error2) = await voucher.ConvertAsync(raw);
            Assert.Equal(("", ""), (error, error2));
            // For offline 0, the total counts only lines that are not deleted: 1500, while 1003's
            // 200 is left out. The PLU list still shows 1001 and 1003, and any-deleted is True.
            // For offline 1, the total is 800, the PLU is 1002, and any-deleted is False.
            Assert.Equal(new[] { "37 1 0 01/05 10:30 2.5 3 1500 1001,1003 True", "37 1 1 02/05 09:00 1 4 800 1002 False" },
                vales.Select(v => $"{v.Header.NroVale} {v.Header.Nodo} {v.Header.Offline} {v.Header.Fecha:dd/MM HH:mm} {v.Header.CantidadTotal.ToString(System.Globalization.CultureInfo.InvariantCulture)} {v.Header.CodigoVendedor} " +
                                  $"{v.Details.Where(d => !d.Eliminado).Sum(d => d.PrecioVenta)} {string.Join(",", v.Details.Select(d => d.CodigoPLU))} {v.Details.Any(d => d.Eliminado)}"));

            // As ValesCsvBalanzaEliminador does: the offline voucher 37 goes, the other one and its lines stay.
            var first = vales[1].Header;
            // vales[1] is the offline-1 voucher. Its keys are passed as strings taken from the
            // presented header.
            Assert.Equal((true, ""), await voucher.ClearBufferAsync(ip, raw, first.Nodo.ToString(), first.Offline.ToString(), first.NroVale.ToString(), U, P, 10000));
            (raw, error) = await ReadVouchers();
            // Only the offline-0 voucher is left, and both of its detail lines are kept, including
            // the deleted 1003.
            Assert.Equal("0 1001,1003", $"{raw.Single().Header.Offline} {string.Join(",", raw.Single().Details.Select(d => d.PluCode))}");

            // The remaining voucher is removed with literal keys that match node 1, offline 0,
            // number 37.
            Assert.Equal((true, ""), await voucher.ClearBufferAsync(ip, raw, "1", "0", "37", U, P, 10000));
            Assert.StartsWith("Datos de entrada indican que la balanza no tiene voucher", (await ReadVouchers()).Item2);
        }
    }

    [Fact]
    public async Task ErrorPathsAreReported()
    {
        // No answer: the scale pings but no file comes back.
        Scale(NoFtp.ToString());
        // Table operations report their error in Item2.
        Assert.Contains("No hubo respuesta de la balanza", (await new Seller80().GetCsvAsync(NoFtp, U, P, 10000)).Item2);
        Assert.Contains("No hubo respuesta de la balanza", (await new Plu60().SendCsvAsync(NoFtp, new List<PluCsvRawDataObject> { new PluCsvRawDataObject(1, 1, EnumCsvCodeBarFormat.EAN13, "", EnumCsvCodeBarFormat_ValueXx.Price, 1, "") }, U, P, 10000)).Item2);
        // Voucher GetCsvDataAsync returns header path, detail path and error, so the message is in
        // Item3.
        Assert.Contains("No hubo respuesta de la balanza", (await new Voucher80().GetCsvDataAsync(NoFtp, U, P, 10000)).Item3);
        Assert.Contains("No hubo respuesta de la balanza", (await new Voucher60().GetCsvDataAsync(NoFtp, U, P, 10000)).Item3);

        // A CSV that does not parse: wrong header, wrong column count.
        var departments = new Department80();
        // A semicolon-separated header differs from the "Code,Description" header used below, so
        // the parse fails at the first line.
        Scale(Ip80.ToString(), ("departments.csv", "Codigo;Descripcion\n1;Carnes\n"));
        Assert.StartsWith("Error de decodificación de departamentos: El archivo no comienza", (await Read(departments, Ip80)).Item2);
        // The detail row has 7 fields against the 10 columns of Det. Scale's result is passed as
        // the address to fetch from.
        var (enc, det, _) = await new Voucher60().GetCsvDataAsync(Scale(Ip60.ToString(), ("rtt0uall.csv", Enc + "1,0,37,2024-05-01 10:30:00,3,1\n"), ("rtb0uall.csv", Det + "1,0,37,1,1001,0,1\n")), U, P, 10000);
        // The error quotes the offending line as it appears in the file.
        Assert.StartsWith("Error de decodificación de detalles de voucher: La línea '1,0,37,1,1001,0,1'", (await new Voucher60().ConvertCsvDataToObjectAsync(enc.PathData, det.PathData)).Item2);

        // A code that is not a number: the table stops there, a voucher is left out alone.
        Scale(Ip80.ToString(), ("departments.csv", "Code,Description\n1,Frutas\nX2,Carnes\n"));
        // The parse succeeds, and presenting stops at "X2". Only "1 Frutas" comes back, together
        // with the error.
        var (shown, error) = await departments.ConvertAsync((await Read(departments, Ip80)).Item1);
        Assert.Single(shown);
        Assert.Contains("no es posible convertir el código de departamento 'X2'", error);
        var voucher = new Voucher80();
        (enc, det, _) = await voucher.GetCsvDataAsync(Scale(Ip80.ToString(), ("rtt0uall.csv", Enc + "1,0,37,2024-05-01 10:30:00,3,1\n1,0,38,2024-05-01 10:40:00,3,1\n"), ("rtb0uall.csv", Det + "1,0,37,1,10A1,0,1,0,1,1\n")), U, P, 10000);
        var (vales, error2) = await voucher.ConvertAsync((await voucher.ConvertCsvDataToObjectAsync(enc.PathData, det.PathData)).Item1);
        // Voucher 38 has no detail rows, but it is still presented, while 37 is left out.
        Assert.Equal(38, vales.Single().Header.NroVale);
        Assert.Contains("el código PLU '10A1' del vale 37", error2);
    }
}
