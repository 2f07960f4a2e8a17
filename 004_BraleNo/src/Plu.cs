/*
 * Defines the PLU table for both models with one raw class and one layout. Plu80 and Plu60 differ
 * in the model60 flag, their presenter and their output type. A raw object is either parsed from
 * plus.csv text through the layout or built from typed values by the public constructor, which
 * turns numbers and enums into the scale's text codes.
 */
using System;
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One PLU line of the scale's CSV, fields as text: TypeBarcode holds the scale's code
    /// (5 EAN13, 7 EAN8, 2 UPC13) and FlagForWeighted "00" (price) or "01" (weight); also what is
    /// sent.
    /// </summary>
    public class PluCsvRawDataObject : IScaleRawData
    {
        /// <summary>
        /// The seven fields are read and written by position in header order. A line with fewer
        /// than seven fields makes the read lambda throw IndexOutOfRangeException.
        /// </summary>
        internal static readonly CsvLayout<PluCsvRawDataObject> Csv = new CsvLayout<PluCsvRawDataObject>(
            "Plu", "plus.csv", "plus", "NumberPlu,Price,TypeBarcode,CodeBar,FlagForWeighted,CodeGroup,Description",
            f => new PluCsvRawDataObject { NumberPlu = f[0], Price = f[1], TypeBarcode = f[2], CodeBar = f[3], FlagForWeighted = f[4], CodeGroup = f[5], Description = f[6] },
            x => new[] { x.NumberPlu, x.Price, x.TypeBarcode, x.CodeBar, x.FlagForWeighted, x.CodeGroup, x.Description });

        public string NumberPlu { get; set; }
        public string Price { get; set; }
        public string TypeBarcode { get; set; }
        public string CodeBar { get; set; }
        public string FlagForWeighted { get; set; }
        public string CodeGroup { get; set; }
        public string Description { get; set; }

        /// <summary>
        /// Used only by the layout's read lambda, whose object initializer needs a parameterless
        /// constructor.
        /// </summary>
        PluCsvRawDataObject() { }

        /// <summary>
        /// The enums are written as the scale's codes, the reverse of PluUtils.
        /// </summary>
        public PluCsvRawDataObject(int numberPlu, int price, EnumCsvCodeBarFormat typeBarcode, string codeBar,
            EnumCsvCodeBarFormat_ValueXx flagForWeighted, int codeGroup, string description)
        {
            NumberPlu = numberPlu.ToString();
            Price = price.ToString();
            switch (typeBarcode)
            {
                case EnumCsvCodeBarFormat.EAN13: TypeBarcode = "5"; break;
                case EnumCsvCodeBarFormat.EAN8: TypeBarcode = "7"; break;
                case EnumCsvCodeBarFormat.UPC13: TypeBarcode = "2"; break;
                // Any other enum value, including an out-of-range integer cast to the enum,
                // throws, so no object is made with an empty barcode type.
                default: throw new Exception("Error al convertir EnumCodeBarFormat a string");
            }
            CodeBar = codeBar;
            // The "00" format pads to two digits: enum value 1 gives "01" and 0 gives "00".
            FlagForWeighted = ((int)flagForWeighted).ToString("00");
            CodeGroup = codeGroup.ToString();
            Description = description;
        }
    }

    public class Plu80 : CsvScaleTable<PluCsvRawDataObject, PluCsv80PeldarexFormatDataObject>
    {
        public Plu80() : base(PluCsvRawDataObject.Csv, false, new PluCsv80Presenter1()) { }
    }

    public class Plu60 : CsvScaleTable<PluCsvRawDataObject, PluCsv60PeldarexFormatDataObject>
    {
        public Plu60() : base(PluCsvRawDataObject.Csv, true, new PluCsv60Presenter1()) { }
    }
}
