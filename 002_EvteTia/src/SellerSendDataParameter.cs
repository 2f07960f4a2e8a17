/*
 * Builds one seller record in the file 68 layout for sending; the constructor validates and pads
 * every field, so FormattedFullDataLine always has fixed-width parts.
 */
using System;
using ObriTor.Helpers;

namespace EvteTia
{
	public class SellerSendDataParameter
	{
		private readonly string sellerCode;
		private readonly string length;
		private readonly string sellerNameDecoded;
		private readonly string sellerNameEncoded;
		private readonly string reserved;

		public string SellerCode => sellerCode;
		public string Length => length;
		public string SellerNameDecode => sellerNameDecoded;
		public string Reserved => reserved;
		public string SellerNameEncoded => sellerNameEncoded;
		public string FormattedFullDataLine => SellerCode + Length + SellerNameEncoded + Reserved;

		public SellerSendDataParameter(int sellerCode, string sellerNameDecoded)
		{
			if (sellerCode < 1 || sellerCode > 98)
				throw new Exception("Error. El código del vendedor debe ser un valor numerico entre 1 y 98 (inclusivos).");

			// The code is written as decimal digits left-padded with zeros to 8 characters; for
			// example, 12 becomes 00000012.
			this.sellerCode = sellerCode.ToString().PadLeft(8, '0');

			this.length = ConstSeller.Seller_Length;

			if (string.IsNullOrEmpty(sellerNameDecoded) || sellerNameDecoded.Length < 1)
				sellerNameDecoded = "DESCONOCIDO";

			// Names are cut to 16 characters, upper-cased and padded with spaces to 16 before hex
			// encoding; for example, "Ana" becomes "ANA" followed by 13 spaces.
			if (sellerNameDecoded.Length > 16)
				sellerNameDecoded = sellerNameDecoded.Substring(0, 16);

			this.sellerNameDecoded = sellerNameDecoded.ToUpper().PadRight(16, ' ');
			this.sellerNameEncoded = HexConverter.EncodeAsciiToHexStringLine(this.sellerNameDecoded);

			// The reserved field is 40 zero characters, matching the reserved width the decoder
			// reads.
			this.reserved = "".PadRight(40, '0');
		}
	}
}
