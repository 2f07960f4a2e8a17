/*
 * Raw seller record decoded from file 68, keeping the code, name and reserved fields as the
 * undecoded text taken from the hex data.
 */
using EvteTia.System1;

namespace EvteTia
{
	public class SellerRawDataObject : IScaleRawData
	{
		public string SellerCode { get; set; }
		public string SellerName { get; set; }
		public string reserved { get; set; }

		public SellerRawDataObject(string sellerCode, string sellerName, string reserved)
		{
			SellerCode = sellerCode;
			SellerName = sellerName;
			this.reserved = reserved;
		}
	}
}
