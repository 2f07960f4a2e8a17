/*
 * Sends PLU records to a scale by writing them to a DAT file and running the transfer tool's WR
 * command on file 37. It first checks that there is input and that the IP answers. It then
 * prepares a working folder for that IP under the application base directory, with its own copy of
 * the tool, and removes any stale data and result files. The sorted records, followed by E2, are
 * written out, and the command runs through a hidden CMD.EXE within the timeout. The result file
 * is checked last, and any failure is returned as error text instead of an exception.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
	class PluSendF37
	{
		internal static async Task<(bool success, string errorMessage)> SendAsync(
			IPAddress ip,
			List<IPluSendDataParameter> pluData,
			int timeout = 10000)
		{
			(bool success, string errorMessage) result = (false, "");

			try
			{
				if (pluData == null || pluData.Count < 1)
					throw new Exception("Error al enviar PLUs a la balanza. No hay grupos por enviar.");

				string errorCheckIpConnection;
				if (!CheckIpConnection.Check(ip.ToString(), out errorCheckIpConnection))
					throw new Exception(errorCheckIpConnection);

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PluSend", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, "result");
				string F37FilePath = Path.Combine(workingDirectory, $@"SM{ip}F37.DAT");

				Directory.CreateDirectory(workingDirectory);

				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				// Both files are removed first, so a result left over from an earlier run cannot
				// be mistaken for this run's success, and no old records can remain in the data
				// file.
				File.Delete(F37FilePath);
				File.Delete(resultFilePath);

				// Lines are joined with no separator after sorting by their formatted text, so the
				// order of the input list has no effect; E2 is appended as the closing marker.
				File.WriteAllText(F37FilePath, string.Join("", pluData.Select(x => x.FormattedFullDataLine()).OrderBy(x => x).ToArray()) + "E2");

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.PluSendF37Command(ip), workingDirectory, timeout, "CMD.EXE");
				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de envio de PLUs digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("Error en el proceso de envio de PLUs. Revisar conexión e intentar de nuevo.");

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
