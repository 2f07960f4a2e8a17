/*
 * Holds a PLU after conversion, with numbers as ints, bar code settings as enums and descriptions
 * decoded to text.
 */
namespace EvteTia.System1
{
    public class PluPeldarexFormatDataObject : IPresenterData
    {
        public EnumPluType PluType { get; set; }
        public bool DataOk { get; set; }
        public int NumberPlu { get; set; }
        public int Price { get; set; }
        public EnumCodeBarFormat CodeBarFormat { get; set; }
        public string CodeBar { get; set; }
        public EnumCodeBarFormat_ValueXx CodeBarFormatValueXX { get; set; }
        public int CodeGroup { get; set; }
        public string FirstLine_Description { get; set; }
        public string SecondLine_Description { get; set; }

        #region Propiedades de vajilla
        /// <summary>
        /// These stay null unless the PLU type carries them: PluPresenter1 fills ExpirationDays
        /// only for the with-expiration types and UnitsQuantity only for the unweighable types.
        /// </summary>
        public int? ExpirationDays { get; set; }
        public int? UnitsQuantity { get; set; }
        #endregion
    }
}

/// <summary>
/// The values 8, 10 and 5 match the hex bar code format codes 08, 0A and 05 noted on the raw PLU
/// fields.
/// </summary>
public enum EnumCodeBarFormat
{
    EAN13 = 8,
    EAN8 = 10,
    UPC13 = 5
}
public enum EnumCodeBarFormat_ValueXx
{
    Price = 0,
    Weight = 1
}
