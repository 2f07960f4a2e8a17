namespace EvteTia
{
    /// <summary>
    /// Key function codes are compared against the raw two-character text read from the scale.
    /// </summary>
    public static class ConstKey
    {
        //CONSTANTES PARA LA LECTURA DE KYES DE LAS ESTACIONES
        //----------------------------------------------------
        //DIGITO 01: F1:00 | F2:01 | F3:02  
        //DIGITO 02:02=VENDEROR|00=PLU|07=LIST PLU|04=ED MENSAJE|03=DESCRIPCION|0A?=FOTO|
        //09=DIGITAL LOGO|26=CODIGO|42=CLAVE3|3A=CLAVE1|41=CLAVE2|3B=HEAD NUMBER|2C=NUMERIC(NUMERO)
        public const string KeyFunctionType_Seller = "02";
        public const string KeyFunctionType_Plu = "00";

        /// <summary>
        /// Fixed key length as four hex characters.
        /// </summary>
        public const string KeyLength = "002D";
    }

    public enum EnumKeyFunctionType
    {
        Seller,
        Plu
    }
}
