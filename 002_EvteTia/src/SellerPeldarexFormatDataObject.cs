/*
 * Seller record in presented form, with a numeric code and a name.
 */
using EvteTia.System1;

namespace EvteTia
{
	public class SellerPeldarexFormatDataObject : IPresenterData
	{
		public int SellerCode { get; set; }
		public string SellerName { get; set; }
	}
}
