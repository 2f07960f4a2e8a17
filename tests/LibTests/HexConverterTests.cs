using ObriTor.Helpers;
using Xunit;

public class HexConverterTests
{
    [Fact]
    public void EncodesAndDecodesHexText()
    {
        Assert.Equal("414243", HexConverter.EncodeAsciiToHexStringLine("ABC"));
        Assert.Equal("ABC", HexConverter.Decode("414243"));
        Assert.Equal(255, HexConverter.DecodeNumber("FF"));
    }
}
