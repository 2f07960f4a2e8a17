/*
 * Exposes clearing of the scale's 92 and 82 buffers, each awaiting a static helper with the same
 * IP and timeout (default 10000 ms) and returning success plus error text.
 */
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
	public class Buffer
	{
		public async Task<(bool success, string errorMessage)> ClearF92Async(IPAddress iPAddress, int timeout = 10000) => await BufferClearF92.ClearAsync(iPAddress, timeout);
		public async Task<(bool success, string errorMessage)> ClearF82Async(IPAddress iPAddress, int timeout = 10000) => await BufferClearF82.ClearAsync(iPAddress, timeout);
	}
}
