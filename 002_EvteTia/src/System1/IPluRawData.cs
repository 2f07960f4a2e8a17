/*
 * Describes a PLU record read from the scale with every field still raw text; FillProperties
 * parses a hex string into those fields and reports success and an error message through the
 * returned tuple.
 */
namespace EvteTia.System1
{
    public interface IPluRawData : IScaleRawData
    {
        EnumPluType PluType { get; }
        bool DataOk { get; }
        string NumberPlu { get; }
        string Length { get; }
        string Status_1_PLU { get; }
        string Status_2_PLU { get; }
        string Price { get; }
        string LabelFormat { get; }
        string CodeBarFormat { get; } //08: EAN13 | 05: UPC13 | 0A: EAN8  
        string CodeBar { get; }
        string CodeBarFormatValueXX { get; }
        string CodeGroup { get; }
        string FirstLine_FontSize { get; }
        string FirstLine_Length { get; }
        string FirstLine_Description { get; }
        string SecondLine_StartMark { get; }
        string SecondLine_FontSize { get; }
        string SecondLine_Length { get; }
        string SecondLine_Description { get; }
        string EndDescriptionMark { get; }
        string EndPluMark { get; }


        (bool Ok, string ErrorMessage) FillProperties(string hexData);
    }


}

/// <summary>
/// The four combinations of weighed or not and with or without expiration; PluPresenter1 switches
/// on this to pick the concrete raw class to cast to and the extra fields to read.
/// </summary>
public enum EnumPluType
{
    WeighableWithExpiration,
    WeighableWithoutExpiration,
    UnweighableWithExpiration,
    UnweighableWithoutExpiration
}
