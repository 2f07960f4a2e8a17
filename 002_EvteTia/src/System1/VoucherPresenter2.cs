/*
 * Converts a raw voucher the same way as VoucherPresenter1, except that the seller code comes from
 * the last two characters of the raw field. Quantity, weight and prices are decoded with
 * HexConverter.DecodeNumber instead of being parsed as decimal text.
 */
using ObriTor.Helpers;
using System;
using System.Globalization;
using System.Linq;

namespace EvteTia.System1
{

    public class VoucherPresenter2 : IPresenter<VoucherRawDataObject, VoucherPeldarexFormatDataObject>
    {
        public VoucherPeldarexFormatDataObject Convert(VoucherRawDataObject rawData)
        {
            VoucherPeldarexFormatDataObject dataObject = new VoucherPeldarexFormatDataObject();

            //DATOS DE HEADER : COLOCAR LOS DATOS FINALES ALUEGO DE PROCESARLOS
            if (!int.TryParse(rawData.Header.NroVale, out int numeroVale)) throw new Exception($"Error al convertir número de vale '{rawData.Header.NroVale}' a valor numérico.");
            dataObject.Header.NroVale = numeroVale;
            string cvend = "";
            // Only a four-character seller field is used, and only its last two characters: "0012"
            // gives "12", so 12. Any other length leaves the text empty, and the TryParse below
            // then throws.
            if(rawData.Header.CodigoVendedor.Length == 4)  cvend = rawData.Header.CodigoVendedor.Substring(2, 2);
            if (!int.TryParse(cvend, out int codVend)) throw new Exception($"Error al convertir código vendedor '{rawData.Header.CodigoVendedor}' a valor numérico.");
            dataObject.Header.CodigoVendedor = codVend;

            dataObject.Header.Fecha = DateTime.ParseExact(rawData.Header.FechayHora, "ddMMyyHHmm", CultureInfo.InvariantCulture);

            foreach (var item in rawData.Details)
            {
                // Details reuse the VoucherPresenter1Details type, so both presenters produce the
                // same output shape.
                var newVal = new VoucherPresenter1Details();

                if (!HexConverter.TryDecodeNumber(item.NroItem, out int nroItemNo)) throw new Exception($"Error al convertir numero de item '{item.NroItem}' a valor numérico.");
                newVal.NroItem = nroItemNo;

                if (!int.TryParse(item.CodigoPLU, out int cPlu)) throw new Exception($"Error al convertir codigo PLU '{item.CodigoPLU}' a valor numérico.");
                newVal.CodigoPLU = cPlu;

                newVal.Eliminado = ConstsVoucher.Item_Deleted.Contains(item.Eliminado);

                // These four fields have no checked parse, so how bad input is handled rests on
                // HexConverter.DecodeNumber.
                newVal.Cantidad = HexConverter.DecodeNumber(item.Cantidad);
                newVal.Peso = HexConverter.DecodeNumber(item.Peso);
                newVal.PrecioPorKilo = HexConverter.DecodeNumber(item.PrecioPorKilo);
                newVal.PrecioVenta = HexConverter.DecodeNumber(item.PrecioVenta);

                dataObject.Details.Add(newVal);
            }

            return dataObject;
        }


    }
}
