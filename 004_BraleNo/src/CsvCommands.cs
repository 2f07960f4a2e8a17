namespace BraleNo
{
    /// <summary>
    /// ftp command lines; the remote file keeps the local name, so a get leaves the file under
    /// that name in the working folder and a put sends it from there.
    /// </summary>
    public static class CsvCommands
    {
        public static string Get(string fileName) => $"get {fileName}";
        public static string Put(string fileName) => $"put {fileName}";

        public static string VouchersEncGetCsv80() => Get(VoucherCsvRawHeader.Csv.File);
        public static string VouchersDetGetCsv80() => Get(VoucherCsvRawDetail.Csv.File);
    }
}
