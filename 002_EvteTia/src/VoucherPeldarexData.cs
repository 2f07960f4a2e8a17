/*
 * Presented form of a voucher: a header plus a list of item detail lines, both exposed as settable
 * properties.
 */
using EvteTia.System1;
using System;
using System.Collections.Generic;

namespace EvteTia
{
	public class VoucherPeldarexFormatDataObject : IPresenterData
	{
		public VoucherPresenter1Header Header { get; set; }
		public List<VoucherPresenter1Details> Details { get; set; }

		/// <summary>
		/// The parameterless constructor starts with an empty header and an empty detail list, so
		/// callers can fill them without null checks; the other constructor stores the given
		/// objects as passed.
		/// </summary>
		public VoucherPeldarexFormatDataObject()
		{
			Header = new VoucherPresenter1Header();
			Details = new List<VoucherPresenter1Details>();
		}

		public VoucherPeldarexFormatDataObject(VoucherPresenter1Header header, List<VoucherPresenter1Details> details)
		{
			Header = header;
			Details = details;
		}

	}

	[Serializable()]
	public class VoucherPresenter1Details
	{
		public int NroItem { get; set; }
		public int CodigoPLU { get; set; }
		public bool Eliminado { get; set; }
		public int Cantidad { get; set; }
		public int Peso { get; set; }
		public int PrecioPorKilo { get; set; }
		public int PrecioVenta { get; set; }
	}

	[Serializable()]
	public class VoucherPresenter1Header
	{
		public int NroVale { get; set; }
		public int CodigoVendedor { get; set; }
		public DateTime Fecha { get; set; }
	}
}
