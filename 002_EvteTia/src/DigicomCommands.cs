using System.IO;
using System.Net;

namespace EvteTia
{
	/// <summary>
	/// Builds the CMD.EXE argument strings for the transfer tool: "/C" runs one command and exits,
	/// followed by the operation, file number and scale IP; and reads the result file the tool writes.
	/// </summary>
	internal static class DigicomCommands
	{

		#region FM Model Commnads

		/// <summary>
		/// Reads file 79, which the region name ties to the scale model.
		/// </summary>
		internal static string ModelGetF79Command(IPAddress iPAddress) => $@"/C Famadigi.fm RD 79 {iPAddress}";

		#endregion

		#region FM Buffer Commnads

		/// <summary>
		/// RD_DEL is used for the buffer files 92 and 82, while the other clears use DELFI.
		/// </summary>
		internal static string BufferClearF92Command(IPAddress ip) => $@"/C Famadigi.fm RD_DEL 92 {ip}";
		internal static string BufferClearF82Command(IPAddress ip) => $@"/C Famadigi.fm RD_DEL 82 {ip}";

		#endregion

		#region FM Vouchers Commands

		internal static string VouchersClearF81Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 81 {ip}";
		internal static string VoucherGetF81Command(IPAddress ip) => $@"/C Famadigi.fm RD 81 {ip}";

		#endregion

		#region FM Departments Commnads

		internal static string DepartmentsClearF32Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 32 {ip}";
		internal static string DepartmentsGetF32Command(IPAddress ip) => $@"/C Famadigi.fm RD 32 {ip}";
		internal static string DepartmentsSendF32Command(IPAddress ip) => $@"/C Famadigi.fm WR 32 {ip}";

		#endregion

		#region FM Group Commands

		internal static string GroupClearF35Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 35 {ip}";
		internal static string GroupGetF35Command(IPAddress ip) => $@"/C Famadigi.fm RD 35 {ip}";
		internal static string GroupSendF35Command(IPAddress ip) => $@"/C Famadigi.fm WR 35 {ip}";

		#endregion

		#region FM PLU Commands

		/// <summary>
		/// For every file number the same pattern holds: DELFI clears, RD reads and WR writes the
		/// SM{ip}F{n}.DAT file in the working folder.
		/// </summary>
		internal static string PluClearF37Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 37 {ip}";
		internal static string PluGetF37Command(IPAddress ip) => $@"/C Famadigi.fm RD 37 {ip}";
		internal static string PluSendF37Command(IPAddress ip) => $@"/C Famadigi.fm WR 37 {ip}";

		#endregion

		#region FM Seller Commands

		internal static string SellerClearF68Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 68 {ip}";
		internal static string SellerGetF68Command(IPAddress ip) => $@"/C Famadigi.fm RD 68 {ip}";
		internal static string SellerSendF68Command(IPAddress ip) => $@"/C Famadigi.fm WR 68 {ip}";

		#endregion

		#region FM Key

		internal static string KeyClearF65Command(IPAddress ip) => $@"/C Famadigi.fm DELFI 65 {ip}";
		internal static string KeyGetF65Command(IPAddress ip) => $@"/C Famadigi.fm RD 65 {ip}";
		internal static string KeySendF65Command(IPAddress ip) => $@"/C Famadigi.fm WR 65 {ip}";

		#endregion

		/// <summary>
		/// The tool writes "FILE:0" to the result file when an operation is complete; ":1" is an
		/// incomplete operation, and no file means the scale did not answer.
		/// </summary>
		internal static bool IsCompletedResult(string resultFilePath)
			=> File.Exists(resultFilePath) && File.ReadAllText(resultFilePath).Trim().EndsWith(":0");

	}
}
