using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using ObriTor.Helpers;

namespace EvteTia
{
	/// <summary>
	/// Reads the voucher file F81 from a scale and returns its contents as a hex string.
	/// </summary>
	internal class VoucherGetHexDataF81
	{
		/// <summary>
		/// Realiza lectura F81, y retorna data en formato hexadecimal como un string.
		/// </summary>
		/// <param name="ip">La IP de la balanza.</param>
		/// <param name="timeout">El tiempo máximo en milisegundos para realizar la lectura F81 a la balanza. (Si el proceso dura dasta dicho punto en tiempo, se cancela la lectura).</param>
		/// <returns>arg1: objeto con la data en formato hexadecimal. arg2: mensaje de error (vacío si hubo exito).</returns> 
		internal static async Task<(VoucherF81HexData Root, string errorMessage)> GetHexDataF81Async(IPAddress ip, int timeout = 10000)
		{
			(VoucherF81HexData Root, string errorMessage) result = (new VoucherF81HexData(), "");

			try
			{
				// Unlike the other operations, this one uses the async ping check, which gives no
				// detail, so it builds its own message.
				if (!await CheckIpConnection.CheckAsync(ip.ToString()))
					throw new Exception("Error. Intento de hacer ping a la ip " + ip.ToString() + " fállido.");

				string FamadigiExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Famadigi.fm");

				if (!File.Exists(FamadigiExecutableSource))
					throw new Exception("Error. No se pudo encontrar el siguiente archivo: " + FamadigiExecutableSource);

				string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VoucherGet", ip.ToString());
				string famadigiNewPath = Path.Combine(workingDirectory, "Famadigi.fm");
				string resultFilePath = Path.Combine(workingDirectory, $@"result");
				string F81FilePath = Path.Combine(workingDirectory, $@"SM{ip}F81.DAT");

				Directory.CreateDirectory(workingDirectory);

				if (!File.Exists(famadigiNewPath))
					File.Copy(FamadigiExecutableSource, famadigiNewPath);

				// Old data and result files are deleted first so stale contents are never read as
				// fresh.
				File.Delete(F81FilePath);
				File.Delete(resultFilePath);

				Cmd cmd = new Cmd();

				var mainProcessResult = await cmd.SendCommandWithHiddenProcess(DigicomCommands.VoucherGetF81Command(ip), workingDirectory, timeout, "CMD.EXE");

				if (!mainProcessResult.isSuccess)
					throw new Exception($@"Error. El proceso de lectura de vales digicom fue cancelado por tardar más de {timeout / 1000} segundos." + mainProcessResult.errorMsg);

				if (!DigicomCommands.IsCompletedResult(resultFilePath))
					throw new Exception("Error. No se pudo lograr lectura de vales. No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

				// The result file only shows the scale answered; the F81 file must also exist
				// before anything is read.
				if (!File.Exists(F81FilePath))
					throw new Exception("Digicom no creó el archivo F81 correspondiente a la lectura de vales.");

				result.Root.Data = File.ReadAllText(F81FilePath);
				// The data file is deleted after reading so a failed later run cannot return this
				// data again.
				File.Delete(F81FilePath);
			}
			catch (Exception ex)
			{
				result.errorMessage = ex.Message;
			}

			return result;
		}
	}
}
