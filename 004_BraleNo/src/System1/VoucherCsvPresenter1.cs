/*
 * Turns one raw voucher, a header line with its detail lines, into the typed voucher, parsing the
 * header fields first and then each detail line. Any field that fails throws out of Convert.
 * VoucherCsv.ConvertAsync catches that and drops the whole voucher.
 */
using System;
using System.Globalization;
using System.Linq;
using BraleNo;

namespace BraleNo.System1
{
    public class VoucherCsvPresenter1 : IPresenter<VoucherCsvRawDataObject, VoucherPeldarexFormatDataObject>
    {
        /// <summary>
        /// Throws when a number, the date (yyyy-MM-dd HH:mm:ss) or the total quantity does not
        /// parse.
        /// </summary>
        public VoucherPeldarexFormatDataObject Convert(VoucherCsvRawDataObject rawData)
        {
            // The local helper captures rawData so that every message names the voucher number. It
            // parses with the current culture, unlike the date and total below.
            int Number(string value, string name)
            {
                if (!int.TryParse(value, out var number))
                    throw new Exception($"Error, no es posible convertir {name} '{value}' del vale {rawData.Header.VoucherNumber} en valor numérico.");
                return number;
            }

            var voucher = new VoucherPeldarexFormatDataObject();
            voucher.Header.NroVale = Number(rawData.Header.VoucherNumber, "el número");
            voucher.Header.Nodo = Number(rawData.Header.Node, "el nodo");
            voucher.Header.Offline = Number(rawData.Header.Offline, "el indicador offline");
            voucher.Header.CodigoVendedor = Number(rawData.Header.SellerCode, "el código de vendedor");
            // The pattern is exact: month, day and hour need two digits, and a value with a T
            // separator or a time zone fails.
            if (!DateTime.TryParseExact(rawData.Header.Date, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, out var fecha))
                throw new Exception($"Error, no es posible convertir la fecha '{rawData.Header.Date}' del vale {rawData.Header.VoucherNumber}.");
            voucher.Header.Fecha = fecha;
            // Invariant culture with NumberStyles.Number reads "1,250.5" as 1250.5 on any machine.
            // A comma is always a group separator here, so "12,5" reads as 125.
            if (!decimal.TryParse(rawData.Header.TotalQuantity, NumberStyles.Number, CultureInfo.InvariantCulture, out var cantidadTotal))
                throw new Exception($"Error, no es posible convertir la cantidad total '{rawData.Header.TotalQuantity}' del vale {rawData.Header.VoucherNumber} en valor numérico.");
            voucher.Header.CantidadTotal = cantidadTotal;

            // ToList forces every line here, so a bad detail field throws inside Convert. Details
            // keep the order of rawData.Details, which must not be null.
            voucher.Details = rawData.Details.Select(x => new VoucherCsvDetail
            {
                NroItem = Number(x.Line, "la línea"),
                CodigoPLU = Number(x.PluCode, "el código PLU"),
                Eliminado = Number(x.Deleted, "el indicador eliminado") != 0,
                Cantidad = Number(x.Quantity, "la cantidad"),
                Peso = Number(x.Weight, "el peso"),
                PrecioPorKilo = Number(x.UnitPrice, "el precio por kilo"),
                PrecioVenta = Number(x.Price, "el precio de venta")
            }).ToList();

            return voucher;
        }
    }
}
