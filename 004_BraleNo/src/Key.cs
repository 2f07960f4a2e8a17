/*
 * Defines the key table for both models. Key80 and Key60 use the same layout and KeyCsvPresenter1,
 * and differ only in the model60 flag. The key function travels as the numeric value of
 * EnumCsvKeyFunctionType: the public constructor writes it and the presenter checks it again.
 */
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One key line of the scale's CSV, fields as text (the function as its number); also what is
    /// sent.
    /// </summary>
    public class KeyCsvRawDataObject : IScaleRawData
    {
        internal static readonly CsvLayout<KeyCsvRawDataObject> Csv = new CsvLayout<KeyCsvRawDataObject>(
            "Key", "keys.csv", "teclas", "KeyNumber,KeyValue,KeyFunction",
            f => new KeyCsvRawDataObject { KeyNumber = f[0], KeyValue = f[1], KeyFunction = f[2] },
            x => new[] { x.KeyNumber, x.KeyValue, x.KeyFunction });

        public string KeyNumber { get; set; }
        public string KeyValue { get; set; }
        public string KeyFunction { get; set; }

        /// <summary>
        /// The layout's read lambda builds objects with an object initializer and needs this
        /// constructor. Keeping it private leaves the enum-taking constructor as the public way in.
        /// </summary>
        KeyCsvRawDataObject() { }

        public KeyCsvRawDataObject(string keyNumber, string keyValue, EnumCsvKeyFunctionType keyFunction)
        {
            KeyNumber = keyNumber;
            KeyValue = keyValue;
            // The enum is cast to its integer, so a member whose value is 3 is stored as "3", the
            // form KeyCsvPresenter1 parses back.
            KeyFunction = ((int)keyFunction).ToString();
        }
    }

    public class KeyCsvPeldarexFormatDataObject : IPresenterData
    {
        public int KeyNumber { get; set; }
        public int KeyValue { get; set; }
        public EnumCsvKeyFunctionType KeyFunctionType { get; set; }
    }

    public class Key80 : CsvScaleTable<KeyCsvRawDataObject, KeyCsvPeldarexFormatDataObject>
    {
        public Key80() : base(KeyCsvRawDataObject.Csv, false, new KeyCsvPresenter1()) { }
    }

    public class Key60 : CsvScaleTable<KeyCsvRawDataObject, KeyCsvPeldarexFormatDataObject>
    {
        public Key60() : base(KeyCsvRawDataObject.Csv, true, new KeyCsvPresenter1()) { }
    }
}
