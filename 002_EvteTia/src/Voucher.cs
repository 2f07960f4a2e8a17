/*
 * Public entry point for voucher data in file 81: clearing it, reading its hex text, decoding that
 * text into raw vouchers (optionally discarding given voucher numbers), and converting raw
 * vouchers to the presented format. The presented conversion chooses a presenter by scale model
 * before it looks at the data.
 */
using ObriTor;
using EvteTia.System1;
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
	public class Voucher
	{
		#region F81 Clear

		public async Task<(bool success, string errorMessage)> ClearBufferAsync(IPAddress iPAddress, int timeout = 10000) => await VoucherClearF81.ClearAsync(iPAddress, timeout);

		#endregion

		#region Get Hex Data F81 And Convert To Object

		public async Task<(VoucherF81HexData HexData, string errorMessage)> GetHexDataF81Async(IPAddress ip, int timeout = 10000) => await VoucherGetHexDataF81.GetHexDataF81Async(ip, timeout);
		public async Task<(List<VoucherRawDataObject> Root, string errorMessage)> ConvertHexDataF81ToObjectAsync(string hexData, List<string> voucherNumberToDiscard = null) => await VoucherHexDataF81ToObject.ConvertAsync(hexData, voucherNumberToDiscard);
		public async Task<(List<VoucherPeldarexFormatDataObject> Root, string errorMessage)> ConvertAsync(List<VoucherRawDataObject> dataIn, EnumScalesModel model)
		{
			var result = (Root: new List<VoucherPeldarexFormatDataObject>(), errorMessage: "");

			IPresenter<VoucherRawDataObject, VoucherPeldarexFormatDataObject> presenter = null;

			// DI_15p uses VoucherPresenter1 and DI_Cl3000 uses VoucherPresenter2, while DI_Default
			// returns the error at once.
			switch (model)
			{
				case EnumScalesModel.DI_Default:
					result.errorMessage = "Error modelo no soportado por esta función.";
					return result;
				case EnumScalesModel.DI_15p:
					presenter = new VoucherPresenter1();
					break;
				case EnumScalesModel.DI_Cl3000:
					presenter = new VoucherPresenter2();
					break;
			}

			// Missing data is checked after model selection, so an unsupported model is reported
			// in preference to an empty list.
			if (dataIn == null || dataIn.Count < 1)
			{
				result.errorMessage = "Error, no hay voucher para convertir.";
				return result;
			}

			await Task.Run(() =>
			{
				try
				{
					foreach (var voucher in dataIn)
					{
						// Each voucher is converted in its own try block, so a failing voucher
						// only appends to the error text and the rest are still added; Root can
						// therefore hold fewer items than dataIn alongside a non-empty error.
						try
						{
							var convert = presenter.Convert(voucher);
							result.Root.Add(convert);
						}
						catch (Exception ex)
						{
							result.errorMessage += "Error al convertir objeto voucher a objeto presentado." + ex.Message;
						}
					}
				}
				catch (Exception ex)
				{

					result.errorMessage += ex.Message;
				}
			});

			return result;
		}
		#endregion

	}
}
