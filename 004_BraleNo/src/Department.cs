/*
 * Defines the department table for both scale models. Each raw class carries a static CsvLayout
 * that CsvScaleTable uses to fetch, parse, present, send and clear departments.csv. The two raw
 * classes match field for field. Department80 and Department60 differ only in the model60 flag
 * passed to the base and in the presenter that turns the raw text into integer-coded output
 * objects.
 */
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One department line of the scale's CSV, fields as text; also what is sent.
    /// </summary>
    public class Department80RawDataObject : IScaleRawData
    {
        /// <summary>
        /// Fields are taken by position in header order, so a line with fewer than two fields makes
        /// f[1] throw IndexOutOfRangeException. The folder "Department" becomes DepartmentGet,
        /// DepartmentSend or DepartmentClear in CsvScaleTable.
        /// </summary>
        internal static readonly CsvLayout<Department80RawDataObject> Csv = new CsvLayout<Department80RawDataObject>(
            "Department", "departments.csv", "departamentos", "Code,Description",
            f => new Department80RawDataObject(f[0], f[1]),
            x => new[] { x.Code, x.Description });

        public string Code { get; set; }
        public string Description { get; set; }

        public Department80RawDataObject(string code, string description)
        {
            Code = code;
            Description = description;
        }
    }

    public class Department60RawDataObject : IScaleRawData
    {
        /// <summary>
        /// The file name, header and folder are the same as in the model 80 layout, so both models
        /// exchange the same departments.csv shape.
        /// </summary>
        internal static readonly CsvLayout<Department60RawDataObject> Csv = new CsvLayout<Department60RawDataObject>(
            "Department", "departments.csv", "departamentos", "Code,Description",
            f => new Department60RawDataObject(f[0], f[1]),
            x => new[] { x.Code, x.Description });

        public string Code { get; set; }
        public string Description { get; set; }

        public Department60RawDataObject(string code, string description)
        {
            Code = code;
            Description = description;
        }
    }

    public class Department80PeldarexFormatDataObject : IPresenterData
    {
        public int Code { get; set; }
        public string Description { get; set; }
    }

    public class Department60PeldarexFormatDataObject : IPresenterData
    {
        public int Code { get; set; }
        public string Description { get; set; }
    }

    public class Department80 : CsvScaleTable<Department80RawDataObject, Department80PeldarexFormatDataObject>
    {
        /// <summary>
        /// false is the model60 flag that CsvScaleTable hands to each CsvScaleFile call;
        /// Department60 passes true.
        /// </summary>
        public Department80() : base(Department80RawDataObject.Csv, false, new Department80Presenter1()) { }
    }

    public class Department60 : CsvScaleTable<Department60RawDataObject, Department60PeldarexFormatDataObject>
    {
        public Department60() : base(Department60RawDataObject.Csv, true, new Department60Presenter1()) { }
    }
}
