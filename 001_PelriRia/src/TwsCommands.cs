/*
 * Builds the text commands that VoucherBufferClear hands to the TWS process. Each method picks a
 * table code from the voucher part and reads the address's last octet through
 * Utils.GetIpLastRange. It then joins a verb, that code, the address and the octet plus 2000 into
 * one space-separated line. The record overload also inserts an eight-character document key.
 */
using ObriTor;
using System;
using System.Net;

namespace PelriRia
{
    internal static class TwsCommands
    {
        /// <summary>
        /// Whole-table DELF form; a part other than the two handled here leaves table code 0. A
        /// last octet of 15 gives a trailing number of 2015.
        /// </summary>
        internal static string DeleteVoucher(IPAddress ip, EnumVoucherPart voucherPart)
        {
            string cmd = "";

            try
            {
                int ipLastRange = Utils.GetIpLastRange(ip);
                int tableCode = 0;

                if (voucherPart.Equals(EnumVoucherPart.VoucherDetail)) tableCode = 51;
                if (voucherPart.Equals(EnumVoucherPart.VoucherHeader)) tableCode = 52;

                cmd = $"DELF {tableCode} {ip} {ipLastRange + 2000}";
            }
            catch (Exception ex)
            {
                // Any failure inside, including a non-numeric octet, is rethrown as a new
                // exception that appends the original message after this fixed text.
                throw new Exception($"Error. No se pudo resolver host de la IP. {ex.Message}");
            }

            return cmd;
        }
        internal static string DeleteVoucher(IPAddress ip, EnumVoucherPart voucherPart, int voucherNumber, int voucherLine)
        {
            string cmd = "";

            try
            {
                // Caps the number at eight digits, the width of the detail key; this throw is also
                // caught below and rewrapped.
                if (voucherNumber > 99999999) throw new Exception($"Error. Número de voucher demasiado grande. {voucherNumber}");

                int ipLastRange = Utils.GetIpLastRange(ip);
                int tableCode = 0;
                string doc = "";

                if (voucherPart.Equals(EnumVoucherPart.VoucherDetail))
                {
                    tableCode = 52;
                    // Detail key is the number alone, zero-padded: 12 becomes "00000012".
                    doc = voucherNumber.ToString().Trim().PadLeft(8, '0');
                }

                if (voucherPart.Equals(EnumVoucherPart.VoucherHeader))
                {
                    tableCode = 51;
                    doc = voucherNumber.ToString().Trim().PadLeft(4, '0') + voucherLine.ToString().Trim().PadLeft(4, '0');
                }

                cmd = $"DELR {tableCode} {doc} {ip} {ipLastRange + 2000}";
            }
            catch (Exception ex)
            {
                throw new Exception($"Error. No se pudo resolver host de la IP. {ex.Message}");
            }

            return cmd;
        }

        internal static string ReadVouchers(IPAddress ip, EnumVoucherPart voucherPart)
        {
            string cmd = "";

            try
            {
                int ipLastRange = Utils.GetIpLastRange(ip);
                int tableCode = 0;

                if (voucherPart.Equals(EnumVoucherPart.VoucherDetail)) tableCode = 51;
                if (voucherPart.Equals(EnumVoucherPart.VoucherHeader)) tableCode = 52;

                // RDF uses the same table codes and trailing number as the DELF overload.
                cmd = $"RDF {tableCode} {ip} {ipLastRange + 2000}";
            }
            catch (Exception ex)
            {
                throw new Exception($"Error. No se pudo resolver host de la IP. {ex.Message}");
            }

            return cmd;
        }
    }
}
