/*
 * Turns a raw voucher into its final form by parsing the header fields and each line item,
 * throwing on the first field that does not convert. The header number, the seller code and the
 * item amounts are read as decimal digits, while the item number is decoded through HexConverter.
 */
using ObriTor.Helpers;
using System;
using System.Globalization;
using System.Linq;

//VALOR FINAL DECODIFICADO
namespace EvteTia.System1
{

    public class VoucherPresenter1 : IPresenter<VoucherRawDataObject, VoucherPeldarexFormatDataObject>
    {
        public VoucherPeldarexFormatDataObject Convert(VoucherRawDataObject rawData)
        {
            VoucherPeldarexFormatDataObject dataObject = new VoucherPeldarexFormatDataObject();

            //DATOS DE HEADER : COLOCAR LOS DATOS FINALES ALUEGO DE PROCESARLOS
            if (!int.TryParse(rawData.Header.NroVale, out int numeroVale)) throw new Exception($"Error al convertir número de vale '{rawData.Header.NroVale}' a valor numérico.");
            dataObject.Header.NroVale = numeroVale;

            if (!int.TryParse(rawData.Header.CodigoVendedor, out int codVend)) throw new Exception($"Error al convertir código vendedor '{rawData.Header.CodigoVendedor}' a valor numérico.");
            dataObject.Header.CodigoVendedor = codVend;

            // The date text must be exactly ten characters in the order day, month, two-digit
            // year, hour, minute; anything else makes ParseExact throw FormatException.
            dataObject.Header.Fecha = DateTime.ParseExact(rawData.Header.FechayHora, "ddMMyyHHmm", CultureInfo.InvariantCulture);

            foreach (var item in rawData.Details)
            {
                var newVal = new VoucherPresenter1Details();

                if (!HexConverter.TryDecodeNumber(item.NroItem, out int nroItemNo)) throw new Exception($"Error al convertir numero de item '{item.NroItem}' a valor numérico.");
                newVal.NroItem = nroItemNo;

                if (!int.TryParse(item.CodigoPLU, out int cPlu)) throw new Exception($"Error al convertir codigo PLU '{item.CodigoPLU}' a valor numérico.");
                newVal.CodigoPLU = cPlu;

                // The item is flagged as deleted when ConstsVoucher.Item_Deleted contains its raw
                // flag; an unmatched flag gives false rather than an error.
                newVal.Eliminado = ConstsVoucher.Item_Deleted.Contains(item.Eliminado);

                // Quantity, weight and both prices are parsed here as plain decimal text, unlike
                // VoucherPresenter2, which decodes the same fields with HexConverter.DecodeNumber.
                if (!int.TryParse(item.Cantidad, out int cant)) throw new Exception($"Error al convertir cantidad '{item.Cantidad}' a valor numérico.");
                newVal.Cantidad = cant;

                if (!int.TryParse(item.Peso, out int peso)) throw new Exception($"Error al convertir peso '{item.Peso}' a valor numérico.");
                newVal.Peso = peso;

                if (!int.TryParse(item.PrecioPorKilo, out int precioPorKilo)) throw new Exception($"Error al convertir precio por kilo '{item.PrecioPorKilo}' a valor numérico.");
                newVal.PrecioPorKilo = precioPorKilo;

                if (!int.TryParse(item.PrecioVenta, out int precioTotal)) throw new Exception($"Error al convertir precio venta '{item.PrecioVenta}' a valor numérico.");
                newVal.PrecioVenta = precioTotal;

                dataObject.Details.Add(newVal);
            }

            return dataObject;
        }


    }
}
