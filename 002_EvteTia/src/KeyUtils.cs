/*
 * Maps a text name to the key function enum.
 */
using System;

namespace EvteTia
{
    public static class KeyUtils
    {
        public static EnumKeyFunctionType GetEnumKeyFunctionType(string value)
        {
            EnumKeyFunctionType type;
            // Matching ignores case, so "plu" and "PLU" both give Plu. Any other text throws, and
            // so does a null value, because Equals is called on it.
            if (value.Equals(EnumKeyFunctionType.Plu.ToString(), StringComparison.InvariantCultureIgnoreCase))
            {
                type = EnumKeyFunctionType.Plu;
            }
            else if (value.Equals(EnumKeyFunctionType.Seller.ToString(), StringComparison.InvariantCultureIgnoreCase))
            {
                type = EnumKeyFunctionType.Seller;
            }
            else throw new Exception("Error. No es posible convertir a enum " + value);

            return type;
        }

    }
}
