using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    /// <summary>
    /// Representa los datos de un PLU perecedero no pesado para enviar a una balanza
    /// de la marca 'Dibal'.
    /// </summary>
    public class PluSendDataParameter_UnweighableWithExpiration : IPluSendDataParameter
    {
        #region - Propiedades -

        /// <summary>
        /// Expone el enumerador que identifica el tipo de PLU.
        /// </summary>
        public EnumPluType PluType { get; private set; } = EnumPluType.UnweighableWithExpiration;

        /// <summary>
        /// Expone true o false para indicar si los datos fueron codificados exitosamente
        /// </summary>
        public bool DataOk { get; private set; } = false;

        /// <summary>
        /// Mensaje de error en la codificación.
        /// </summary>
        public string ErrorMsg { get; private set; } = "";


        /// <summary>
        /// Block 0 = StrNbPlu, Número o nombre del producto
        /// </summary>
        public string NumberPlu { get; private set; }

        /// <summary>
        /// Block 1 = Longitud de la parte a continuación de este campo
        /// </summary>
        public string Length { get; private set; }

        /// <summary>
        /// Bloque 2 ó 4 del PLU, corresponde al campo 'StrS1', representa la 1ª parte del tipo de PLU.
        /// </summary>
        public string Status_1_PLU { get; private set; }

        /// <summary>
        /// Bloque 3 ó 5 del PLU, corresponde al campo 'StrS2', representa la 2ª parte del tipo de PLU.
        /// </summary>
        public string Status_2_PLU { get; private set; }

        /// <summary>
        /// Precio unitario del PLU
        /// </summary>
        public string Price { get; private set; }

        /// <summary>
        /// Tipo de etiqueta
        /// </summary>
        public string LabelFormat { get; private set; }

        /// <summary>
        /// Tipo de codificación de datos del código de barras
        /// </summary>
        public string CodeBarFormat { get; private set; }

        /// <summary>
        /// Datos del código de barras
        /// </summary>
        public string CodeBar { get; private set; }

        /// <summary>
        /// Información complementaria
        /// </summary>
        public string CodeBarFormatValueXX { get; private set; }

        /// <summary>
        /// Grupo de precio
        /// </summary>
        public string CodeGroup { get; private set; }

        /// <summary>
        /// Días de caducidad
        /// </summary>
        public string ExpirationDays { get; private set; }

        /// <summary>
        /// Cantidad de unidades del PLU
        /// </summary>
        public string UnitsQuantity { get; private set; }

        /// <summary>
        /// Símbolo que identifica las unidades a pesar.
        /// </summary>
        public string UnitsSymbol { get; private set; }

        /// <summary>
        /// Tamaño de fuente de la primera línea de la descripción
        /// </summary>
        public string FirstLine_FontSize { get; private set; }

        /// <summary>
        /// Longitud de los datos de la 1ª parte de la descripción
        /// </summary>
        public string FirstLine_Length { get; private set; }

        /// <summary>
        /// Texto de la 1ª parte de la descripción
        /// </summary>
        public string FirstLine_Description { get; private set; }


        /// <summary>
        /// Marca de inicio de la 2ª línea de la descripción
        /// </summary>
        public string SecondLine_StartMark { get; private set; }

        /// <summary>
        /// Tamaño de fuente de la 2ª línea de la descripción
        /// </summary>
        public string SecondLine_FontSize { get; private set; }

        /// <summary>
        /// Longitud de los datos de la 2ª parte de la descripción
        /// </summary>
        public string SecondLine_Length { get; private set; }

        /// <summary>
        /// Texto de la 2ª parte de la descripción
        /// </summary>
        public string SecondLine_Description { get; private set; }


        /// <summary>
        /// Marca de final de la descripción
        /// </summary>
        public string EndDescriptionMark { get; private set; }

        /// <summary>
        /// Marca de final del PLU
        /// </summary>
        public string EndPluMark { get; private set; }

        #endregion

        #region - Constructores -

        /// <summary>
        /// Representa los datos de un PLU perecedero no pesado para enviar a una balanza
        /// de la marca 'Dibal'.
        /// </summary>
        public PluSendDataParameter_UnweighableWithExpiration(int numberPlu, int price, EnumCodeBarFormat codeBarFormat, string codeBar, EnumCodeBarFormat_ValueXx codeBarFormatValueXx,
            int codeGroup, int expirationDays, int unitsQuantity, string firstLineDescriptionDecoded, string secondLineDescriptionDecoded = "")
        {
            // Any validation failure is caught below, so the constructor never throws; callers
            // must check DataOk and ErrorMsg.
            try
            {
                #region - Ajustar al formato del PLU -
                //Estos PLU tienen más campos obligatorios que los no pesados sin vencimiento

                //Número de producto
                if ((numberPlu < 1) || (numberPlu > 99999))
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código \'{0}\', el código de producto debe estar entre (1-99999).", numberPlu));
                // The product number is written as zero-padded decimal digits, not hex, in 8
                // characters; for example 123 becomes 00000123.
                NumberPlu = numberPlu.ToString().PadLeft(8, '0');

                //Elementos fijos en los datos del tipo de PLU que son los mismos en todos los pluses perecederos no pesados
                Status_1_PLU = ConstPlu.Status_1_PLU_UnweighableWithExpiration; Status_2_PLU = ConstPlu.Status_2_PLU_UnweighableWithExpiration;

                //Precio
                if (price < 1 || price > 99999999)
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código '{0}', el precio debe estar entre (1-{1}).", NumberPlu, 99999999));
                // The price is zero-padded decimal; the 99999999 limit keeps it to the 8 characters, so
                // no later field shifts.
                Price = price.ToString().PadLeft(8, '0');

                //Elementos fijos
                LabelFormat = ConstPlu.LabelFormat;

                //Tipo de código de barras
                CodeBarFormat = ((int)codeBarFormat).ToString("X2");

                //Código de barras
                if (string.IsNullOrEmpty(codeBar)) codeBar = "";
                // The barcode is cut or right-padded with '0' to exactly 12 characters so the
                // record layout stays fixed; for example "2001" becomes "200100000000".
                if (codeBar.Length > 12) codeBar = codeBar.Substring(0, 12);
                CodeBar = codeBar.PadRight(12, '0');

                //Valor complementario del cód. barras
                CodeBarFormatValueXX = ((int)codeBarFormatValueXx).ToString("X2");

                //Código de grupo
                CodeGroup = codeGroup.ToString().PadLeft(4, '0');

                //Días de caducidad
                ExpirationDays = expirationDays.ToString().PadLeft(4, '0');

                //Unidades
                UnitsQuantity = unitsQuantity.ToString().PadLeft(4, '0');
                // Group, expiry days and units are zero-padded decimal with 4 characters and are
                // not range-checked here, so values above 9999 widen the record.
                UnitsSymbol = "00"; //Esto no se sabe lo que representa (dejarlo en cero)

                //Tamaño de la fuente
                FirstLine_FontSize = ConstPlu.FontSize;
                // An empty first line is replaced by a placeholder because the reader rejects a
                // zero-length line.
                if ((string.IsNullOrEmpty(firstLineDescriptionDecoded)) || (firstLineDescriptionDecoded.Length < 1))
                    firstLineDescriptionDecoded = "SIN DESCRIPCION";

                //Longitud máxima de la descripción
                if (firstLineDescriptionDecoded.Length > 255)
                    firstLineDescriptionDecoded = firstLineDescriptionDecoded.Substring(0, 255);

                //Longitud y datos de la descripción
                FirstLine_Length = firstLineDescriptionDecoded.Length.ToString("X2");
                // Only this encoder converts the descriptions to upper case before encoding.
                FirstLine_Description = HexConverter.EncodeAsciiToHexStringLine(firstLineDescriptionDecoded.ToUpper());

                //Verificar si la descripción tiene segunda línea
                if (!string.IsNullOrEmpty(secondLineDescriptionDecoded))
                {
                    //El tamaño de la fuente de la 2ª línea de la descripción
                    SecondLine_StartMark = ConstPlu.SecondLineStartMark;
                    // The 255-character cap keeps the length within the single byte written by X2;
                    // for example 255 becomes "FF".
                    SecondLine_FontSize = ConstPlu.FontSize;
                    if (secondLineDescriptionDecoded.Length > 255)
                        secondLineDescriptionDecoded = secondLineDescriptionDecoded.Substring(0, 255);

                    //La longitud total y los datos de la 2ª línea de la descripción
                    SecondLine_Length = secondLineDescriptionDecoded.Length.ToString("X2");
                    // The length byte counts characters, so the encoder must produce two hex
                    // characters per character for the record to stay aligned.
                    SecondLine_Description = HexConverter.EncodeAsciiToHexStringLine(secondLineDescriptionDecoded.ToUpper());

                }
                else
                {
                    //Inicializar estos valores a cadena vacía
                    SecondLine_StartMark = "";
                    // Empty strings are needed here because CalculateTotalLength and
                    // FormattedFullDataLine read the length of every field.
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";

                }

                //Cierre y terminación del PLU en traza
                EndDescriptionMark = ConstPlu.EndDescriptionMark;
                // Every field must be set before the total is computed, since the length field
                // depends on all of them.
                EndPluMark = ConstPlu.EndPluMark;

                //Calcular la longitud total del registro del PLU
                int longitudTotal = CalculateTotalLength();

                //Obtener la longitud para codificar del PLU actual
                Length = HexConverter.IntGetHex((longitudTotal / 2), 4);

                //Actualizar la bandera de carga exitosa de datos de PLU
                DataOk = true;

                #endregion

            }
            catch (Exception ex)
            {
                //Construir el mensaje de error
                ErrorMsg = "Error de codificación PLU. 'EnumPluType.UnweighableWithExpiration' (201): " + ex.Message;

            }

        }  //FIN Constructor PLU no pesado perecedero


        #endregion

        #region - Metodos Privados -

        /// <summary>
        /// Calcular el número total de caracteres que forman el bloque completo del PLU a enviar
        /// a la balanza.
        /// </summary>
        private int CalculateTotalLength()
        {
            // The 4 stands for the length field itself, which is not yet set when this runs; the
            // sum counts hex characters, so it is always even.
            return (
                NumberPlu.Length + 4 + Status_1_PLU.Length + Status_2_PLU.Length + Price.Length + LabelFormat.Length + CodeBarFormat.Length + CodeBar.Length +
                CodeBarFormatValueXX.Length + CodeGroup.Length + ExpirationDays.Length + UnitsQuantity.Length + UnitsSymbol.Length + FirstLine_FontSize.Length +
                FirstLine_Length.Length + FirstLine_Description.Length + SecondLine_StartMark.Length + SecondLine_FontSize.Length + SecondLine_Length.Length +
                SecondLine_Description.Length + EndDescriptionMark.Length + EndPluMark.Length);

        }

        #endregion

        #region - Metodos publicos -

        /// <summary>
        /// Entrega el campo concatenado del PLU actual.
        /// </summary>
        public string FormattedFullDataLine()
        {
            // The field order here must match the order in CalculateTotalLength and the layout the
            // scale expects.
            return NumberPlu + Length + Status_1_PLU + Status_2_PLU + Price + LabelFormat + CodeBarFormat + CodeBar + CodeBarFormatValueXX + CodeGroup + ExpirationDays + UnitsQuantity + UnitsSymbol +
                    FirstLine_FontSize + FirstLine_Length + FirstLine_Description + SecondLine_StartMark + SecondLine_FontSize + SecondLine_Length + SecondLine_Description
                    + EndDescriptionMark + EndPluMark;


        }  //FIN método publico FormattedFullDataLine

        #endregion

    }  //FIN Clase PluSendDataParameter_UnweighableWithExpiration

}  //FIN Namespace EvteTia
