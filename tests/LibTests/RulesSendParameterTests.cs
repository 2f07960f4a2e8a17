/*
 * Checks how the department, group, seller, key and PLU send parameters build their hex records,
 * and which inputs each one refuses. Expected records are assembled from literal fields, from H
 * (each character as two hex digits) and from Z (zero fill), and then compared with
 * FormattedFullDataLine. Out-of-range department, group, seller and key values must throw, while a
 * PLU instead reports DataOk false with an ErrorMsg. The Plu helper fixes every argument but the
 * ones a test varies.
 */
using System;
using System.Linq;
using EvteTia;
using EvteTia.System1;
using Xunit;

// The records EvteTia writes into the F32/F35/F68/F65/F37 files, and the ranges each one accepts.
public class RulesSendParameterTests
{
    /// <summary>
    /// Each character becomes its char code in uppercase hex, at least two digits, so "Pan" gives
    /// "50616E".
    /// </summary>
    internal static string H(string s) => string.Concat(s.Select(c => ((int)c).ToString("X2")));
    static string Z(int n) => new string('0', n);

    [Fact]
    public void DepartmentGroupSellerKeyRecordsHaveTheFileLayout()
    {
        // Department: code8 + "0018" + 18 chars (cut to 18, then trimmed, upper-cased and padded).
        Assert.Equal("00000012" + "0018" + H("CARNES".PadRight(18)), new DepartmentSendDataParameter(12, "  carnes").FormattedFullDataLine);
        // 21 input characters are cut to the first 18 before upper-casing.
        Assert.Equal("00000001" + "0018" + H("ABCDEFGHIJKLMNOPQR"), new DepartmentSendDataParameter(1, "abcdefghijklmnopqrstu").FormattedFullDataLine);
        // A null description becomes DESCONOCIDO; 96 is also the highest department code the range
        // test accepts.
        Assert.Equal("00000096" + "0018" + H("DESCONOCIDO".PadRight(18)), new DepartmentSendDataParameter(96, null).FormattedFullDataLine);
        // Group: code8 + "0018" + department2 + 17 chars.
        Assert.Equal("00000007" + "0018" + "03" + H("FRUTAS".PadRight(17)), new GroupSendDataParameter(7, 3, "frutas").FormattedFullDataLine);
        Assert.Equal("00000099" + "0018" + "96" + H("DESCONOCIDO".PadRight(17)), new GroupSendDataParameter(99, 96, null).FormattedFullDataLine);
        // Seller: code8 + "002A" + 16 chars + 40 zeros = 84 characters.
        var seller = new SellerSendDataParameter(10, "ana").FormattedFullDataLine;
        // 8 + 4 + 16 characters × 2 hex digits + 40 gives the 84 checked on the next line.
        Assert.Equal("00000010" + "002A" + H("ANA".PadRight(16)) + Z(40), seller);
        Assert.Equal(84, seller.Length);
        // An empty name is replaced like a null one.
        Assert.Equal("00000098" + "002A" + H("DESCONOCIDO".PadRight(16)) + Z(40), new SellerSendDataParameter(98, "").FormattedFullDataLine);
        // 17 letters are cut to 16.
        Assert.Equal("00000001" + "002A" + H("ABCDEFGHIJKLMNOP") + Z(40), new SellerSendDataParameter(1, "abcdefghijklmnopq").FormattedFullDataLine);
        // Key: number8 + "002D" + value8 + function ("00" PLU, "02" seller) + 68 zeros = 90 characters.
        Assert.Equal("00000005" + "002D" + "00000123" + "00" + Z(68), new KeySendDataParameter(5, 123, EnumKeyFunctionType.Plu).FormattedFullDataLine);
        // 56 is the top key number and 98 the top seller value, both accepted.
        Assert.Equal("00000056" + "002D" + "00000098" + "02" + Z(68), new KeySendDataParameter(56, 98, EnumKeyFunctionType.Seller).FormattedFullDataLine);
    }

    /// <summary>
    /// Bounds covered: departments 1-96, groups 1-99, a group's department 1-96, sellers 1-98, keys
    /// 1-56, key PLU values 1-99999 and key seller values 1-98. Function type 7 is refused.
    /// </summary>
    [Theory]
    [InlineData("dep", 0, false)] [InlineData("dep", 1, true)] [InlineData("dep", 96, true)] [InlineData("dep", 97, false)]
    [InlineData("grp", 0, false)] [InlineData("grp", 1, true)] [InlineData("grp", 99, true)] [InlineData("grp", 100, false)]
    [InlineData("grpDep", 0, false)] [InlineData("grpDep", 96, true)] [InlineData("grpDep", 97, false)]
    [InlineData("sel", 0, false)] [InlineData("sel", 1, true)] [InlineData("sel", 98, true)] [InlineData("sel", 99, false)]
    [InlineData("key", 0, false)] [InlineData("key", 1, true)] [InlineData("key", 56, true)] [InlineData("key", 57, false)]
    [InlineData("keyPlu", 0, false)] [InlineData("keyPlu", 99999, true)] [InlineData("keyPlu", 100000, false)]
    [InlineData("keySel", 0, false)] [InlineData("keySel", 98, true)] [InlineData("keySel", 99, false)]
    [InlineData("keyFn", 1, false)]
    public void SendParametersAcceptOnlyTheirRange(string kind, int n, bool accepted)
    {
        // Construction is wrapped in a delegate so Assert.Throws can catch constructor failures.
        // Assert.Throws<Exception> passes only for exactly System.Exception, not a subclass.
        Func<object> make = () =>
        {
            switch (kind)
            {
                case "dep": return new DepartmentSendDataParameter(n, "x");
                case "grp": return new GroupSendDataParameter(n, 1, "x");
                case "grpDep": return new GroupSendDataParameter(1, n, "x");
                case "sel": return new SellerSendDataParameter(n, "x");
                case "key": return new KeySendDataParameter(n, 1, EnumKeyFunctionType.Plu);
                case "keyPlu": return new KeySendDataParameter(1, n, EnumKeyFunctionType.Plu);
                case "keySel": return new KeySendDataParameter(1, n, EnumKeyFunctionType.Seller);
                // The "keyFn" row lands here, casting 7 into the enum.
                default: return new KeySendDataParameter(1, n, (EnumKeyFunctionType)7);
            }
        };
        if (accepted) Assert.NotNull(make());
        else Assert.Throws<Exception>(make);
    }

