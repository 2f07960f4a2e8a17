/*
 * Decodes the text of seller file 68 into raw seller records. Each record is 84 characters: 8 for
 * a hex code, 4 for the length field, 32 for the name and 40 reserved. The last two characters of
 * the input are treated as the terminator and never read. Input that is null, only E2, or shorter
 * than one record returns an empty list with an error text.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading.Tasks;

namespace EvteTia
{
	internal class SellerHexDataF68ToObject
	{
		internal static async Task<(List<SellerRawDataObject> Root, string errorMessage)> ConvertAsync(string hexData)
		{
			(List<SellerRawDataObject> Root, string errorMessage) result = (new List<SellerRawDataObject>(), "");

			// Each check runs only while no error is set, so a null input never reaches the Equals
			// and Length calls below.
			if (string.IsNullOrEmpty(result.errorMessage) && hexData == null)
				result.errorMessage = "Error de decodificación vendedores (17): Datos de entrada iguales a null.";

			if (string.IsNullOrEmpty(result.errorMessage) && hexData.Equals("E2"))
				result.errorMessage = "Error de decodificación vendedores (18): Datos de entrada indican  que la balanza no tiene vendedores almacenados. Solo caracter de terminacion 'E2'.";

			// At least one full 84-character record must precede the two terminator characters;
			// for example, a 50-character input gives 48 < 84 and fails.
			if (string.IsNullOrEmpty(result.errorMessage) && hexData.Length - 2 < 84)
				result.errorMessage = "Error de decodificación vendedores (19): No se puede decodificar por que los datos hexadecimales están corruptos.";

			if (result.errorMessage.Length > 0)
				return result;

			await Task.Run(() =>
			{
				try
				{
					int currentReadLocation = 0;
					string sellerCode;
					string sellerLength;
					string sellerName;
					string sellerReserve;

					// Loops while the read position is before the terminator. A remainder shorter
					// than a record makes Substring throw, and the catch turns that into error
					// text while keeping the records already added.
					while (currentReadLocation < hexData.Length - 2)
					{
						sellerCode = hexData.Substring(currentReadLocation, 8);
						currentReadLocation = currentReadLocation + 8;

						sellerLength = hexData.Substring(currentReadLocation, 4);
						currentReadLocation = currentReadLocation + 4;

						sellerName = hexData.Substring(currentReadLocation, 32);
						currentReadLocation = currentReadLocation + 32;

						sellerReserve = hexData.Substring(currentReadLocation, 40);
						currentReadLocation = currentReadLocation + 40;

						int sellerCodeToInt;

						if (!int.TryParse(sellerCode, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out sellerCodeToInt))
							throw new Exception("Error, no es posible decodificar vendedor con código " + sellerCode + ".");

						// A length field other than 002A stops all decoding with an error; it does
						// not skip just that record.
						if (!sellerLength.Equals(ConstSeller.Seller_Length))
							throw new Exception("Error, no es posible decodificar vendedor con código " + sellerCode + ".");

						// Codes outside 1 to 152 are skipped rather than rejected; for example,
						// 00000000 parses to 0 and is dropped, while 0000000A parses to 10 and is
						// kept.
						if (!(sellerCodeToInt > 0 & sellerCodeToInt < 153))
							continue;

						result.Root.Add(new SellerRawDataObject(sellerCode, sellerName, sellerReserve));
					}
				}
				catch (Exception ex)
				{
					result.errorMessage += "Error de decodificación de vendedores (51): " + ex.Message;
				}

			});

			return result;
		}
	}
}
