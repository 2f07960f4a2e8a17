using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    /// <summary>
    /// Representa los datos de un PLU perecedero pesado para enviar a una balanza
    /// de la marca 'Dibal'.
    /// </summary>
    public class PluSendDataParameter_WeighableWithExpiration : IPluSendDataParameter
    {
        #region - Propiedades -

        /// <summary>
        /// Expone el enumerador que identifica el tipo de PLU.
        /// </summary>
        public EnumPluType PluType { get { return EnumPluType.WeighableWithExpiration; } }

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
        /// Datos reservados
        /// </summary>
        public string Reserved { get; private set; }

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
        /// Representa los datos de un PLU perecedero pesado para enviar a una balanza
        /// de la marca 'Dibal'.
        /// </summary>
        public PluSendDataParameter_WeighableWithExpiration(int numberPlu, int price, EnumCodeBarFormat codeBarFormat, string codeBar, EnumCodeBarFormat_ValueXx codeBarFormatValueXx, 
            int codeGroup, int expirationDays, string firstLineDescriptionDecoded, string secondLineDescriptionDecoded = "" )
        {
            // Errors are caught below, so the constructor never throws; DataOk stays false and
            // ErrorMsg holds the cause.
            try
            {
                #region - Ajustar al formato del PLU -
                //Estos PLU tienen más campos obligatorios que los no pesados sin vencimiento

                //Número de producto
                if ((numberPlu < 1) || (numberPlu > 99999))
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código \'{0}\', el código de producto debe estar entre (1-99999).", numberPlu));
                // The product number must be 1 to 99999 and is written as 8 zero-padded decimal
                // digits.
                NumberPlu = numberPlu.ToString().PadLeft(8, '0');

                //Elementos fijos en los datos del tipo de PLU que son los mismos en todos los pluses perecederos pesados
                Status_1_PLU = ConstPlu.Status_1_PLU_WeighableWithExpiration; Status_2_PLU = ConstPlu.Status_2_PLU_WeighableWithExpiration;

                //Precio
                if (price < 1 || price > 99999999)
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código '{0}', el precio debe estar entre (1-{1}).", NumberPlu, 99999999));
                // These type markers are the ones PluRawData_WeighableWithExpiration requires, so
                // records built here pass its type checks.
                Price = price.ToString().PadLeft(8, '0');

                //Elementos fijos
                LabelFormat = ConstPlu.LabelFormat;

                //Tipo de código de barras
                CodeBarFormat = ((int)codeBarFormat).ToString("X2");

                //Código de barras
                if (string.IsNullOrEmpty(codeBar)) codeBar = "";
                if (codeBar.Length > 12) codeBar = codeBar.Substring(0, 12);
                // The barcode is cut or right-padded with '0' to exactly 12 characters, the width
                // the reader expects.
                CodeBar = codeBar.PadRight(12, '0');

                //Valor complementario del cód. barras
                CodeBarFormatValueXX = ((int)codeBarFormatValueXx).ToString("X2");

                //Código de grupo
                CodeGroup = codeGroup.ToString().PadLeft(4, '0');

                //Días de caducidad
                ExpirationDays = expirationDays.ToString().PadLeft(4, '0');

                //Dato reservado
                Reserved = "0000000000000000";

                //Tamaño de la fuente
                FirstLine_FontSize = ConstPlu.FontSize;
                // An empty first line gets a placeholder, since the reader rejects a zero-length
                // first line.
                if ((string.IsNullOrEmpty(firstLineDescriptionDecoded)) || (firstLineDescriptionDecoded.Length < 1))
                    firstLineDescriptionDecoded = "SIN DESCRIPCION";

                //Longitud máxima de la descripción
                if (firstLineDescriptionDecoded.Length > 255)
                    firstLineDescriptionDecoded = firstLineDescriptionDecoded.Substring(0, 255);

                //Longitud y datos de la descripción
                FirstLine_Length = firstLineDescriptionDecoded.Length.ToString("X2");
                // The description length byte counts characters, so the encoded hex has twice as
                // many characters.
                FirstLine_Description = HexConverter.EncodeAsciiToHexStringLine(firstLineDescriptionDecoded);

                //Verificar si la descripción tiene segunda línea
                if (!string.IsNullOrEmpty(secondLineDescriptionDecoded))
                {
                    //El tamaño de la fuente de la 2ª línea de la descripción
                    SecondLine_StartMark = ConstPlu.SecondLineStartMark;
                    // The second line is limited to 255 characters so its length fits in the
                    // one-byte X2 field.
                    SecondLine_FontSize = ConstPlu.FontSize;
                    if (secondLineDescriptionDecoded.Length > 255)
                        secondLineDescriptionDecoded = secondLineDescriptionDecoded.Substring(0, 255);

                    //La longitud total y los datos de la 2ª línea de la descripción
                    SecondLine_Length = secondLineDescriptionDecoded.Length.ToString("X2");
                    SecondLine_Description = HexConverter.EncodeAsciiToHexStringLine(secondLineDescriptionDecoded);

                }
                else
                {
                    //Inicializar estos valores a cadena vacía
                    SecondLine_StartMark = "";
                    // Empty strings let the reader find the 0C end mark right after the first
                    // line.
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";

                }

                //Cierre y terminación del PLU en traza
                EndDescriptionMark = ConstPlu.EndDescriptionMark;
                // The total is computed only after all fields, including both marks, are set.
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

        }  //FIN Constructor PLU pesado perecedero

        #endregion

        #region - Metodos Privados -

        /// <summary>
        /// Calcular el número total de caracteres que forman el bloque completo del PLU a enviar
        /// a la balanza.
        /// </summary>
        private int CalculateTotalLength()
        {
            // The 4 counts the still-unset length field; the sum includes the 16-character
            // reserved block.
            return (
                NumberPlu.Length + 4 + Status_1_PLU.Length + Status_2_PLU.Length + Price.Length + LabelFormat.Length + CodeBarFormat.Length + CodeBar.Length + 
                CodeBarFormatValueXX.Length + CodeGroup.Length + ExpirationDays.Length + Reserved.Length + FirstLine_FontSize.Length + FirstLine_Length.Length + 
                FirstLine_Description.Length + SecondLine_StartMark.Length + SecondLine_FontSize.Length + SecondLine_Length.Length + SecondLine_Description.Length + 
                EndDescriptionMark.Length + EndPluMark.Length);

        }

        #endregion

        #region - Metodos publicos -

        /// <summary>
        /// Entrega el campo concatenado del PLU actual.
        /// </summary>
        public string FormattedFullDataLine()
        {
            // The field order must match both CalculateTotalLength and the positions read by
            // PluRawData_WeighableWithExpiration.
            return NumberPlu + Length + Status_1_PLU + Status_2_PLU + Price + LabelFormat + CodeBarFormat + CodeBar + CodeBarFormatValueXX + CodeGroup + ExpirationDays + Reserved +
                FirstLine_FontSize + FirstLine_Length + FirstLine_Description + SecondLine_StartMark + SecondLine_FontSize + SecondLine_Length + SecondLine_Description
                + EndDescriptionMark + EndPluMark;

        }  //FIN método publico FormattedFullDataLine

        #endregion

    }  //FIN Clase PluSendDataParameter_WeighableWithExpiration

}  //FIN Namespace EvteTia
