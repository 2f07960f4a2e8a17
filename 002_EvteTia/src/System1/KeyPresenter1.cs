/*
 * Copies a raw key's function type and parses its value and number as decimal ints; int.Parse
 * throws FormatException on non-numeric text, so no partial object is returned.
 */
using EvteTia.System1;
using System;

namespace EvteTia.System1
{


    public class KeyPresenter1 : IPresenter<KeyRawDataObject, KeyPeldarexFormatDataObject>
    {
        public KeyPeldarexFormatDataObject Convert(KeyRawDataObject rawData)
        {
            KeyPeldarexFormatDataObject dataObject = new KeyPeldarexFormatDataObject();

            dataObject.KeyFunctionType = rawData.EnumFunctionType;
            dataObject.KeyValue = int.Parse(rawData.KeyValue);
            dataObject.KeyNumber = int.Parse(rawData.KeyNumber);

            return dataObject;
        }
    }
}
