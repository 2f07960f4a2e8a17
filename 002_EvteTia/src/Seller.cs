/*
 * Public entry point for seller data on a scale: reading the raw hex of file 68, sending and
 * clearing that file, decoding the hex into raw records, and mapping raw records to the presented
 * format. Each method returns a result tuple with error text instead of throwing. A typical read
 * calls GetHexDataF68Async, passes its Data to ConvertF68ToObjectAsync, and then passes that list
 * to ConvertAsync.
 */
using EvteTia.System1;
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
	public class Seller
	{
		#region Get Hex Data F68

		public async Task<(SellerF68HexData Root, string errorMessage)> GetHexDataF68Async(IPAddress ip, int timeout = 10000) => await SellerGetHexDataF68.GetHexDataF68Async(ip, timeout);

		#region Set Data F68

		public async Task<(bool success, string errorMessage)> SendF68Async(IPAddress ip, List<SellerSendDataParameter> sellerData, int timeout = 10000) => await SellerSendF68.SendAsync(ip, sellerData, timeout);

		#endregion

		#region Clear Data F68

		public async Task<(bool success, string errorMessage)> ClearBufferF68Async(IPAddress ip, int timeout = 10000) => await SellerClearF68.ClearAsync(ip, timeout);

		#endregion

		public async Task<(List<SellerRawDataObject> Root, string errorMessage)> ConvertF68ToObjectAsync(string hexData) =>  await SellerHexDataF68ToObject.ConvertAsync(hexData);

		/// <summary>
		/// Maps each raw record through SellerPresenter1 on a worker thread. The first failure
		/// stops the loop and sets the error text, while Root keeps the records already converted.
		/// A null list also ends as an error message, because the foreach throws inside the try.
		/// </summary>
		public async Task<(List<SellerPeldarexFormatDataObject> Root, string errorMessage)> ConvertAsync(List<SellerRawDataObject> dataIn)
		{
			(List<SellerPeldarexFormatDataObject> Root, string errorMessage) result = (new List<SellerPeldarexFormatDataObject>(), "");

			IPresenter<SellerRawDataObject, SellerPeldarexFormatDataObject> presenter = new SellerPresenter1();

			await Task.Run(() =>
			{
				try
				{
					foreach (var item in dataIn)
					{
						result.Root.Add(presenter.Convert(item));
					}
				}
				catch (Exception ex)
				{
					result.errorMessage = ex.Message;
				}

			});

			return result;
		}

		#endregion

	}
}
