/*
 * Defines the seller table for both models with one raw class and one layout. Seller80 and
 * Seller60 differ in the model60 flag, their presenters and their output types. The model 80
 * output holds SellerCode as an int, while the model 60 output keeps it as text.
 */
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One seller line of the scale's CSV, fields as text; also what is sent.
    /// </summary>
    public class SellerRawDataObject : IScaleRawData
    {
        /// <summary>
        /// The five fields are mapped by position in header order, so the header, the read lambda
        /// and the write lambda must change together.
        /// </summary>
        internal static readonly CsvLayout<SellerRawDataObject> Csv = new CsvLayout<SellerRawDataObject>(
            "Seller", "sellers.csv", "vendedores", "SellerCode,StoreCode,SellerName,Password,Status",
            f => new SellerRawDataObject { SellerCode = f[0], StoreCode = f[1], SellerName = f[2], Password = f[3], Status = f[4] },
            x => new[] { x.SellerCode, x.StoreCode, x.SellerName, x.Password, x.Status });

        public string SellerCode { get; set; }
        public string StoreCode { get; set; }
        public string SellerName { get; set; }
        public string Password { get; set; }
        public string Status { get; set; }

        /// <summary>
        /// Exists for the read lambda's object initializer; outside code must use the typed
        /// constructor.
        /// </summary>
        SellerRawDataObject() { }

        public SellerRawDataObject(string sellerCode, string storeCode, string sellerName, int password, int status)
        {
            SellerCode = sellerCode;
            StoreCode = storeCode;
            SellerName = sellerName;
            // Password and status arrive as int and are stored as decimal text, so leading zeros
            // are lost: 0123 is the int 123 and becomes "123".
            Password = password.ToString();
            Status = status.ToString();
        }
    }

    public class SellerCsv80PeldarexFormatDataObject : IPresenterData
    {
        public int SellerCode { get; set; }
        public string SellerName { get; set; }
    }

    public class SellerCsv60PeldarexFormatDataObject : IPresenterData
    {
        public string SellerCode { get; set; }
        public string SellerName { get; set; }
    }

    /// <summary>
    /// Sellers of a model 3 (DIGI_SM_120) scale.
    /// </summary>
    public class Seller80 : CsvScaleTable<SellerRawDataObject, SellerCsv80PeldarexFormatDataObject>
    {
        public Seller80() : base(SellerRawDataObject.Csv, false, new SellerPresenter80()) { }
    }

    /// <summary>
    /// Sellers of a model 4 (DIGI_SM_60) scale.
    /// </summary>
    public class Seller60 : CsvScaleTable<SellerRawDataObject, SellerCsv60PeldarexFormatDataObject>
    {
        public Seller60() : base(SellerRawDataObject.Csv, true, new SellerPresenter60()) { }
    }
}
