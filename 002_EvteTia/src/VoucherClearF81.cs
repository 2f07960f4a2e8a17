/*
 * Deletes voucher file 81 on a scale with the transfer tool's DELFI command. It checks that the IP
 * answers, prepares a VoucherClear folder for the IP with its own copy of the tool, and removes
 * the old result file. It then runs the command through a hidden CMD.EXE bounded by the timeout
 * and confirms that the result file ends in :0.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
	internal static class VoucherClearF81
	{
		internal static async Task<(bool success, string errorMessage)> ClearAsync(IPAddress ip, int timeout = 10000)
		{
			var result = (success: false, errorMessage: "");

			try
			{
				string errorCheckIpConnection;
				if (!CheckIpConnection.Check(ip.ToString(), out errorCheckIpConnection))
					throw new Exception(errorCheckIpConnection);

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VoucherClear", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, "result");

				Directory.CreateDirectory(workingDirectory);

				// The tool is copied only when the folder lacks it, so a folder that already has a
				// copy keeps it even if the base directory's copy changes.
				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				File.Delete(resultFilePath);

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.VouchersClearF81Command(ip), workingDirectory, timeout, "CMD.EXE");

				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de limpieza del buffer digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

				result.success = true;
			}
			catch (Exception ex)
			{
				result.errorMessage = ex.Message;
			}

			return result;
		}
	}
}
