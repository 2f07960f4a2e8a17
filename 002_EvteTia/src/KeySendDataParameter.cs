/*
 * Builds one fixed-width key assignment line for the F65 upload. It checks the key number (1 to
 * 56) and the value range for the chosen function, PLU (1 to 99999) or seller (1 to 98). The
 * fields are padded to the widths that the F65 decoder reads back.
 */
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    public class KeySendDataParameter
    {
        string keyNumber;
        string length;

        string keyValue;
        string keyFunction;
        string reserved;

        public string KeyNumber { get { return keyNumber; } }
        public string Length { get { return length; } }
        public string KeyValue { get { return keyValue; } }
        public string KeyFunction { get { return keyFunction; } }
        public string Reserved { get { return reserved; } }

        public string FormattedFullDataLine => KeyNumber + Length + KeyValue + KeyFunction + Reserved;

        public KeySendDataParameter(int keyNumber, int keyValue, EnumKeyFunctionType functionType)
        {
            if (keyNumber < 1 || keyNumber > 56)
                throw new Exception("Error. El numero de la tecla debe estar entre [1-56] (inclusivos).");

            // Produces 8 digits, so key 12 becomes "00000012".
            this.keyNumber = keyNumber.ToString().PadLeft(8, '0');

            length = ConstKey.KeyLength;

            // The value is padded before the function-specific range check, but an out-of-range
            // value still throws below before the object is finished.
            this.keyValue = keyValue.ToString().PadLeft(8, '0');

            if (functionType == EnumKeyFunctionType.Plu)
            {
                if (keyValue < 1 || keyValue > 99999)
                    throw new Exception($"Error, no es posible codificar PLU con código '{keyValue}', el código de producto debe estar entre (1-99999).");

                keyFunction = ConstKey.KeyFunctionType_Plu;
            }

            else if (functionType == EnumKeyFunctionType.Seller)
            {

                if (keyValue < 1 || keyValue > 98)   // El código de vendedor se encuentra entre 1 y 98.
                    throw new Exception("Error. El código del vendedor debe ser un valor numerico entre 1 y 98 (inclusivos).");

                keyFunction = ConstKey.KeyFunctionType_Seller;
            }

            else
            {
                throw new Exception("Error. Este sistema solo soporta dos tipos de funciones de teclas [Vendedores y Plus]");
            }



            // Fills the 68-character reserved field with zeros, which completes the record.
            reserved = "".PadRight(68, '0');

        }
    }
}
