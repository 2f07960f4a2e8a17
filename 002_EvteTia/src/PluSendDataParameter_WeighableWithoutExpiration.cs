using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    /// <summary>
    /// Representa los datos de un PLU no perecedero pesado para enviar a una balanza
    /// de la marca 'Dibal'.
    /// </summary>
    public class PluSendDataParameter_WeighableWithoutExpiration : IPluSendDataParameter
    {
        #region - Propiedades -

        /// <summary>
        /// Expone el enumerador que identifica el tipo de PLU.
        /// </summary>
        public EnumPluType PluType { get { return EnumPluType.WeighableWithoutExpiration; } }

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
        /// Representa los datos de un PLU no perecedero pesado para enviar a una balanza
        /// de la marca 'Dibal'.
        /// </summary>
        public PluSendDataParameter_WeighableWithoutExpiration(int numberPlu, int price, EnumCodeBarFormat codeBarFormat, string codeBar, EnumCodeBarFormat_ValueXx codeBarFormatValueXx,
            int codeGroup, string firstLineDescriptionDecoded, string secondLineDescriptionDecoded = "")
        {
            // Errors are caught below, so callers must check DataOk and ErrorMsg rather than
            // expect an exception.
            try
            {
                #region - Ajustar al formato del PLU -

                //Número de producto
                if ((numberPlu < 1) || (numberPlu > 99999))
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código \'{0}\', el código de producto debe estar entre (1-99999).", numberPlu));
                // The product number must be 1 to 99999 and is written as 8 zero-padded decimal
                // digits.
                NumberPlu = numberPlu.ToString().PadLeft(8, '0');

                //Tipo de PLU (Parte 1, 2 Bytes)
                Status_1_PLU = ConstPlu.Status_1_PLU_WeighableWithoutExpiration;

                //Tipo de PLU (Parte 2, 3 Bytes)
                Status_2_PLU = ConstPlu.Status_2_PLU_WeighableWithoutExpiration;

                //Precio
                if (price < 1 || price > 99999999)
                    throw new Exception(string.Format("Error, no es posible codificar PLU con código '{0}', el precio debe estar entre (1-{1}).", NumberPlu, 99999999));
                // The price is zero-padded decimal text of at most 8 digits, so the record keeps its
                // length.
                Price = price.ToString().PadLeft(8, '0');

                //Tipo de etiqueta (1 Byte)
                LabelFormat = ConstPlu.LabelFormat;

                //Tipo de código (1 Byte)
                CodeBarFormat = ((int)codeBarFormat).ToString("X2");

                //Código de barras (6 Bytes)
                if (string.IsNullOrEmpty(codeBar)) codeBar = "";
                if (codeBar.Length > 12) codeBar = codeBar.Substring(0, 12);
                // The barcode is forced to exactly 12 characters by truncating or right-padding
                // with '0'.
                CodeBar = codeBar.PadRight(12, '0');

                //Información complementaria del código de barras
                CodeBarFormatValueXX = ((int)codeBarFormatValueXx).ToString("X2");

                //Grupo de precio (1 a 996)
                if ((codeGroup < 0) || (codeGroup > 996)) throw new Exception("Error. El codigo del grupo debe ser un numero entre (1-996).");
                // The check accepts 0 to 996 although the message states 1 to 996.
                CodeGroup = codeGroup.ToString().PadLeft(4, '0');

                //Tamaño de la fuente
                FirstLine_FontSize = ConstPlu.FontSize;
                // An empty first line gets a placeholder text so its length byte is never zero.
                if ((string.IsNullOrEmpty(firstLineDescriptionDecoded)) || (firstLineDescriptionDecoded.Length < 1))
                    firstLineDescriptionDecoded = "SIN DESCRIPCION";

                //Longitud máxima de la descripción
                if (firstLineDescriptionDecoded.Length > 255)
                    firstLineDescriptionDecoded = firstLineDescriptionDecoded.Substring(0, 255);

                //Longitud y datos de la descripción
                FirstLine_Length = firstLineDescriptionDecoded.Length.ToString("X2");
                FirstLine_Description = HexConverter.EncodeAsciiToHexStringLine(firstLineDescriptionDecoded);

                //Verificar si la descripción tiene segunda línea
                if (!string.IsNullOrEmpty(secondLineDescriptionDecoded))
                {
                    //El tamaño de la fuente de la 2ª línea de la descripción
                    SecondLine_StartMark = ConstPlu.SecondLineStartMark;
                    // The second line is capped at 255 characters so its length fits in one byte.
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
                    // Empty strings keep the length sum and concatenation working when there is no
                    // second line.
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";

                }

                //Cierre y terminación del PLU en traza
                EndDescriptionMark = ConstPlu.EndDescriptionMark;
                // Every field must be set before the total is computed.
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

        }  //FIN Constructor PLU pesado no perecedero


        #endregion

        #region - Metodos Privados -

        /// <summary>
        /// Calcular el número total de caracteres que forman el bloque completo del PLU a enviar
        /// a la balanza.
        /// </summary>
        private int CalculateTotalLength()
        {
            // The 4 stands for the length field, which is set from this sum afterwards; halving
            // the even total gives the byte count.
            return (
                NumberPlu.Length + 4 + Status_1_PLU.Length + Status_2_PLU.Length + Price.Length + LabelFormat.Length + CodeBarFormat.Length + CodeBar.Length +
                CodeBarFormatValueXX.Length + CodeGroup.Length + FirstLine_FontSize.Length + FirstLine_Length.Length + FirstLine_Description.Length + 
                SecondLine_StartMark.Length + SecondLine_FontSize.Length + SecondLine_Length.Length + SecondLine_Description.Length + 
                EndDescriptionMark.Length + EndPluMark.Length);

        }

        #endregion

        #region - Metodos publicos -

        /// <summary>
        /// Entrega el campo concatenado del PLU actual.
        /// </summary>
        public string FormattedFullDataLine()
        {
            // The concatenation order must match the sum above and the layout the scale expects.
            return NumberPlu + Length + Status_1_PLU + Status_2_PLU + Price + LabelFormat + CodeBarFormat + CodeBar + CodeBarFormatValueXX + CodeGroup +
                FirstLine_FontSize + FirstLine_Length + FirstLine_Description + SecondLine_StartMark + SecondLine_FontSize + SecondLine_Length + SecondLine_Description
                + EndDescriptionMark + EndPluMark;

        }  //FIN método publico FormattedFullDataLine

        #endregion

    }  //FIN Clase PluSendDataParameter_WeighableWithoutExpiration

}  //FIN Namespace EvteTia
