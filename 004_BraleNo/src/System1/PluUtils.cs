/*
 * Parses text codes from CSV data into the barcode format and value kind enums, and throws a
 * generic exception for any code outside the handled set.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class PluUtils
    {
        public static EnumCsvCodeBarFormat GetEnumCodeBarFormat(string enumName)
        {
            EnumCsvCodeBarFormat result;

            // int.Parse throws on text that is not a number, before the custom error below can be
            // reached.
            var codeBarFormatValue = int.Parse(enumName);

            // Input codes are not the enum values: 5 yields EAN13 (8), 7 yields EAN8 (10) and 2
            // yields UPC13 (5).
            if (codeBarFormatValue == 5)
                result = EnumCsvCodeBarFormat.EAN13;
            else if (codeBarFormatValue == 7)
                result = EnumCsvCodeBarFormat.EAN8;
            else if (codeBarFormatValue == 2)
                result = EnumCsvCodeBarFormat.UPC13;
            else
                throw new Exception("Error al convertir string a EnumCodeBarFormat");

            return result;
        }

        internal static EnumCsvCodeBarFormat_ValueXx GetEnumCodeBarFormatValueXX(string codeBarFormatValueXX)
        {
            EnumCsvCodeBarFormat_ValueXx result;

            // Only the exact strings "00" and "01" match, so "0" or "1" throws; ignoring case
            // changes nothing for digits.
            if (codeBarFormatValueXX.Equals("00", StringComparison.InvariantCultureIgnoreCase))
                result = EnumCsvCodeBarFormat_ValueXx.Price;
            else if (codeBarFormatValueXX.Equals("01", StringComparison.InvariantCultureIgnoreCase))
                result = EnumCsvCodeBarFormat_ValueXx.Weight;
            else
                throw new Exception("Error al convertir string a EnumCodeBarFormat_ValueXx");

            return result;
        }
    }
}
