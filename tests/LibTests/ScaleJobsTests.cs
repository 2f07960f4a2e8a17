/*
 * Runs each EvteTia record type through send, read-back, conversion and clear against stub scales.
 * Each test works on its own loopback address prepared by ScaleEnv.Scale. Reading goes from hex
 * data to raw objects and then to typed rows. After a clear, a file's data is only the trailing
 * "E2" mark. Voucher files are built from 728-character blocks and read back with the DI_15p
 * model. PelriRia clears vouchers by number and line, and Model reads the scale type from F79. The
 * last test covers a silent scale, invalid arguments, unwritable files and a missing tool.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using EvteTia;
using EvteTia.System1;
using ObriTor;
using Xunit;
using static ScaleEnv;

/// <summary>
/// The scale jobs of EvteTia and PelriRia through stubs/Famadigi.fm and stubs/TWS.exe, scales at
/// 127.0.0.10-19. One collection: the tests share the tools beside the test assembly.
/// </summary>
[Collection("Scales")]
public class ScaleJobsTests
{
    [Fact]
    public async Task DepartmentsAreSentReadBackAndCleared()
    {
        // Scale gives this address an empty memory folder and drops old working folders for it.
        var ip = Scale("127.0.0.10");
        var department = new Department();
        Assert.Equal((true, ""), await department.SendF32Async(ip, new List<DepartmentSendDataParameter> { new(2, "Carnes"), new(1, "Frutas") }));
        var (raw, _) = await department.ConvertF32ToObjectAsync((await department.GetHexDataF32Async(ip)).data.Data);
        var (rows, _) = await department.ConvertAsync(raw);
        // Codes are sent as 2, 1 and read back as 1, 2. Trim removes the 18-character padding, and
        // upper case comes from the send parameter.
        Assert.Equal(new[] { "1 FRUTAS", "2 CARNES" }, rows.Select(r => $"{r.Code} {r.Description.Trim()}"));
        Assert.Equal((true, ""), await department.ClearBufferF32Async(ip));
        // After clearing, only the end mark "E2" is left.
        Assert.Equal("E2", (await department.GetHexDataF32Async(ip)).data.Data);
    }

    [Fact]
    public async Task GroupsAreSentReadBackAndCleared()
    {
        var ip = Scale("127.0.0.11");
        var group = new Group();
        Assert.Equal((true, ""), await group.SendF35Async(ip, new List<GroupSendDataParameter> { new(7, 3, "Quesos") }));
        var (raw, _) = await group.ConvertF35ToObjectAsync((await group.GetHexDataF35Async(ip)).data.Data);
        // Assert.Single fails unless exactly one group row comes back.
        var row = Assert.Single((await group.ConvertAsync(raw)).dataPeldarexFormatted);
        Assert.Equal("7 3 QUESOS", $"{row.CodeGroupInt} {row.CodeDepartmentInt} {row.CodeGroupDescription.Trim()}");
        Assert.Equal((true, ""), await group.ClearBufferF35Async(ip));
        Assert.Equal("E2", (await group.GetHexDataF35Async(ip)).data.Data);
    }

    [Fact]
    public async Task KeysAreSentReadBackAndCleared()
    {
        var ip = Scale("127.0.0.12");
        var key = new Key();
        Assert.Equal((true, ""), await key.SendF65Async(ip, new List<KeySendDataParameter> { new(5, 123, EnumKeyFunctionType.Plu), new(1, 4, EnumKeyFunctionType.Seller) }));
        // The read result exposes its hex data as Item1 here; other classes use data, Root or
        // HexData.
        var (raw, _) = await key.ConvertF65ToObjectAsync((await key.GetHexDataF65Async(ip)).Item1.Data);
        var (rows, _) = await key.ConvertAsync(raw);
        // Rows come back ordered by key number, so key 1 precedes key 5.
        Assert.Equal(new[] { "1 4 Seller", "5 123 Plu" }, rows.Select(r => $"{r.KeyNumber} {r.KeyValue} {r.KeyFunctionType}"));
        Assert.Equal((true, ""), await key.ClearBufferF65Async(ip));
        Assert.Equal("E2", (await key.GetHexDataF65Async(ip)).Item1.Data);
    }

    [Fact]
    public async Task SellersAreSentReadBackAndCleared()
    {
        var ip = Scale("127.0.0.13");
        var seller = new Seller();
        Assert.Equal((true, ""), await seller.SendF68Async(ip, new List<SellerSendDataParameter> { new(12, "Ana") }));
        var (raw, _) = await seller.ConvertF68ToObjectAsync((await seller.GetHexDataF68Async(ip)).Root.Data);
        var row = Assert.Single((await seller.ConvertAsync(raw)).Root);
        Assert.Equal("12 ANA", $"{row.SellerCode} {row.SellerName.Trim()}");
        Assert.Equal((true, ""), await seller.ClearBufferF68Async(ip));
        Assert.Equal("E2", (await seller.GetHexDataF68Async(ip)).Root.Data);
    }

    [Fact]
    public async Task PlusAreSentReadBackAndCleared()
    {
        var ip = Scale("127.0.0.14");
        var plu = new Plu();
        var sent = new List<IPluSendDataParameter>
        {
            new PluSendDataParameter_WeighableWithoutExpiration(101, 2500, EnumCodeBarFormat.EAN13, "20", EnumCodeBarFormat_ValueXx.Price, 4, "Jamon"),
            new PluSendDataParameter_UnweighableWithExpiration(102, 990, EnumCodeBarFormat.EAN13, "21", EnumCodeBarFormat_ValueXx.Price, 5, 30, 2, "Leche", "Entera"),
        };
        Assert.Equal((true, ""), await plu.SendF37Async(ip, sent));
        var (raw, _) = await plu.ConvertF37ToObjectAsync((await plu.GetHexDataF37Async(ip)).Item1.Data);
        var (rows, error) = await plu.ConvertAsync(raw);
        // An empty error string is the success signal of ConvertAsync.
        Assert.Equal("", error);
        // Jamon has no second line, so SecondLine_Description?.Trim() adds nothing and leaves two
        // spaces. Leche/Entera is UnweighableWithExpiration, so both lines are upper-cased.
        Assert.Equal(new[] { "101 2500 4 Jamon  WeighableWithoutExpiration", "102 990 5 LECHE ENTERA UnweighableWithExpiration" },
            rows.Select(r => $"{r.NumberPlu} {r.Price} {r.CodeGroup} {r.FirstLine_Description.Trim()} {r.SecondLine_Description?.Trim()} {r.PluType}"));
        Assert.Equal((true, ""), await plu.ClearBufferF37Async(ip));
        Assert.Equal("E2", (await plu.GetHexDataF37Async(ip)).Item1.Data);
    }

    [Fact]
    public async Task BuffersF92AndF82AreReadAndEmptied()
    {
        // Both buffers start with data ahead of the end mark. After clearing, each file holds only
        // "E2", so together they read "E2E2".
        var ip = Scale("127.0.0.15", ("F92.DAT", "0001E2"), ("F82.DAT", "0002E2"));
        Assert.Equal((true, ""), await new EvteTia.Buffer().ClearF92Async(ip));
        Assert.Equal((true, ""), await new EvteTia.Buffer().ClearF82Async(ip));
        Assert.Equal("E2E2", Memory("127.0.0.15", "F92.DAT") + Memory("127.0.0.15", "F82.DAT"));
    }

    /// <summary>One 728-character F81 block: one line of a voucher, laid out as VoucherHexDataF81ToObject reads it.</summary>
    static string Block(int voucher, int line, int plu, int total)
    {
        // Starts from 728 zeros; Put overwrites a field in place without changing the length.
        var b = new StringBuilder(new string('0', 728));
        void Put(int at, string s) => b.Remove(at, s.Length).Insert(at, s);
        // Voucher number in decimal at 0 and line number in hex at 4. PLU at 20, total at 84 and
        // seller 0005 at 162. At 214, "1506251430" reads back as 2025-06-15 14:30 in the expected
        // summaries.
        Put(0, voucher.ToString("D4")); Put(4, line.ToString("X4")); Put(12, "40"); Put(20, plu.ToString("D8"));
        Put(36, "00000001"); Put(84, total.ToString("D8")); Put(162, "0005"); Put(214, "1506251430");
        return b.ToString();
    }

    /// <summary>
    /// Voucher 12 with two lines and voucher 13 with one, then the end mark.
    /// </summary>
    static readonly string TwoVouchers = Block(12, 1, 101, 2500) + Block(12, 2, 102, 990) + Block(13, 1, 101, 700) + "E2";

    /// <summary>
    /// Returns either a one-line summary per voucher (number, seller, time, then item/PLU/price) or
    /// the raw conversion error.
    /// </summary>
    static async Task<string> Vouchers(IPAddress ip)
    {
        var voucher = new EvteTia.Voucher();
        var (raw, rawError) = await voucher.ConvertHexDataF81ToObjectAsync((await voucher.GetHexDataF81Async(ip)).HexData.Data);
        // Returning the error text lets a test assert on the no-voucher message once the file is
        // empty.
        if (rawError != "") return rawError;
        var (rows, _) = await voucher.ConvertAsync(raw, EnumScalesModel.DI_15p);
        return string.Join("; ", rows.Select(v => $"{v.Header.NroVale} {v.Header.CodigoVendedor} {v.Header.Fecha:yyyy-MM-dd HH:mm}: " +
            string.Join(" ", v.Details.Select(d => $"{d.NroItem}/{d.CodigoPLU}/{d.PrecioVenta}"))));
    }

    [Fact]
    public async Task VouchersAreReadAndCleared()
    {
        var ip = Scale("127.0.0.16", ("F81.DAT", TwoVouchers));
        Assert.Equal("12 5 2025-06-15 14:30: 1/101/2500 2/102/990; 13 5 2025-06-15 14:30: 1/101/700", await Vouchers(ip));
        Assert.Equal((true, ""), await new EvteTia.Voucher().ClearBufferAsync(ip));
        // After the clear, only the end mark remains, and raw conversion reports that the scale
        // has no voucher.
        Assert.StartsWith("Datos de entrada indican que la balanza no tiene voucher", await Vouchers(ip));
    }

    [Fact]
    public async Task PelriRiaClearsOneVoucherThenAll()
    {
        var ip = Scale("127.0.0.17", ("F81.DAT", TwoVouchers));
        var tws = new PelriRia.Voucher();
        Assert.Equal((true, ""), await tws.ClearBuffer(ip, 12, 1));
        Assert.Equal("13 5 2025-06-15 14:30: 1/101/700", await Vouchers(ip));
        // Without voucher arguments, every voucher is cleared and F81 keeps only the end mark.
        Assert.Equal((true, ""), await tws.ClearBuffer(ip));
        Assert.Equal("E2", Memory("127.0.0.17", "F81.DAT"));
    }

    [Fact]
    public async Task ModelIsReadFromF79()
    {
        // 8 + 68 + 6 + 8 + 50 = 140 fixed characters, then the serial field that the checks below
        // vary.
        string F79(string serial) => "0000000B" + new string('0', 68) + "150625" + "00001430" + new string('0', 50) + serial;
        var ip = Scale("127.0.0.18", ("F79.DAT", F79("31393534")));
        Assert.Equal((EnumScalesModel.Onelabel, ""), await Model.Get(ip));
        // DecodeF79 returns named fields; with this serial, HostNumberOfScale reads "11".
        Assert.Equal("11", Model.DecodeF79(F79("00333038"), out _)["HostNumberOfScale"]);
        // Calling Scale again replaces the memory, so Model.Get reads the new F79.
        Scale("127.0.0.18", ("F79.DAT", F79("00333038")));
        Assert.Equal((EnumScalesModel.Twolabels, ""), await Model.Get(ip));
    }

    [Fact]
    public async Task ErrorsAreReported()
    {
        // No memory folder: the scale answers the ping but not the tools.
        var mute = IPAddress.Parse("127.0.0.19");
        if (Directory.Exists(Path.Combine(Dir, "127.0.0.19"))) Directory.Delete(Path.Combine(Dir, "127.0.0.19"), true);
        Assert.Contains("No hubo respuesta de la balanza", (await Model.Get(mute)).Item2);
        Assert.Contains("No hubo respuesta de la balanza", (await new Seller().GetHexDataF68Async(mute)).errorMessage);
        // The silent-scale case yields this exact tuple rather than throwing.
        Assert.Equal((false, "No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo."), await new PelriRia.Voucher().ClearBuffer(mute));

        // Recreates the memory folder, so later failures come from arguments or files, not from
        // silence.
        var ip = Scale("127.0.0.19");
        Assert.Contains("mayor a cero", (await new PelriRia.Voucher().ClearBuffer(ip, -1)).Item2);
        Assert.Contains("El número de linea debe ser mayor a cero", (await new PelriRia.Voucher().ClearBuffer(ip, 5, 0)).Item2);

        // Files the scale can't store: the tool answers ":1", an incomplete operation, which is no success.
        foreach (var file in new[] { "F35.DAT", "F65.DAT" }) Directory.CreateDirectory(Path.Combine(Dir, "127.0.0.19", file));
        // Group and key sends return fixed failure messages, and the key clear below fails too.
        Assert.Equal((false, "Error en el proceso de envio de grupos. Revisar conexión e intentar de nuevo."), await new Group().SendF35Async(ip, new List<GroupSendDataParameter> { new(7, 3, "Quesos") }));
        Assert.Equal((false, "Error en el proceso de asignacion envios teclas. Revisar conexión e intentar de nuevo."), await new Key().SendF65Async(ip, new List<KeySendDataParameter> { new(5, 123, EnumKeyFunctionType.Plu) }));
        Assert.Contains("eliminado de teclas no se realizó con exito", (await new Key().ClearBufferF65Async(ip)).Item2);

        // Famadigi.fm is renamed beside the test assembly to make ClearF92Async report a missing
        // file. The finally block restores it for the other tests, which use the same tool.
        var famadigi = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");
        File.Move(famadigi, famadigi + ".off");
        try
        {
            Assert.Contains("No se pudo encontrar el siguiente archivo", (await new EvteTia.Buffer().ClearF92Async(ip)).errorMessage);
        }
        finally
        {
            File.Move(famadigi + ".off", famadigi);
        }
    }
}
