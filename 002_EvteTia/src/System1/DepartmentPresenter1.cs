/*
 * Turns a raw department record into its converted form: the code text is parsed as an int, and
 * the hex-encoded description is decoded through HexConverter.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;


namespace EvteTia.System1
{

    public class DepartmentPresenter1 : IPresenter<DepartmentRawDataObject, DepartmentPeldarexFormatDataObject>
    {
        public DepartmentPeldarexFormatDataObject Convert(DepartmentRawDataObject rawData)
        {
            DepartmentPeldarexFormatDataObject dataObject = new DepartmentPeldarexFormatDataObject();

            //Costuomizacion de valores
            if (!int.TryParse(rawData.Code, out int codInt)) throw new Exception($"Error, no es posible convertir el código de departamento '{rawData.Code}' en valor numérico.");
            dataObject.Code = codInt;

            dataObject.Description = HexConverter.Decode(rawData.Description);

            // A description that is empty or only whitespace after decoding is replaced with a
            // fixed label, so the result never carries a blank name.
            if (string.IsNullOrEmpty(dataObject.Description.Trim())) dataObject.Description = "DESCONOCIDA";

            return dataObject;
        }
    }
}
