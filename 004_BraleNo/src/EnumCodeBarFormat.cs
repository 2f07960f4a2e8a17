/// <summary>
/// Barcode format codes and the price-or-weight value kinds that PluUtils parses text into.
/// </summary>
public enum EnumCsvCodeBarFormat
{
    EAN13 = 8, EAN8 = 10, UPC13 = 5
}

public enum EnumCsvCodeBarFormat_ValueXx
{
    Price = 0, Weight = 1
}
