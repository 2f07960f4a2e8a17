using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia.System1
{
    public class GroupPresenter1 : IPresenter<GroupRawDataObject, GroupPeldarexFormatDataObject>
    {
        /// <summary>
        /// Throws when either code is not decimal; each code is kept both as an int and as
        /// zero-padded text.
        /// </summary>
        public GroupPeldarexFormatDataObject Convert(GroupRawDataObject rawData)
        {
            GroupPeldarexFormatDataObject GroupDataObject = new GroupPeldarexFormatDataObject();

            //Costuomizacion de valores
            if (!int.TryParse(rawData.CodeGroup, out int codeGroupInt)) throw new Exception($"Error, no es posible convertir el código de grupo '{rawData.CodeGroup}' en valor numerico.");
            // Four digits, e.g. 7 becomes "0007".
            GroupDataObject.CodeGroupString = codeGroupInt.ToString("0000");
            GroupDataObject.CodeGroupInt = codeGroupInt;

            if (!int.TryParse(rawData.CodeDepartment, out int codeDepartmentInt)) throw new Exception($"Error, no es posible convertir el código de departamento '{rawData.CodeDepartment}' en valor numerico.");
            // Two digits, e.g. 3 becomes "03"; values above 99 keep all their digits.
            GroupDataObject.CodeDepartmentString = codeDepartmentInt.ToString("00");
            GroupDataObject.CodeDepartmentInt = codeDepartmentInt;
            GroupDataObject.CodeGroupDescription = HexConverter.Decode(rawData.CodeGroupDescription);

            // Only an empty description is replaced here; whitespace-only text is kept.
            if (string.IsNullOrEmpty(GroupDataObject.CodeGroupDescription)) GroupDataObject.CodeGroupDescription = "DESCONOCIDO";

            return GroupDataObject;
        }
    }
}
