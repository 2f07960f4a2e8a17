/*
 * Holds one voucher as raw text, with its header, its line items and the message from building it.
 */
using System.Collections.Generic;
using EvteTia.System1;

namespace EvteTia
{
    //VALOR RAW
    public class VoucherRawDataObject : IScaleRawData
    {
        public VoucherRawHeader Header { get; set; }
        public List<VoucherRawDetails> Details { get; set; }
        /// <summary>
        /// True only when the constructor message is blank, a header exists and at least one line
        /// item is present; the Error property does not affect it.
        /// </summary>
        public bool DataOk => msgError.Trim().Length == 0 && Header != null && Details != null && Details.Count > 0;
        public string Error { get; set; }
    private string msgError;

        public VoucherRawDataObject(VoucherRawHeader header, List<VoucherRawDetails> details, string msgError)
        {
            Header = header;
            Details = details;
            this.msgError = msgError;
        }
    }
}
