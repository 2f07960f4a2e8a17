/*
 * Checks whether a host answers ICMP echo, given an address string that may carry a second
 * comma-separated part. Check and CheckAsync apply the same validation and then up to two pings.
 * Check reports the reason for a failure through msgError, while CheckAsync runs the work on the
 * thread pool and returns only true or false.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Threading.Tasks;

namespace ObriTor.Helpers
{
    public class CheckIpConnection
    {
        public static bool Check(string ip, out string msgError)
        {
            bool isOk = false;
            msgError = "";

            try
            {
                if (String.IsNullOrEmpty(ip) || ip.Length < 8)
                    throw new Exception("IP no válida.");

                if (ip.Count(x => x == ',') > 1)
                    throw new Exception("IP no válida. Contiene más de una coma.");

                ip = ip.Replace(" ", "");

                if (ip.Contains(","))
                    ip = ip.Split(',')[0];

                if (!IPAddress.TryParse(ip, out var ipAddress))
                    throw new Exception("IP no válida. " + ip);

                // Each attempt waits up to 2000 ms, so an unreachable host takes about 4 seconds
                // before false is returned; the first successful reply ends the loop.
                using (var pinger = new Ping())
                for (int i = 1; i <= 2; i++)
                {
                    PingReply reply = pinger.Send(ipAddress, 2000);

                    if (reply.Status.Equals(IPStatus.Success))
                    {
                        isOk = true;
                        break;
                    }
                }

                if (!isOk)
                    msgError = "Error. Intento de hacer ping a la ip " + ipAddress.ToString() + " fállido.";
            }
            catch (Exception ex)
            {
                msgError = "Error. " + ex.Message;
            }

            return isOk;
        }

        public async static Task<bool> CheckAsync(string ip)
        {
            bool result = false;

            await Task.Run(() =>
            {
                // Any validation or ping exception is swallowed, leaving result false, so callers
                // cannot tell a bad address from an unreachable host.
                try
                {
                    if (String.IsNullOrEmpty(ip) || ip.Length < 8)
                        throw new Exception("IP no válida.");

                    if (ip.Count(x => x == ',') > 1)
                        throw new Exception("IP no válida. Contiene más de una coma.");

                    ip = ip.Replace(" ", "");

                    if (ip.Contains(","))
                        ip = ip.Split(',')[0];

                    if (!IPAddress.TryParse(ip, out var ipAddress))
                        throw new Exception("IP no válida. " + ip);

                    using (var pinger = new Ping())
                    for (int i = 1; i <= 2; i++)
                    {
                        PingReply reply = pinger.Send(ipAddress, 2000);

                        if (reply.Status.Equals(IPStatus.Success))
                        {
                            result = true;
                            break;
                        }
                    }
                }
                catch (Exception) { }
            });

            return result;
        }
    }
}
