/*
 * Holds one voucher line item as raw hex text cut from a block: the item number is four
 * characters, the deleted flag two and every other field eight.
 */
using System;

namespace EvteTia
{
    [Serializable]
    public class VoucherRawDetails
    {
        public string NroItem { get; set; }
        public string CodigoPLU { get; set; }
        public string Eliminado { get; set; }
        public string Cantidad { get; set; }
        public string Peso { get; set; }
        public string PrecioPorKilo { get; set; }
        public string PrecioVenta { get; set; }
    }
}
