using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    /// <summary>
    /// Representa los datos de un PLU perecedero pesado desde una balanza Dibal.
    /// En la configuración de la balanza este PLU se conoce como 'PLU perecedero pesado (Valorado)'.
    /// </summary>
    public class PluRawData_WeighableWithExpiration : IPluRawData
    {
        #region - Propiedades -

        /// <summary>
        /// Expone el enumerador que identifica el tipo de PLU.
        /// </summary>
        public EnumPluType PluType { get { return EnumPluType.WeighableWithExpiration; } }

        /// <summary>
        /// Expone true o false para indicar si los datos fueron decodificados exitosamente
        /// </summary>
        public bool DataOk { get; private set; }

        /// <summary>
        /// Número o nombre del producto
        /// </summary>
        public string NumberPlu { get; private set; }

        /// <summary>
        /// Longitud de la parte a continuación de este campo
        /// </summary>
        public string Length { get; private set; }

        /// <summary>
        /// Tipo de PLU 1ª parte
        /// </summary>
        public string Status_1_PLU { get; private set; }

        /// <summary>
        /// Tipo de PLU 2ª parte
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
        /// Reservado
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

        #region - Metodos -

        /// <summary>
        /// Obtiene los datos de un PLU perecedero/pesado desde una cadena de datos hexadecimal devuelta por la balanza,
        /// a un objeto del tipo: PluRawData_WeighableWithExpiration.
        /// </summary>
        /// <param name="hexData">Los datos hexadecimales de la balanza</param>
        public (bool Ok, string ErrorMessage) FillProperties(string hexData)
        {
            //Preparar la data para el resultado de este proceso
            (bool result, string errorMsg) pairResult = (false, "");

            //Verificar datos de entrada
            if (string.IsNullOrEmpty(pairResult.errorMsg))
                if (hexData == null) pairResult.errorMsg = "Error de decodificación PLUs (42): Datos de entrada iguales a null.";

            // A null input has already set the message, so every later check is guarded by an
            // empty message and never dereferences a null hexData.
            if (string.IsNullOrEmpty(pairResult.errorMsg))
                if (hexData.Equals("E2")) pairResult.errorMsg = "Error de decodificación PLUs (45): Datos de entrada indican " +
                        " que la balanza no tiene PLUs almacenados. Solo caracter de terminacion \'E2\'.";

            // 38 hex characters cover the fixed part up to the end of the barcode, so shorter
            // input cannot reach the field checks; it still does not cover the whole record, so
            // Substring can throw later and lands in the catch.
            if (string.IsNullOrEmpty(pairResult.errorMsg))
                if (hexData.Length < 38) pairResult.errorMsg = "Error de decodificación PLUS (48): No se puede decodificar por que los datos hexadecimPales están corruptos.";

            //Verificar que no se haya generado mensaje de error en los pasos anteriores
            if (pairResult.errorMsg.Length > 0) { return pairResult; }

            //Si la validación anterior es exitosa, continuar decodificando
            try
            {   //Inicializar posición para desencapsular los datos del PLU
                // inicio counts hex characters, not bytes, so every field advances it by twice its
                // byte size.
                int inicio = 0;

                //PLU 1ª parte = 4 Bytes
                NumberPlu = hexData.Substring(inicio, 8);
                // The product number is read as decimal digits, not hex, so a record with letters
                // in this field fails the parse and aborts the decode.
                inicio += 8;
                // int.TryParse also accepts a sign or surrounding whitespace, so only plain digit
                // records pass by convention of the encoder, which pads with zeros.
                if (!int.TryParse(NumberPlu, out int intNumberPlu))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU con código '{0}'.", NumberPlu));

                //Longitud = 2 Bytes
                Length = hexData.Substring(inicio, 4);
                inicio += 4;
                // The declared length is in bytes, so it must equal half the hex string length;
                // for example 0x002C = 44 bytes requires 88 hex characters.
                int length = HexConverter.DecodeNumber(Length);
                // This compares against the whole string, including the number and length fields,
                // while the encoders write half the total length, so both sides count the same
                // span.
                if (((length * 2) != hexData.Length))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU largo de cadena insuficiente, indica error de lectura Largo: \'{0}\'.", Length));

                //Tipo de PLU = 2 Bytes
                Status_1_PLU = hexData.Substring(inicio, 4).ToUpper();
                inicio += 4;
                // 9401 and 7D2009 are the same type markers the weighed-with-expiry encoder
                // writes, so only records of this exact type are accepted.
                if (!Status_1_PLU.Equals(ConstPlu.Status_1_PLU_WeighableWithExpiration))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tipo de PLU asignado incorrectamente Status_1_PLU: \'{1}\'.", NumberPlu, Status_1_PLU));

                //Tipo de PLU = 3 Bytes
                Status_2_PLU = hexData.Substring(inicio, 6).ToUpper();
                inicio += 6;
                if (!Status_2_PLU.Equals(ConstPlu.Status_2_PLU_WeighableWithExpiration))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tipo de PLU asignado incorrectamente Status_2_PLU: \'{1}\'.", NumberPlu, Status_2_PLU));

                //Precio = 4 Bytes
                Price = hexData.Substring(inicio, 8).ToUpper();
                // The price is kept as raw hex text in upper case and is not validated or
                // converted.
                inicio += 8;

                //Formato de etiqueta = 1 Byte
                LabelFormat = hexData.Substring(inicio, 2);
                inicio += 2;
                // The label format is compared case-sensitively without ToUpper, though it only
                // contains digits.
                if (!LabelFormat.Equals(ConstPlu.LabelFormat))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' formato de etiqueta debe ser \'11\', " +
                        "indica error de lectura LabelFormat: \'{1}\'.", NumberPlu, LabelFormat));

                //Tipo de código = 1 Byte
                CodeBarFormat = hexData.Substring(inicio, 2);
                // Barcode format, barcode, extra value, group, expiry days and reserved data are
                // copied as text with no checks; their widths alone keep the position aligned.
                inicio += 2;

                //Código de barras = 12 caracteres hexadecimales = 6 Bytes
                CodeBar = hexData.Substring(inicio, 12);
                inicio += 12;

                //Información complementaria = 1 Byte
                CodeBarFormatValueXX = hexData.Substring(inicio, 2);
                inicio += 2;

                //Grupo de precio = 2 Bytes
                CodeGroup = hexData.Substring(inicio, 4);
                inicio += 4;

                //Días de caducidad
                ExpirationDays = hexData.Substring(inicio, 4);
                inicio += 4;

                //Reservado
                Reserved = hexData.Substring(inicio, 16);
                // The reserved block is 8 bytes, matching the sixteen zeros the encoder writes.
                inicio += 16;

                #region - Primera parte de la descripción -

                //Tamaño de fuente = 1 Byte
                FirstLine_FontSize = hexData.Substring(inicio, 2);
                inicio += 2;

                // The font size must match the fixed 06 that the encoders always write.
                if (!FirstLine_FontSize.Equals(ConstPlu.FontSize))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tamaño de fuente diferente de \'06\'. Tamaño de fuente: \'{1}\'.", NumberPlu, FirstLine_FontSize));

                //Longitud de los datos   1-47 = 1 Byte
                FirstLine_Length = hexData.Substring(inicio, 2);
                inicio += 2;

                //Decodificar longitud
                int intFirstLine_Length = HexConverter.DecodeNumber(FirstLine_Length);
                // A zero length is rejected because the encoders never send an empty first line;
                // they substitute a placeholder text.
                if (intFirstLine_Length < 1)
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tamaño de fuente diferente de \'06\'. Tamaño de fuente: \'{1}\'.", NumberPlu, FirstLine_FontSize));

                //Decodificar descripción
                FirstLine_Description = hexData.Substring(inicio, (intFirstLine_Length * 2));
                // The description stays as hex text; it is not decoded back to characters here.
                inicio += (intFirstLine_Length * 2);

                #endregion

                #region - Validar si existe la segunda línea en la descripción -

                // A 0D byte right after the first line marks the optional second line; otherwise
                // the next byte must be the 0C end mark.
                if (hexData.Substring(inicio, 2).Equals(ConstPlu.SecondLineStartMark))
                {
                    #region - Segunda parte de la descripción -

                    //Marca de inicio de texto alternativo = 1 Byte
                    SecondLine_StartMark = hexData.Substring(inicio, 2);
                    inicio += 2;

                    //Tamaño de fuente = 1 Byte
                    SecondLine_FontSize = hexData.Substring(inicio, 2);
                    inicio += 2;
                    if (!SecondLine_FontSize.Equals(ConstPlu.FontSize))
                        throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tamaño de fuente diferente de \'06\'. Tamaño de fuente segunda linea: \'{1}\'.", NumberPlu, SecondLine_FontSize));

                    //Longitud de los datos   1-46 = 1 Byte
                    SecondLine_Length = hexData.Substring(inicio, 2);
                    inicio += 2;

                    //Decodificar longitud
                    int intSecondLine_Length = HexConverter.DecodeNumber(SecondLine_Length);
                    // The message reused here reports the font size even though the check is on
                    // the length.
                    if (intSecondLine_Length < 1)
                        throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\' tamaño de fuente diferente de \'06\'. Tamaño de fuente: \'{1}\'.", NumberPlu, SecondLine_FontSize));

                    //Decodificar descripción
                    SecondLine_Description = hexData.Substring(inicio, (intSecondLine_Length * 2));
                    inicio += (intSecondLine_Length * 2);

                    #endregion

                }
                else
                {
                    //Establecer campos inexistentes en esta segunda linea
                    SecondLine_StartMark = "";
                    // Empty strings, not null, keep the properties consistent with the encoders
                    // when there is no second line.
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";

                }

                #endregion

                //Posiciones finales de control del PLU
                EndDescriptionMark = hexData.Substring(inicio, 2);
                inicio += 2;
                // 0C after the description and 00 as the final byte confirm the position stayed
                // aligned through the variable-length lines.
                if (!EndDescriptionMark.Equals(ConstPlu.EndDescriptionMark))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\'. Se perdió la secuencia de datos luego de leer la descripción.", NumberPlu));

                EndPluMark = hexData.Substring(inicio, 2);
                inicio += 2;
                if (!EndPluMark.Equals(ConstPlu.EndPluMark))
                    throw new Exception(string.Format("Error, no es posible decodificar PLU \'{0}\'. Se perdió la secuencia de datos luego de leer la descripción.", NumberPlu));

                //Actualizar los valores de respuesta
                pairResult.result = true;
                // DataOk is set only after every check passes; on failure it keeps its earlier
                // value.
                DataOk = true;

            }
            catch (Exception ex)
            {
                //Error de decodificación, no se pudo obtener alguno de los datos del PLU
                pairResult.errorMsg += "Error de decodificación de PLU de tipo 'EnumPluType.WeighableWithExpiration' (191): " + ex.Message;

            }

            //Terminar y devolver respuesta
            return pairResult;
        }

        #endregion

    }  //FIN Clase PluRawData_WeighableWithExpiration

}  //FIN Namespace EvteTia
