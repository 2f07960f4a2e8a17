/*
 * Deletes seller file 68 on a scale with the transfer tool's DELFI command. It checks that the IP
 * answers and that the tool exists in the application base folder. It copies the tool once into a
 * SellerClear subfolder named after the IP and deletes any old result file. It then runs the
 * command through a hidden CMD.EXE within the timeout. The run counts as done only when the result
 * file ends in :0, and every failure is caught and returned as error text with success false.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

using ObriTor.Helpers;

namespace EvteTia
{
	internal class SellerClearF68
	{
		internal static async Task<(bool success, string errorMessage)> ClearAsync(IPAddress ip, int timeout)
		{
			(bool success, string errorMessage) result = (false, "");

			try
			{
				string errorCheckIpConnection;
				if (!CheckIpConnection.Check(ip.ToString(), out errorCheckIpConnection))
					throw new Exception(errorCheckIpConnection);

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				// Each operation and IP gets its own folder, so runs for different scales use
				// different result files.
				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SellerClear", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, "result");

				Directory.CreateDirectory(workingDirectory);

				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				// Removing the previous result first prevents a stale ':0' from an earlier run
				// from making this run look complete.
				File.Delete(resultFilePath);

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.SellerClearF68Command(ip), workingDirectory, timeout, "CMD.EXE");

				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de eliminado de vendedores digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("Error. El proceso de eliminado de vendedores no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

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
