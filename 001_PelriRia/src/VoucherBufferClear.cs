/*
 * Clears a device's voucher buffer by running a per-address copy of TWS.exe twice, header first,
 * then detail. After checks on reachability and arguments, the executable is copied into
 * CleanBuffer/<address>. The result file there is deleted before each command, so its reappearance
 * marks a reply. Every failure is caught and returned as (false, message).
 */
using ObriTor.Helpers;
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace PelriRia
{
    internal static class VoucherBufferClear
    {
        internal static async Task<(bool, string)> Clear(IPAddress ip, int voucherNumber = 0, int voucherLine = 0, int timeout = 5000)
        {
            (bool, string) result = (false, "");

            try
            {
                // Runs before any file work, so an unreachable address creates no folder.
                if (!CheckIpConnection.Check(ip.ToString(), out string errorCheckIpConnection)) throw new Exception(errorCheckIpConnection);

                string TwsExecutableSource = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TWS.exe");

                if (!File.Exists(TwsExecutableSource)) throw new Exception($"Error al eliminar voucher buffer.. No se pudo encontrar el siguiente archivo: {TwsExecutableSource}.");
                // A voucher number of 0 selects the whole-table commands; a positive number needs
                // a line of at least 1, so (12, 0) is rejected.
                if (voucherNumber < 0 | voucherLine < 0) throw new Exception("Error al eliminar voucher buffer. El número del voucher debe ser igual o mayor a cero. Igualmente con el número de lineas.");
                if (voucherNumber > 0 && (voucherLine < 1)) throw new Exception("Error al eliminar voucher buffer. El número de linea debe ser mayor a cero.");

                string workingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CleanBuffer", ip.ToString());
                string TwsNewPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CleanBuffer", ip.ToString(), "TWS.exe");
                string resultFilePath = Path.Combine(workingDirectory, "result");

                // Each address has its own folder, so result files for different addresses never
                // share a path; an existing executable copy is reused.
                Directory.CreateDirectory(workingDirectory);
                if (!File.Exists(TwsNewPath)) File.Copy(TwsExecutableSource, TwsNewPath);
                // Clears a result left by an earlier run; File.Delete does not throw when the file
                // is absent.
                File.Delete(resultFilePath);

                Cmd cmd = new Cmd();

                //Delete header
                var deleteHeaderResult = voucherNumber > 0 ?
                                         await cmd.SendCommandWithHiddenProcess(
                                                   TwsCommands.DeleteVoucher(ip, ObriTor.EnumVoucherPart.VoucherHeader, voucherNumber, voucherLine),
                                                   workingDirectory,
                                                   timeout,
                                                   "TWS.exe") :
                                         await cmd.SendCommandWithHiddenProcess(
                                                   TwsCommands.DeleteVoucher(ip, ObriTor.EnumVoucherPart.VoucherHeader),
                                                   workingDirectory,
                                                   timeout,
                                                   "TWS.exe");

                // A false first item is reported as a timeout in whole seconds (10000 ms shows
                // 10), followed by the returned text.
                if (!deleteHeaderResult.Item1) throw new Exception($"Error. El proceso TWS fue cancelado por tardar más de {timeout / 1000} segundos." + deleteHeaderResult.Item2);
                // The process can end without writing the result file; that is treated as no
                // answer from the device.
                if (!File.Exists(resultFilePath)) throw new Exception($"No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                // Deleted again so the detail check sees only a file from the second run.
                File.Delete(resultFilePath);

                //Delete detail
                var deleteDetailResult = voucherNumber > 0 ?
                                         await cmd.SendCommandWithHiddenProcess(
                                                   TwsCommands.DeleteVoucher(ip, ObriTor.EnumVoucherPart.VoucherDetail, voucherNumber, voucherLine),
                                                   workingDirectory,
                                                   timeout,
                                                   "TWS.exe") :
                                         await cmd.SendCommandWithHiddenProcess(
                                                   TwsCommands.DeleteVoucher(ip, ObriTor.EnumVoucherPart.VoucherDetail),
                                                   workingDirectory,
                                                   timeout,
                                                   "TWS.exe");

                // Same two checks as the header step; the header deletion is not undone if this
                // step fails.
                if (!deleteDetailResult.Item1) throw new Exception($"Error. El proceso TWS fue cancelado por tardar más de {timeout / 1000} segundos." + deleteDetailResult.Item2);
                if (!File.Exists(resultFilePath)) throw new Exception($"No hubo respuesta de la balanza. Revisar conexión e intentar de nuevo.");

                // Reached only when both runs left a result file; the message stays empty.
                result.Item1 = true;
            }
            catch (Exception ex)
            {
                // Validation, file and process errors all end here with Item1 still false.
                result.Item2 = ex.Message;
            }

            return result;
        }
    }
}
