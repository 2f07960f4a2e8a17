/*
 * Public entry that forwards to VoucherBufferClear.Clear, passing its own 10000 ms default timeout
 * instead of 5000.
 */
using System.Net;
using System.Threading.Tasks;

namespace PelriRia
{
    public class Voucher
    {
        public async Task<(bool, string)> ClearBuffer(IPAddress iPAddress, int voucherNumber = 0, int voucherLine = 0, int timeout = 10000) 
            => await VoucherBufferClear.Clear(ip: iPAddress, voucherNumber: voucherNumber, voucherLine: voucherLine, timeout: timeout);
    }
}
