/*
 * Turns a raw seller record into its 60-format object, keeping the parsed code as text and putting
 * in a default name when the name is empty.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class SellerPresenter60 : IPresenter<SellerRawDataObject, SellerCsv60PeldarexFormatDataObject>
    {
        public SellerCsv60PeldarexFormatDataObject Convert(SellerRawDataObject rawData)
        {
            var seller = new SellerCsv60PeldarexFormatDataObject();
            if (!int.TryParse(rawData.SellerCode, out var resultConvertIntCode))
                throw new Exception("Error al convertir código de vendedor "+
                                    $"'{rawData.SellerCode}' a valor numérico.");
            // Storing the parsed number's text normalizes the code, so '007' becomes '7'.
            seller.SellerCode = resultConvertIntCode.ToString();

            // Only an exactly empty name gets the default; whitespace-only names pass through
            // unchanged.
            if (rawData.SellerName != "")
                seller.SellerName = rawData.SellerName;
            else 
                seller.SellerName = "Interno Balanza";

            return seller;
        }
    }
}
