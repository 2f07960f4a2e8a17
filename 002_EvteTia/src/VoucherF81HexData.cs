/*
 * Holds the text of file 81 as read from a scale.
 */
namespace EvteTia
{
	public class VoucherF81HexData
	{
		public string Data { get; set; }
	}
}
