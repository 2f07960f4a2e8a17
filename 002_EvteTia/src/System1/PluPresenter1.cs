/*
 * Maps a raw PLU into its converted form. The common fields are parsed or decoded in one
 * initializer, then the PLU type selects which extra fields are read from the concrete raw class.
 * PluUtils turns the bar code text codes into enums by comparing them against ConstPlu constants.
 */
using ObriTor.Helpers;
using System;

namespace EvteTia.System1
{

    public class PluUtils
    {

        /// <summary>
        /// Compares the code against each ConstPlu bar code constant, ignoring case; a value that
        /// matches none of them throws instead of falling back to a default.
        /// </summary>
        public static EnumCodeBarFormat GetEnumCodeBarFormat(string enumName)
        {
            if (enumName.Equals(ConstPlu.CodeBarFormat_EAN13, StringComparison.InvariantCultureIgnoreCase)) return EnumCodeBarFormat.EAN13;
            if (enumName.Equals(ConstPlu.CodeBarFormat_EAN8, StringComparison.InvariantCultureIgnoreCase)) return EnumCodeBarFormat.EAN8;
            if (enumName.Equals(ConstPlu.CodeBarFormat_UPC13, StringComparison.InvariantCultureIgnoreCase)) return EnumCodeBarFormat.UPC13;

            throw new Exception($"Error al convertir string a EnumCodeBarFormat");

        }

        internal static EnumCodeBarFormat_ValueXx GetEnumCodeBarFormatValueXX(string codeBarFormatValueXX)
        {
            if (codeBarFormatValueXX.Equals(ConstPlu.CodeBarFormat_ValueXx_Price, StringComparison.InvariantCultureIgnoreCase)) return EnumCodeBarFormat_ValueXx.Price;
            if (codeBarFormatValueXX.Equals(ConstPlu.CodeBarFormat_ValueXx_Weight, StringComparison.InvariantCultureIgnoreCase)) return EnumCodeBarFormat_ValueXx.Weight;

            throw new Exception($"Error al convertir string a EnumCodeBarFormat_ValueXx");
        }

    }


    public class PluPresenter1 : IPresenter<IPluRawData, PluPeldarexFormatDataObject>
    {
        public PluPeldarexFormatDataObject Convert(IPluRawData rawData)
        {

            // Any field that fails to parse or map throws here, before the type-specific step:
            // int.Parse raises FormatException, and the PluUtils lookups throw on unknown codes.
            var dataObject = new PluPeldarexFormatDataObject
            {
                PluType = rawData.PluType,
                DataOk = rawData.DataOk,
                NumberPlu = int.Parse(rawData.NumberPlu),
                CodeGroup = int.Parse(rawData.CodeGroup),
                CodeBarFormat = PluUtils.GetEnumCodeBarFormat(rawData.CodeBarFormat),
                CodeBar = rawData.CodeBar,
                CodeBarFormatValueXX = PluUtils.GetEnumCodeBarFormatValueXX(rawData.CodeBarFormatValueXX),
                FirstLine_Description = HexConverter.Decode(rawData.FirstLine_Description),
                Price = int.Parse(rawData.Price),
                SecondLine_Description = HexConverter.Decode(rawData.SecondLine_Description)
            };

            // Each cast assumes the runtime class agrees with PluType; a mismatch raises
            // InvalidCastException. The weighable-without-expiration case adds nothing, so both
            // optional fields stay null.
            switch (dataObject.PluType)
            {
                case EnumPluType.WeighableWithExpiration:
                    dataObject.ExpirationDays = int.Parse(((PluRawData_WeighableWithExpiration)rawData).ExpirationDays);
                    break;
                case EnumPluType.UnweighableWithExpiration:
                    dataObject.ExpirationDays = int.Parse(((PluRawData_UnweighableWithExpiration)rawData).ExpirationDays);
                    // Unweighable with expiration is the only type that sets both optional fields.
                    dataObject.UnitsQuantity = int.Parse(((PluRawData_UnweighableWithExpiration)rawData).UnitsQuantity);
                    break;
                case EnumPluType.UnweighableWithoutExpiration:
                    dataObject.UnitsQuantity = int.Parse(((PluRawData_UnweighableWithoutExpiration)rawData).UnitsQuantity);
                    break;
                case EnumPluType.WeighableWithoutExpiration:
                    break;
            }

            return dataObject;
        }
    }
}
