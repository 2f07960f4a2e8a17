/*
 * Defines the outgoing PLU record, which mirrors the raw PLU fields plus an error message and a
 * method that renders the whole record as one formatted line. Alongside it sits the presenter
 * contract that every converter here implements.
 */
namespace EvteTia.System1
{
    public interface IPluSendDataParameter
    {
        string FormattedFullDataLine();

        EnumPluType PluType { get; }
        bool DataOk { get; }
        string ErrorMsg { get; }
        string NumberPlu { get; }
        string Length { get; }
        string Status_1_PLU { get; }
        string Status_2_PLU { get; }
        string Price { get; }
        string LabelFormat { get; }
        string CodeBarFormat { get; }//08: EAN13 | 05: UPC13 | 0A: EAN8  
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
    }

    /// <summary>
    /// T is contravariant and Z covariant, so PluPresenter1, typed on IPluRawData, accepts any
    /// concrete raw PLU class that implements it.
    /// </summary>
    public interface IPresenter<in T, out Z> where T : IScaleRawData where Z : IPresenterData
    {
        Z Convert(T rawData);
    }

}
