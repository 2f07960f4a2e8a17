/*
 * Converts one raw department record into its 60-format object by turning the code into an int and
 * putting a default description in place of a blank one.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class Department60Presenter1 : IPresenter<Department60RawDataObject, Department60PeldarexFormatDataObject>
    {
        public Department60PeldarexFormatDataObject Convert(Department60RawDataObject rawData)
        {
            var department = new Department60PeldarexFormatDataObject();
            // Code is turned into text and parsed again, so text such as '12a' or a number outside
            // int range throws, with the code shown in the message.
            if (!int.TryParse(rawData.Code.ToString(), out var convertIntResult))
                throw new Exception("Error, no es posible convertir el código de departamento "+
                                    $"'{rawData.Code}' en valor numérico.");
            department.Code = convertIntResult;

            department.Description = rawData.Description;
            // Whitespace-only text such as '  ' becomes DESCONOCIDA; any other text is kept as
            // given, without trimming.
            if (string.IsNullOrEmpty(department.Description.Trim()))
                department.Description = "DESCONOCIDA";

            return department;
        }
    }
}
