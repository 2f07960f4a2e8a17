namespace BraleNo
{
    /// <summary>
    /// Local path of a CSV file downloaded from a scale; unset when the download failed.
    /// </summary>
    public class CsvPathData
    {
        public string PathData { get; set; }
    }

    public class VoucherCsvPathData : CsvPathData
    {
    }
}
