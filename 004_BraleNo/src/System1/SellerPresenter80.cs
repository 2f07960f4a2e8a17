/*
 * Turns a raw seller record into its 80-format object, parsing the code to an int and using a
 * default name when the name is empty.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class SellerPresenter80 : IPresenter<SellerRawDataObject, SellerCsv80PeldarexFormatDataObject>
    {
        public SellerCsv80PeldarexFormatDataObject Convert(SellerRawDataObject rawData)
        {
            var seller = new SellerCsv80PeldarexFormatDataObject();
            if (!int.TryParse(rawData.SellerCode, out var resultConvertIntCode))
                throw new Exception("Error al convertir código de vendedor "+
                                    $"'{rawData.SellerCode}' a valor numérico.");
            // The code is stored as an int here, while the 60 presenter stores the parsed number's
            // text.
            seller.SellerCode = resultConvertIntCode;

            // Only an exactly empty string is replaced; a name of spaces is kept as given.
            if (rawData.SellerName != "")
                seller.SellerName = rawData.SellerName;
            else 
                seller.SellerName = "Interno Balanza";

            return seller;
        }
    }
}
