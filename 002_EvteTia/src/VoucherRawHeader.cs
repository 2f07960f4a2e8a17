/*
 * Holds the voucher header as raw text: a four-character number and seller code, and a
 * ten-character date and time.
 */
using System;

namespace EvteTia
{
    [Serializable]
    public class VoucherRawHeader
    {
        public string NroVale { get; set; }
        public string CodigoVendedor { get; set; }
        public string FechayHora { get; set; }
    }
}
