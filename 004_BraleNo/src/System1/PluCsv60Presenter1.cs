/*
 * Turns one raw PLU line into the model 60 output object. The number, price and group must be
 * integers. The barcode type and weighing flag are mapped back from the scale's text codes to
 * enums through PluUtils.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class PluCsv60Presenter1 : IPresenter<PluCsvRawDataObject, PluCsv60PeldarexFormatDataObject>
    {
        /// <summary>
        /// Throws when the number, price or group is not an integer or a barcode code is unknown;
        /// TypeBarcode and FlagforWeigthed hold the enums' values.
        /// </summary>
        public PluCsv60PeldarexFormatDataObject Convert(PluCsvRawDataObject rawData)
        {
            var plu = new PluCsv60PeldarexFormatDataObject();
            // Fields are checked in the order number, price, group, and the first that fails is
            // thrown. The later messages quote the raw PLU text, so they name the line even when
            // it is odd.
            if (!int.TryParse(rawData.NumberPlu, out var numberPlu))
                throw new Exception($"Error, no es posible convertir el número de PLU '{rawData.NumberPlu}' en valor numérico.");
            plu.NumberPlu = numberPlu;

            // Only whole numbers pass, so a price written as 12.50 throws.
            if (!int.TryParse(rawData.Price, out var price))
                throw new Exception($"Error, no es posible convertir el precio del PLU {rawData.NumberPlu} '{rawData.Price}' en valor numérico.");
            plu.Price = price;

            if (!int.TryParse(rawData.CodeGroup, out var codeGroup))
                throw new Exception($"Error, no es posible convertir el grupo del PLU {rawData.NumberPlu} '{rawData.CodeGroup}' en valor numérico.");
            plu.CodeGroup = codeGroup;

            // The stored int is the enum's own value, not the scale code. "5" maps to EAN13 in
            // PluCsvRawDataObject's constructor, and the cast here gives EAN13's value, which need
            // not be 5.
            plu.TypeBarcode = (int)PluUtils.GetEnumCodeBarFormat(rawData.TypeBarcode);
            plu.FlagforWeigthed = (int)PluUtils.GetEnumCodeBarFormatValueXX(rawData.FlagForWeighted);
            plu.CodeBar = rawData.CodeBar;
            plu.Description = rawData.Description;

            return plu;
        }
    }
}
