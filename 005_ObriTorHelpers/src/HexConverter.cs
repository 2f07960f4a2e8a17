/*
 * Converts between text, bytes and hexadecimal strings: hex pairs to ASCII text and back, hex
 * strings to Int32, and integers or bytes to zero-padded uppercase hex. The string Decode parses
 * each two-character pair and hands the bytes to the ASCII Decode. Most throwing methods wrap
 * failures in a new Exception whose message carries the original one.
 */
using System;
using System.Linq;
using System.Text;
using System.Globalization;

namespace ObriTor.Helpers
{
    public static class HexConverter
    {
        /// <summary>
        /// Encoding.ASCII replaces any byte above 0x7F with '?', so non-ASCII bytes do not
        /// round-trip.
        /// </summary>
        public static string Decode(byte[] hexArray)
            => Encoding.ASCII.GetString(hexArray);

        public static string Decode(string hexStringLine)
        {
            string result = "";
            hexStringLine = hexStringLine.Trim();

            if (String.IsNullOrEmpty(hexStringLine))
                return result;

            // An odd length would leave a half byte at the end, so it is refused before parsing;
            // "414" fails while "4142" yields bytes 0x41 0x42, that is "AB".
            if (hexStringLine.Length % 2 != 0) throw new Exception("Error. No se puede convertir hexadecimales por que estan corruptos.");

            try
            {
                byte[] resultBytes = new byte[hexStringLine.Length / 2];

                for (int i = 0; i < hexStringLine.Length; i += 2)
                {
                    resultBytes[i / 2] = Convert.ToByte(
                        $"{hexStringLine[i]}{hexStringLine[i + 1]}", 16);
                }

                result = Decode(resultBytes);
            }
            catch (Exception ex)
            {
                throw new Exception("Error. No se pudo decodificar cadena hexadecimal. " + ex.Message);
            }

            return result;
        }

        public static int DecodeNumber(string hexStringNumber)
        {
            int result = 0;

            try
            {
                // Convert.ToInt32 with base 16 reads up to eight digits as two's complement, so
                // "FFFFFFFF" returns -1; more digits overflow, and the error is rethrown wrapped.
                result = Convert.ToInt32(hexStringNumber, 16);
            }
            catch (Exception ex)
            {
                throw new Exception("Error. No se pudo decodificar numero hexadecimal. " + ex.Message);
            }

            return result;
        }

        public static bool TryDecodeNumber(string hexStringNumber, out int outValue)
        {
            bool isOk = false;
            outValue = 0;

            try
            {
                outValue = Convert.ToInt32(hexStringNumber, 16);
                isOk = true;
            }
            catch
            {
                isOk = false;
            }

            return isOk;
        }

        /// <summary>
        /// Unlike DecodeNumber, a 0x prefix is rejected here, and exceptions are not wrapped.
        /// </summary>
        public static int DecodeNumber2(string hexStringNumber) 
            => Int32.Parse(hexStringNumber, NumberStyles.HexNumber);

        public static byte[] EncodeAscii(string text)
            => Encoding.ASCII.GetBytes(text);

        public static string EncodeAsciiToHexStringLine(string text)
            => BitConverter.ToString(EncodeAscii(text)).Replace("-", string.Empty);

        /// <summary>
        /// The X format pads to at least ciphers digits but never truncates: 10 with 4 gives 000A,
        /// and 300 with 2 gives 12C.
        /// </summary>
        public static string IntGetHex(int number, int ciphers = 2)
            => number.ToString(String.Format("X{0}", ciphers));

        public static string EncodeByte(byte number, int ciphers = 2)
            => number.ToString(String.Format("X{0}", ciphers));

        public static byte[] StringToByteArray(string hexStringLine)
        {
            // Takes the two characters at each even index; unlike Decode it neither trims nor
            // checks length, so an odd-length string makes Substring throw on its last pair.
            return Enumerable.Range(0, hexStringLine.Length)
                     .Where(x => x % 2 == 0)
                     .Select(x => Convert.ToByte(hexStringLine.Substring(x, 2), 16))
                     .ToArray();
        }
    }
}
