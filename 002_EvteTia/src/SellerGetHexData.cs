/*
 * Reads seller file 68 from a scale and returns its contents as text. The RD command runs in a
 * SellerGet folder for the IP after stale result and data files are cleared. Success then requires
 * both a completed result file and the SM<ip>F68.DAT file. The file text is stored in
 * SellerF68HexData.Data and the DAT file is deleted afterwards. On any failure Data stays null and
 * the error text is filled.
 */
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
	/// <summary>
	/// Carries the file text exactly as read; SellerHexDataF68ToObject decodes it.
	/// </summary>
	public class SellerF68HexData
	{
		public string Data { get; set; }
	}

	internal class SellerGetHexDataF68
	{
		internal static async Task<(SellerF68HexData Root, string errorMessage)> GetHexDataF68Async(IPAddress ip, int timeout)
		{
			(SellerF68HexData Root, string errorMessage) result = (new SellerF68HexData(), "");

			try
			{
				string errorCheckIpConnection;
				if (!CheckIpConnection.Check(ip.ToString(), out errorCheckIpConnection))
					throw new Exception(errorCheckIpConnection);

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SellerGet", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, "result");
				string F68FilePath = Path.Combine(workingDirectory, $@"SM{ip}F68.DAT");

				Directory.CreateDirectory(workingDirectory);

				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				File.Delete(resultFilePath);
				// The data file is deleted before the run, so its presence afterwards shows that
				// this run wrote it.
				File.Delete(F68FilePath);

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.SellerGetF68Command(ip), workingDirectory, timeout, "CMD.EXE");

				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de lectura de vendedores digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("Error. El proceso de lectura de vendedores no se realizó con exito. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

				if (!File.Exists(F68FilePath))
					throw new Exception($@"Digicom no creó el archivo F68 correspondiente a la lectura de vendedores.");

				result.Root.Data = File.ReadAllText(F68FilePath);
				File.Delete(F68FilePath);
			}
			catch (Exception ex)
			{
				result.errorMessage = ex.Message;
			}

			return result;
		}
	}
}
