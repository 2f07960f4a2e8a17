/*
 * Holds two sets of voucher item codes, named as not-deleted and deleted.
 */
namespace EvteTia
{
	public class ConstsVoucher
	{
		public static string[] Item_NotDeleted = new string[] { "40", "41" };
		public static string[] Item_Deleted = new string[] { "44", "45" };
	}
}
