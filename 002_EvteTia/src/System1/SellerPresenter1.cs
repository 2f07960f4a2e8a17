/*
 * Converts a raw seller into an int code and a decoded name; a non-numeric code throws.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia.System1
{

    public class SellerPresenter1 : IPresenter<SellerRawDataObject, SellerPeldarexFormatDataObject>
    {
        public SellerPeldarexFormatDataObject Convert(SellerRawDataObject rawData)
        {
            SellerPeldarexFormatDataObject dataObject = new SellerPeldarexFormatDataObject();

            //Costuomizacion de valores
            if (!int.TryParse(rawData.SellerCode, out int codInt)) throw new Exception($"Error al convertir código de vendedor '{rawData.SellerCode}' a valor numérico.");
            dataObject.SellerCode = codInt;

            // A name field equal to the shown run of zero characters is not decoded; it gets the
            // fixed label for the scale's internal seller instead.
            if (rawData.SellerName != "00000000000000000000000000000000") dataObject.SellerName = HexConverter.Decode(rawData.SellerName);
            else dataObject.SellerName = "Interno Balanza";

            return dataObject;

        }
    }
}
