/*
 * Holds one group record in the presenter's output form, with the group and department codes kept
 * both as strings and as integers, plus a description.
 */
using EvteTia.System1;
using ObriTor.Helpers;

namespace EvteTia
{
    public class GroupPeldarexFormatDataObject : IPresenterData
    {
        public string CodeGroupString { get; set; }

        public string CodeDepartmentString { get; set; }

        public int CodeGroupInt { get; set; }

        public int CodeDepartmentInt { get; set; }

        public string CodeGroupDescription { get; set; }
    }
}
