/*
 * Holds one key record as it was parsed from F65 hex, with each field kept as its raw string. The
 * constructor does not validate the function code.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    public class KeyRawDataObject : IScaleRawData
    {
        public string KeyNumber { get; private set; }
        public string Length { get; private set; }
        public string KeyValue { get; private set; }
        public string KeyFunction { get; private set; }
        public string Reserved { get; set; }

        /// <summary>
        /// The code is checked on every read, not in the constructor. Any code that matches neither
        /// the seller nor the PLU constant throws here.
        /// </summary>
        public EnumKeyFunctionType EnumFunctionType
        {
            get
            {
                if (KeyFunction == ConstKey.KeyFunctionType_Seller) return EnumKeyFunctionType.Seller;
                else if (KeyFunction == ConstKey.KeyFunctionType_Plu) return EnumKeyFunctionType.Plu;
                else throw new Exception("Error de lectura. La función de la tecla no esta definida.");
            }
        }

        public KeyRawDataObject(string keyNumber, string length, string keyValue, string keyFunction, string reserved)
        {
            KeyNumber = keyNumber;
            Length = length;
            KeyValue = keyValue;
            KeyFunction = keyFunction;
            Reserved = reserved;
        }

    }
}
