/*
 * Defines the group table, whose lines link a group code to a department code. One raw class and
 * one output class serve both models. Group80 and Group60 share the layout and GroupCsvPresenter1,
 * and differ only in the model60 flag handed to CsvScaleTable.
 */
using BraleNo.System1;

namespace BraleNo
{
    /// <summary>
    /// One group line of the scale's CSV, fields as text; also what is sent.
    /// </summary>
    public class GroupCsvRawDataObject : IScaleRawData
    {
        /// <summary>
        /// GroupCode is f[0] and DepartmentCode is f[1], in header order. Swapping them in either
        /// lambda would silently exchange the two codes on read or on send.
        /// </summary>
        internal static readonly CsvLayout<GroupCsvRawDataObject> Csv = new CsvLayout<GroupCsvRawDataObject>(
            "Group", "groups.csv", "grupos", "GroupCode,DepartmentCode,Description",
            f => new GroupCsvRawDataObject(f[0], f[1], f[2]),
            x => new[] { x.GroupCode, x.DepartmentCode, x.Description });

        public string GroupCode { get; set; }
        public string DepartmentCode { get; set; }
        public string Description { get; set; }

        public GroupCsvRawDataObject(string groupCode, string departmentCode, string description)
        {
            GroupCode = groupCode;
            DepartmentCode = departmentCode;
            Description = description;
        }
    }

    public class GroupCsvPeldarexFormatDataObject : IPresenterData
    {
        public int CodeGroup { get; set; }
        public int CodeDepartment { get; set; }
        public string Description { get; set; }
    }

    public class Group80 : CsvScaleTable<GroupCsvRawDataObject, GroupCsvPeldarexFormatDataObject>
    {
        public Group80() : base(GroupCsvRawDataObject.Csv, false, new GroupCsvPresenter1()) { }
    }

    public class Group60 : CsvScaleTable<GroupCsvRawDataObject, GroupCsvPeldarexFormatDataObject>
    {
        public Group60() : base(GroupCsvRawDataObject.Csv, true, new GroupCsvPresenter1()) { }
    }
}
