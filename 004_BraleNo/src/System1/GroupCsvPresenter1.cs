/*
 * Turns one raw group line into the integer-coded group object. The group code is checked before
 * the department code, so the first bad field is the one reported.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class GroupCsvPresenter1 : IPresenter<GroupCsvRawDataObject, GroupCsvPeldarexFormatDataObject>
    {
        /// <summary>
        /// Throws when a code is not an integer; a blank description becomes "DESCONOCIDO".
        /// </summary>
        public GroupCsvPeldarexFormatDataObject Convert(GroupCsvRawDataObject rawData)
        {
            var group = new GroupCsvPeldarexFormatDataObject();
            // int.TryParse with no style given allows surrounding spaces and a sign, so " 7" gives
            // 7 and "-2" gives -2. "7.0" or an empty field throws.
            if (!int.TryParse(rawData.GroupCode, out var codeGroup))
                throw new Exception($"Error, no es posible convertir el código de grupo '{rawData.GroupCode}' en valor numérico.");
            group.CodeGroup = codeGroup;

            if (!int.TryParse(rawData.DepartmentCode, out var codeDepartment))
                throw new Exception($"Error, no es posible convertir el código de departamento '{rawData.DepartmentCode}' en valor numérico.");
            group.CodeDepartment = codeDepartment;

            group.Description = string.IsNullOrWhiteSpace(rawData.Description) ? "DESCONOCIDO" : rawData.Description;
            return group;
        }
    }
}
