/*
 * Writes seller records to scale file 68. After checking that the list is not empty and the IP
 * answers, it prepares a SellerSend folder for the IP with its own copy of the tool and removes
 * stale data and result files. All formatted lines, sorted by text and followed by E2, are written
 * into SM<ip>F68.DAT, and the WR command runs through a hidden CMD.EXE. Success requires the
 * process to finish within the timeout and the result file to end in :0; otherwise the thrown
 * message is returned.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading.Tasks;

using ObriTor.Helpers;

namespace EvteTia
{
	internal class SellerSendF68
	{
		internal static async Task<(bool success, string errorMessage)> SendAsync(
			IPAddress ip,
			List<SellerSendDataParameter> sellerData,
			int timeout)
		{
			(bool success, string errorMessage) result = (false, "");

			try
			{
				if (sellerData == null || sellerData.Count < 1)
					throw new Exception("Error al enviar vendedores a la balanza. No hay vendedores por enviar.");

				string errorCheckIpConnection;
				if (!CheckIpConnection.Check(ip.ToString(), out errorCheckIpConnection))
					throw new Exception(errorCheckIpConnection);

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SellerSend", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, $@"result");
				string F68FilePath = Path.Combine(workingDirectory, $@"SM{ip}F68.DAT");

				Directory.CreateDirectory(workingDirectory);

				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				File.Delete(F68FilePath);
				File.Delete(resultFilePath);

				// Every line starts with an 8-digit zero-padded code, so sorting by text orders
				// records by code; for example, 00000002 comes before 00000010. Duplicate codes
				// stay as separate lines.
				string formattedData = string.Join("", sellerData.Select(x => x.FormattedFullDataLine).OrderBy(x => x).ToArray()) + $"E2";

				File.WriteAllText(F68FilePath, formattedData);

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.SellerSendF68Command(ip), workingDirectory, timeout, "CMD.EXE");
				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de envio de vendedores digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("Error en el proceso de envio de vendedores. Revisar conexión e intentar de nuevo.");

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
