/*
 * Checks HexConverter's encoding and decoding rules, Model.DecodeF79's reading of fields from a
 * fixed-layout string, and the TWS.exe arguments that PelriRia.Voucher.ClearBuffer produces. For
 * the last, a shell script named TWS.exe records its arguments. The test puts it in a temp folder,
 * makes that folder the current directory and the head of PATH, and copies it beside the test
 * assembly if no TWS.exe is there. Everything is undone in a finally block.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using EvteTia;
using ObriTor.Helpers;
using Xunit;

// HexConverter, the F79 model decoder, and the TWS.exe arguments PelriRia passes to delete vouchers.
public class RulesHelperTests
{
    [Fact]
    public void HexConverterEncodesAndDecodesAsciiAndNumbers()
    {
        Assert.Equal("414243", HexConverter.EncodeAsciiToHexStringLine("ABC"));
        // Decode trims surrounding whitespace, so an input of only spaces decodes to "".
        Assert.Equal("ABC", HexConverter.Decode(" 414243 "));
        Assert.Equal("", HexConverter.Decode("  "));
        // Odd-length input ("414") is rejected as corrupt, and a non-hex digit ("4G") is rejected
        // as undecodable.
        Assert.Contains("corruptos", Assert.Throws<Exception>(() => HexConverter.Decode("414")).Message);
        Assert.Contains("No se pudo decodificar cadena", Assert.Throws<Exception>(() => HexConverter.Decode("4G")).Message);
        Assert.Equal(255, HexConverter.DecodeNumber("ff"));
        // Eight F digits read as a 32-bit signed value, giving -1. Nine digits ("1FFFFFFFF") are
        // rejected instead of wrapping.
        Assert.Equal(-1, HexConverter.DecodeNumber("FFFFFFFF"));
        Assert.Contains("numero hexadecimal", Assert.Throws<Exception>(() => HexConverter.DecodeNumber("1FFFFFFFF")).Message);
        Assert.True(HexConverter.TryDecodeNumber("002A", out var n) && n == 42);
        Assert.False(HexConverter.TryDecodeNumber("ZZ", out n));
        Assert.Equal(300, HexConverter.DecodeNumber2("12C"));
        Assert.Equal("0018", HexConverter.IntGetHex(24, 4));
        // The width is a minimum only: 300 needs three digits, so a width of 2 still yields "12C".
        Assert.Equal("12C", HexConverter.IntGetHex(300, 2));
        Assert.Equal("0A", HexConverter.EncodeByte(10));
        Assert.Equal(new byte[] { 0x41, 0xFF }, HexConverter.StringToByteArray("41FF"));
    }

    [Fact]
    public void DecodeF79ReadsHostDateTimeAndModelSerial()
    {
        var f79 = new string('0', 148).ToCharArray();
        void Put(int at, string v) => v.CopyTo(0, f79, at, v.Length);
        // Fields go at fixed offsets in 148 zero characters: host at 6, date at 76, two time parts
        // at 82 and 86, serial at 140.
        Put(6, "0A"); Put(76, "230622"); Put(82, "1234"); Put(86, "1430"); Put(140, "31393534");
        var d = Model.DecodeF79(new string(f79), out var err);
        Assert.Equal("", err);
        // The host "0A" is reported in decimal as "10".
        Assert.Equal("10", d["HostNumberOfScale"]);
        Assert.Equal("23-06-22", d["DateScale (dd-MM-yy)"]);
        // The time is put together from offset 86 ("1430") followed by offset 82 ("1234").
        Assert.Equal("14:301234", d["TimeScale HH:mm:ssss"]);
        Assert.Equal("31393534", d["ModelSerial"]);
        // A string of only 100 characters is too short for the layout and yields an error.
        Model.DecodeF79(new string(f79, 0, 100), out err);
        Assert.StartsWith("Error.", err);
    }
}

/// <summary>
/// Tests in this collection change the process-wide PATH and current directory, so they must not
/// run alongside other tests.
/// </summary>
[CollectionDefinition("RulesTws", DisableParallelization = true)]
public class RulesTwsCollection { }

// Mono runs "TWS.exe" from the current folder first, then PATH: a recorder there shows the arguments.
[Collection("RulesTws")]
public class RulesTwsTests
{
    [Fact]
    public async Task ClearBufferPassesTheTwsArgumentsForAllOrOneVoucher()
    {
        var ip = IPAddress.Parse("127.0.0.231");
        var spyDir = Path.Combine(Path.GetTempPath(), "rules-tws-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(spyDir);
        var spy = Path.Combine(spyDir, "TWS.exe");
        // The script appends all its arguments as one line to args, and writes "TWS:0" to a file
        // named result in the current folder, which is spyDir.
        File.WriteAllText(spy, "#!/bin/sh\necho \"$*\" >> \"" + spyDir + "/args\"\necho TWS:0 > result\n");
        System.Diagnostics.Process.Start("/bin/chmod", "+x " + spy).WaitForExit();
        var beside = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TWS.exe");
        // Only a copy this test made is deleted afterwards, so an existing TWS.exe beside the
        // assembly is left alone.
        var placed = !File.Exists(beside);
        if (placed) File.Copy(spy, beside);
        var (oldPath, oldDir) = (Environment.GetEnvironmentVariable("PATH"), Environment.CurrentDirectory);
        try
        {
            Environment.SetEnvironmentVariable("PATH", spyDir + Path.PathSeparator + oldPath);
            Environment.CurrentDirectory = spyDir;
            var v = new PelriRia.Voucher();
            Assert.Equal((true, ""), await v.ClearBuffer(ip));
            Assert.Equal((true, ""), await v.ClearBuffer(ip, 12, 3));
            Assert.Equal(new[] { "DELF 52 127.0.0.231 2231", "DELF 51 127.0.0.231 2231", "DELR 51 00120003 127.0.0.231 2231", "DELR 52 00000012 127.0.0.231 2231" },
                File.ReadAllLines(Path.Combine(spyDir, "args")));
            Assert.Contains("número de linea", (await v.ClearBuffer(ip, 12, 0)).Item2);
            Assert.Contains("igual o mayor a cero", (await v.ClearBuffer(ip, -1)).Item2);
            // The two rejected calls added no lines, so argument checks run before TWS.exe is
            // started.
            Assert.Equal(4, File.ReadAllLines(Path.Combine(spyDir, "args")).Length);
        }
        finally
        {
            Environment.SetEnvironmentVariable("PATH", oldPath);
            Environment.CurrentDirectory = oldDir;
            if (placed) File.Delete(beside);
            Directory.Delete(spyDir, true);
        }
    }
}
