/*
 * Tests EvteTia's readers, which turn scale hex strings into raw records, and the presenters,
 * which turn raw records into display objects. Dep, Grp, Sel and Key build records by joining a
 * code, a 4-hex-digit length field, text passed through H, and zero padding. Read sends each kind
 * to its reader and reduces the differently named result tuples to a count and an error. The
 * theory covers empty, truncated, and good-then-bad inputs. The facts trace field contents, range
 * filtering, partial results when one record fails, and the model-dependent number reading of
 * vouchers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using EvteTia;
using EvteTia.System1;
using ObriTor;
using Xunit;

// EvteTia's readers of the hex files the scale returns (Convert*ToObjectAsync) and the presenters (ConvertAsync).
public class RulesConverterTests
{
    /// <summary>
    /// Shares the text helper of RulesSendParameterTests, so records are built the same way in both
    /// test classes.
    /// </summary>
    static string H(string s) => RulesSendParameterTests.H(s);
    static string Z(int n) => new string('0', n);

    /// <summary>
    /// Code, length field "0018", then the description padded to 18 characters.
    /// </summary>
    static string Dep(string code, string desc) => code + "0018" + H(desc.PadRight(18));
    /// <summary>
    /// Like Dep, but a 2-character department code sits before the description, which is padded to
    /// 17.
    /// </summary>
    static string Grp(string code, string dep, string desc) => code + "0018" + dep + H(desc.PadRight(17));
    /// <summary>
    /// "002A" is the normal seller length. Tests pass a different value to produce a record the
    /// reader rejects.
    /// </summary>
    static string Sel(string code, string nameHex, string len = "002A") => code + len + nameHex + Z(40);
    /// <summary>
    /// "002D" is the normal key length, and the 68 zeros pad the rest of the record.
    /// </summary>
    static string Key(string number, string value, string fn, string len = "002D") => number + len + value + fn + Z(68);

    /// <summary>
    /// Each reader names its result members differently (data/error, Root/errorMessage,
    /// Item1/Item2), so this helper returns a plain count and error. Any kind not listed, such as
    /// "vou", goes to the voucher reader.
    /// </summary>
    static async Task<(int Count, string Error)> Read(string kind, string hex)
    {
        switch (kind)
        {
            case "dep": var d = await new Department().ConvertF32ToObjectAsync(hex); return (d.data.Count, d.error);
            case "grp": var g = await new Group().ConvertF35ToObjectAsync(hex); return (g.data.Count, g.error);
            case "sel": var s = await new Seller().ConvertF68ToObjectAsync(hex); return (s.Root.Count, s.errorMessage);
            case "key": var k = await new Key().ConvertF65ToObjectAsync(hex); return (k.Item1.Count, k.Item2);
            case "plu": var p = await new Plu().ConvertF37ToObjectAsync(hex); return (p.Item1.Count, p.Item2);
            default: var v = await new Voucher().ConvertHexDataF81ToObjectAsync(hex); return (v.Root.Count, v.errorMessage);
        }
    }

    // "E2" alone means an empty table, shorter data is corrupt; a bad record after a good one keeps the good one.
    [Theory]
    [InlineData("dep", "E2", 0, "no tiene departamentos")] [InlineData("dep", "0012E2", 0, "(19)")]
    [InlineData("dep", "00000012E2", 0, "(55)")] [InlineData("dep", "G", 1, "con código 0000001X")]
    [InlineData("grp", "E2", 0, "no tiene grupos")] [InlineData("grp", "0007E2", 0, "(19)")] [InlineData("grp", "G", 1, "con código 0000000X")]
    [InlineData("sel", "E2", 0, "no tiene vendedores")] [InlineData("sel", "00000001E2", 0, "(19)")] [InlineData("sel", "G", 1, "(51)")]
    [InlineData("key", "E2", 0, "no tiene teclas")] [InlineData("key", "00000001E2", 0, "(19)")] [InlineData("key", "G", 1, "Se perdió secuencia")]
    [InlineData("plu", "E2", 0, "(18)")] [InlineData("plu", "0001E2", 0, "(19)")] [InlineData("plu", "G", 1, "Se ha perdido la secuencia")]
    [InlineData("vou", null, 0, "(21)")] [InlineData("vou", "0001E2", 0, "(22)")] [InlineData("vou", "00", 0, "(23)")]
    public async Task ReadersRefuseEmptyAndCorruptData(string kind, string hex, int count, string error)
    {
        // "G" stands for a good record followed by a bad one: a non-hex code for dep and grp, a
        // seller cut off after its length field, a key with length 002E, or a PLU whose length
        // 0008 covers only "1234". Count 1 shows the good record survives.
        if (hex == "G")
            switch (kind)
            {
                case "dep": hex = Dep("00000001", "A") + Dep("0000001X", "B") + "E2"; break;
                case "grp": hex = Grp("00000001", "01", "A") + Grp("0000000X", "01", "B") + "E2"; break;
                case "sel": hex = Sel("00000001", Z(32)) + "00000002002A" + "E2"; break;
                case "key": hex = Key("00000001", "00000001", "00") + Key("00000002", "00000001", "00", "002E") + "E2"; break;
                // The first record is a full PLU line from RulesSendParameterTests.Plu.
                case "plu": hex = RulesSendParameterTests.Plu("Plu").FormattedFullDataLine() + "00000002" + "0008" + "1234" + "E2"; break;
            }
        var (n, err) = await Read(kind, hex);
        Assert.Equal(count, n);
        Assert.Contains(error, err);
    }

    [Fact]
    public async Task VoucherReaderSaysNoVouchersWithTheTextTheProgramLooksFor()
    {
        var (n, err) = await Read("vou", "E2");
        Assert.Equal(0, n);
        // The prefix matches the one the BraleNo tests check after a scale's vouchers are removed.
        Assert.StartsWith("Datos de entrada indican que la balanza no tiene voucher", err);
    }

    [Fact]
    public async Task DepartmentsAreReadByTheirLengthAndPresentedInRange()
    {
        // The length field drives the cut: "000A" is 10 bytes, so a 4-character description.
        var hex = Dep("00000012", "CARNES") + "00000005" + "000A" + H("ABCD") + Dep("00000097", "X") + Dep("00000003", "") + "E2";
        var (raw, err) = await new Department().ConvertF32ToObjectAsync(hex);
        Assert.Equal("", err);
        // The reader keeps all four records, 97 included, with their codes as raw 8-character
        // strings. Range checks are left to the presenter.
        Assert.Equal(new[] { "00000012", "00000005", "00000097", "00000003" }, raw.Select(r => r.Code));
        var (shown, err2) = await new Department().ConvertAsync(raw);
        Assert.Equal("", err2);
        // Code 97 is dropped; a blank description becomes "DESCONOCIDA".
        Assert.Equal(new[] { "12:CARNES", "5:ABCD", "3:DESCONOCIDA" }, shown.Select(x => x.Code + ":" + x.Description.TrimEnd()));
        // Appending a record with code "1A" makes the presenter report it, while the three entries
        // presented before it are still returned.
        raw.Add(new DepartmentRawDataObject("1A", "0018", ""));
        var (partial, err3) = await new Department().ConvertAsync(raw);
        Assert.Equal(3, partial.Count);
        Assert.Contains("'1A'", err3);
    }

    [Fact]
    public async Task GroupsAreReadAndPresentedWhenTheirDepartmentIsInRange()
    {
        // Group 8 belongs to department 97, so only group 7 is presented.
        var hex = Grp("00000007", "03", "FRUTAS") + Grp("00000008", "97", "OTRO") + "E2";
        var (raw, err) = await new Group().ConvertF35ToObjectAsync(hex);
        Assert.Equal("", err);
        Assert.Equal(2, raw.Count);
        var (shown, err2) = await new Group().ConvertAsync(raw);
        Assert.Equal("", err2);
        var g = Assert.Single(shown);
        // The presented group code string is "0007", not the raw "00000007". The department string
        // "03" is kept, and both have int forms.
        Assert.Equal(("0007", 7, "03", 3, "FRUTAS"), (g.CodeGroupString, g.CodeGroupInt, g.CodeDepartmentString, g.CodeDepartmentInt, g.CodeGroupDescription.TrimEnd()));
        // A department code that does not parse is reported by its text.
        var (_, err3) = await new Group().ConvertAsync(new List<GroupRawDataObject> { new GroupRawDataObject("00000001", "0018", "0X", "") });
        Assert.Contains("departamento '0X'", err3);
    }

    [Fact]
    public async Task SellersAreReadWithinTheScaleRangeAndPresented()
    {
        // Codes are read as hex for the 1..152 check: "00000098" (152) is kept, "00000099" (153) skipped.
        var hex = Sel("00000010", H("ANA".PadRight(16))) + Sel("00000098", Z(32)) + Sel("00000099", Z(32)) + "E2";
        var (raw, err) = await new Seller().ConvertF68ToObjectAsync(hex);
        Assert.Equal("", err);
        var (shown, err2) = await new Seller().ConvertAsync(raw);
        Assert.Equal("", err2);
        // An all-zero name is the scale's own seller.
        Assert.Equal(new[] { "10:ANA", "98:Interno Balanza" }, shown.Select(s => s.SellerCode + ":" + s.SellerName.TrimEnd()));
        // A length of "0018" instead of "002A" makes the reader fail, and the error names the
        // record's code.
        var (_, err3) = await new Seller().ConvertF68ToObjectAsync(Sel("00000001", Z(32), "0018") + "E2");
        Assert.Contains("con código 00000001", err3);
    }

    [Fact]
    public async Task KeysAreReadAndPresentedByFunction()
    {
        // Function "00" is presented as Plu and "02" as Seller. The values 00000123 and 00000098
        // are shown as 123 and 98.
        var hex = Key("00000005", "00000123", "00") + Key("00000056", "00000098", "02") + "E2";
        var (raw, err) = await new Key().ConvertF65ToObjectAsync(hex);
        Assert.Equal("", err);
        var (shown, err2) = await new Key().ConvertAsync(raw);
        Assert.Equal("", err2);
        Assert.Equal(new[] { "5:123:Plu", "56:98:Seller" }, shown.Select(k => $"{k.KeyNumber}:{k.KeyValue}:{k.KeyFunctionType}"));
        // Function "07" is not defined. The two keys already presented are still returned.
        raw.Add(new KeyRawDataObject("00000001", "002D", "00000001", "07", Z(68)));
        var (partial, err3) = await new Key().ConvertAsync(raw);
        Assert.Equal(2, partial.Count);
        Assert.Contains("no esta definida", err3);
    }

    [Fact]
    public async Task PlusOfTheFourKindsComeBackAsSent()
    {
        var kinds = new[] { "WeighableWithExpiration", "WeighableWithoutExpiration", "UnweighableWithExpiration", "UnweighableWithoutExpiration" };
        // A 7400 system record in between is skipped.
        var hex = string.Concat(kinds.Select((k, i) => RulesSendParameterTests.Plu(k, number: i + 1, second: i % 2 == 0 ? "fresco" : "").FormattedFullDataLine()))
                  + "00000009" + "0008" + "7400" + "E2";
        var (raw, err) = await new Plu().ConvertF37ToObjectAsync(hex);
        Assert.Equal("", err);
        // The PLU type read back equals the kind name it was built from, in order.
        Assert.Equal(kinds, raw.Select(r => r.PluType.ToString()));
        var (shown, err2) = await new Plu().ConvertAsync(raw);
        Assert.Equal("", err2);
        Assert.Equal(new[] { "1 4500 5 EAN13 200100000000 Weight Queso fresco 7 ", "2 4500 5 EAN8 200200000000 Price Jamon   ",
                             "3 4500 5 UPC13 200300000000 Price LECHE FRESCO 30 6", "4 4500 5 EAN13 200100000000 Price Pan   2" },
            shown.Select(p => $"{p.NumberPlu} {p.Price} {p.CodeGroup} {p.CodeBarFormat} {p.CodeBar} {p.CodeBarFormatValueXX} {p.FirstLine_Description} {p.SecondLine_Description} {p.ExpirationDays} {p.UnitsQuantity}"));
    }

    // One 728-character F81 block with the fields where the reader takes them.
    static string Block(string nro, string item, string deleted, string plu, string qty, string weight, string perKg, string total, string seller, string date)
    {
        // Every field starts at a fixed offset within 728 zeros. Fields not written stay zero.
        var b = Z(728).ToCharArray();
        void Put(int at, string v) => v.CopyTo(0, b, at, v.Length);
        Put(0, nro); Put(4, item); Put(12, deleted); Put(20, plu); Put(36, qty); Put(44, weight); Put(52, perKg); Put(84, total); Put(162, seller); Put(214, date);
        return new string(b);
    }

    [Fact]
    public async Task VouchersAreGroupedByNumberAndPresentedPerModel()
    {
        // Voucher 0001 has item 0001 (flag 40) and item 000A (flag 44). Vouchers 0002 and 0003
        // have one line each.
        var hex = Block("0001", "0001", "40", "00000123", "00000010", "00000250", "00001000", "00000250", "0112", "2306221430")
                + Block("0001", "000A", "44", "00000124", "00000002", "00000000", "00000000", "00000300", "0112", "2306221435")
                + Block("0002", "0001", "40", "00000125", "00000001", "00000000", "00000000", "00000099", "0003", "2406221000")
                + Block("0003", "0001", "40", "00000126", "00000001", "00000000", "00000000", "00000099", "0003", "2406221000") + "E2";
        // The list names voucher numbers to leave out, so 0003 is missing from the result.
        var (raw, err) = await new Voucher().ConvertHexDataF81ToObjectAsync(hex, new List<string> { "0003" });
        Assert.Equal("", err);
        Assert.Equal(new[] { "0001:2", "0002:1" }, raw.Select(v => v.Header.NroVale + ":" + v.Details.Count));
        Assert.True(raw.All(v => v.DataOk));

        // DI_15p reads the amounts as decimal, DI_Cl3000 as hex and only the seller's last two digits.
        var (p1, e1) = await new Voucher().ConvertAsync(raw, EnumScalesModel.DI_15p);
        var (p2, e2) = await new Voucher().ConvertAsync(raw, EnumScalesModel.DI_Cl3000);
        Assert.Equal("", e1 + e2);
        var v1 = p1[0]; var v2 = p2[0];
        // The header shows 14:35, which is the date of item 000A, not the 14:30 of item 0001.
        // "2306221435" reads as 23/06/22 14:35, and seller "0112" as 112.
        Assert.Equal((1, 112, new DateTime(2022, 6, 23, 14, 35, 0)), (v1.Header.NroVale, v1.Header.CodigoVendedor, v1.Header.Fecha));
        Assert.Equal(12, v2.Header.CodigoVendedor);
        // Under DI_15p the item "000A" still comes out as 10. Flag 44 marks the line deleted and
        // flag 40 does not, and the amounts are read in decimal.
        Assert.Equal(new[] { "1 123 False 10 250 1000 250", "10 124 True 2 0 0 300" }, v1.Details.Select(d => $"{d.NroItem} {d.CodigoPLU} {d.Eliminado} {d.Cantidad} {d.Peso} {d.PrecioPorKilo} {d.PrecioVenta}"));
        // Under DI_Cl3000 the same digits are read as hex: 00000010 gives 16, 00000250 gives 592,
        // and 00001000 gives 4096.
        Assert.Equal("1 123 False 16 592 4096 592", $"{v2.Details[0].NroItem} {v2.Details[0].CodigoPLU} {v2.Details[0].Eliminado} {v2.Details[0].Cantidad} {v2.Details[0].Peso} {v2.Details[0].PrecioPorKilo} {v2.Details[0].PrecioVenta}");

        // A voucher that cannot be presented is reported; the others still come back.
        raw[1].Header.FechayHora = "99999999";
        var (p3, e3) = await new Voucher().ConvertAsync(raw, EnumScalesModel.DI_15p);
        Assert.Single(p3);
        Assert.Contains("Error al convertir objeto voucher", e3);

        Assert.Equal("Error modelo no soportado por esta función.", (await new Voucher().ConvertAsync(raw, EnumScalesModel.DI_Default)).errorMessage);
        Assert.Equal("Error, no hay voucher para convertir.", (await new Voucher().ConvertAsync(new List<VoucherRawDataObject>(), EnumScalesModel.DI_15p)).errorMessage);
    }
}
