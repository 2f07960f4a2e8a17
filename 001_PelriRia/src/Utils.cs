/*
 * Parses the fourth dot-separated part of the address text as an integer, throwing a bare
 * Exception when parsing fails.
 */
using System;
using System.Net;

namespace PelriRia
{
    internal static class Utils
    {
        internal static int GetIpLastRange(IPAddress ip)
        {
            string[] arr = ip.ToString().Split('.');
            string lastRange = arr[3];

            if (!int.TryParse(lastRange, out int ipLastRange)) throw new Exception();

            return ipLastRange;
        }
    }
}
