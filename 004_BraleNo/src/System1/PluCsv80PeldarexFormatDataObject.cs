/*
 * Holds one 80-format PLU record as plain settable properties, with no validation, conversion or
 * defaults.
 */
namespace BraleNo.System1
{
    public class PluCsv80PeldarexFormatDataObject : IPresenterData
    {
        public int NumberPlu { get; set; }
        public int Price { get; set; }
        public int TypeBarcode { get; set; }
        public string CodeBar { get; set; }
        public int FlagforWeigthed { get; set; }
        public int CodeGroup { get; set; }
        public string Description { get; set; }
    }
}
