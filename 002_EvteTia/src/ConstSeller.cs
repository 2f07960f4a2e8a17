/*
 * Holds the length field that each seller record must carry when read or sent.
 */
namespace EvteTia
{
	public class ConstSeller
	{
		public const string Seller_Length = "002A";
	}
}
