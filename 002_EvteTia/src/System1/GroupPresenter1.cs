/*
 * Converts a raw group record into its formatted form, keeping each code both as an int and as
 * zero-padded text and decoding the hex description. A non-numeric group or department code throws
 * at once.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia.System1
{
    public class GroupPresenter1 : IPresenter<GroupRawDataObject, GroupPeldarexFormatDataObject>
    {
        public GroupPeldarexFormatDataObject Convert(GroupRawDataObject rawData)
        {
            GroupPeldarexFormatDataObject dataObject = new GroupPeldarexFormatDataObject();

            //Costuomizacion de valores
            if (!int.TryParse(rawData.CodeGroup, out int codeGroupInt)) throw new Exception($"Error, no es posible convertir el código de grupo '{rawData.CodeGroup}' en valor numerico.");
            // Pads to at least four digits, so 7 becomes "0007"; a five-digit code stays five
            // digits, because the format pads but never truncates.
            dataObject.CodeGroupString = codeGroupInt.ToString("0000");
            dataObject.CodeGroupInt = codeGroupInt;

            if (!int.TryParse(rawData.CodeDepartment, out int codeDepartmentInt)) throw new Exception($"Error, no es posible convertir el código de departamento '{rawData.CodeDepartment}' en valor numerico.");
            dataObject.CodeDepartmentString = codeDepartmentInt.ToString("00");
            dataObject.CodeDepartmentInt = codeDepartmentInt;
            dataObject.CodeGroupDescription = HexConverter.Decode(rawData.CodeGroupDescription);

            // Only a null or empty decoded description gets the fallback; unlike the department
            // presenter, a whitespace-only description is kept as it is.
            if (string.IsNullOrEmpty(dataObject.CodeGroupDescription)) dataObject.CodeGroupDescription = "DESCONOCIDO";

            return dataObject;
        }
    }
}