    /// <summary>
    /// Defaults are number 123, price 4500, group 5 and no second line. Each kind has its own fixed
    /// barcode format, prefix, value type and description.
    /// </summary>
    internal static IPluSendDataParameter Plu(string kind, int number = 123, int price = 4500, int group = 5, string second = "")
    {
        switch (kind)
        {
            case "WeighableWithExpiration": return new PluSendDataParameter_WeighableWithExpiration(number, price, EnumCodeBarFormat.EAN13, "2001", EnumCodeBarFormat_ValueXx.Weight, group, 7, "Queso", second);
            case "WeighableWithoutExpiration": return new PluSendDataParameter_WeighableWithoutExpiration(number, price, EnumCodeBarFormat.EAN8, "2002", EnumCodeBarFormat_ValueXx.Price, group, "Jamon", second);
            case "UnweighableWithExpiration": return new PluSendDataParameter_UnweighableWithExpiration(number, price, EnumCodeBarFormat.UPC13, "2003", EnumCodeBarFormat_ValueXx.Price, group, 30, 6, "Leche", second);
            // The 2 here is what appears as "0002" in the units field of the record expected
            // below.
            default: return new PluSendDataParameter_UnweighableWithoutExpiration(number, price, EnumCodeBarFormat.EAN13, "2001", EnumCodeBarFormat_ValueXx.Price, group, 2, "Pan", second);
        }
    }

    [Fact]
    public void PluRecordsCarryTheirTypeAndByteLength()
    {
        // number8 length4 status 9101/9D2100 price8 "11" format barcode12 valueXX group4 units4 "00" then the description block.
        Assert.Equal("00000123" + "0024" + "9101" + "9D2100" + "00004500" + "11" + "08" + "200100000000" + "00" + "0005" + "0002" + "00"
                     + "06" + "03" + H("Pan") + "0C" + "00", Plu("UnweighableWithoutExpiration").FormattedFullDataLine());

        // Each kind with its two status fields, expected at characters 12-21 right after number8
        // and length4.
        var kinds = new[] { ("WeighableWithExpiration", "9401", "7D2009"), ("WeighableWithoutExpiration", "9001", "1D2000"),
                            ("UnweighableWithExpiration", "9501", "9D2101"), ("UnweighableWithoutExpiration", "9101", "9D2100") };
        foreach (var (kind, s1, s2) in kinds)
        {
            var p = Plu(kind, second: "fresco");
            var line = p.FormattedFullDataLine();
            Assert.True(p.DataOk, p.ErrorMsg);
            Assert.Equal(kind, p.PluType.ToString());
            Assert.Equal(s1 + s2, line.Substring(12, 10));
            // The length field counts bytes, so the record has twice as many hex characters.
            Assert.Equal(line.Length, Convert.ToInt32(line.Substring(8, 4), 16) * 2);
            // The optional second line: start mark 0D, font 06, length, text; then 0C 00.
            var tail = kind == "UnweighableWithExpiration" ? "FRESCO" : "fresco";
            Assert.EndsWith("0D" + "06" + "06" + H(tail) + "0C00", line);
        }
    }

    [Theory]
    [InlineData("WeighableWithExpiration")] [InlineData("WeighableWithoutExpiration")]
    [InlineData("UnweighableWithExpiration")] [InlineData("UnweighableWithoutExpiration")]
    public void PluKindsRefuseNumberAndPriceOutOfRange(string kind)
    {
        Assert.True(Plu(kind, number: 1).DataOk);
        Assert.True(Plu(kind, number: 99999).DataOk);
        // Bad numbers or a zero price do not throw here. The PLU is still built, with DataOk
        // false.
        foreach (var bad in new[] { Plu(kind, number: 0), Plu(kind, number: 100000), Plu(kind, price: 0) })
        {
            Assert.False(bad.DataOk);
            Assert.Contains("Error de codificación PLU", bad.ErrorMsg);
        }
        // Only the weighable PLU without expiration checks the group (0-996).
        Assert.Equal(kind != "WeighableWithoutExpiration", Plu(kind, group: 997).DataOk);
    }
}
