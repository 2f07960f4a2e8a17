/*
 * Decodes one hex-text record of a weighed PLU without shelf life into string properties, each
 * holding its field's raw hex. FillProperties rejects null, the lone terminator and very short
 * input. It then advances one offset i through the fixed fields, checking the type codes, label
 * format, font sizes and marks against ConstPlu, and reads one required and one optional
 * length-prefixed description. Every failure inside this walk, including Substring running past
 * the end, becomes the returned message through the catch; only a complete pass sets Ok and
 * DataOk.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    /// <summary>
    /// Weighed PLU without shelf life: no unit quantity or unit symbol, so the description font
    /// comes straight after the group code.
    /// </summary>
    public class PluRawData_WeighableWithoutExpiration : IPluRawData, IScaleRawData
    {
        #region ENUM

        public EnumPluType PluType => EnumPluType.WeighableWithoutExpiration;

        /// <summary>
        /// Starts false and becomes true only after a complete, fully checked pass of
        /// FillProperties.
        /// </summary>
        public bool DataOk { get; private set; }

        #endregion

        #region PROPERTIES

        public string NumberPlu { get; private set; }
        public string Length { get; private set; }
        public string Status_1_PLU { get; private set; }
        public string Status_2_PLU { get; private set; }
        public string Price { get; private set; }
        public string LabelFormat { get; private set; }
        public string CodeBarFormat { get; private set; }
        public string CodeBar { get; private set; }
        public string CodeBarFormatValueXX { get; private set; }
        /// <summary>
        /// This is the last fixed field before the descriptions in this layout; there is no
        /// expiration or unit property.
        /// </summary>
        public string CodeGroup { get; private set; }
        public string FirstLine_FontSize { get; private set; }
        public string FirstLine_Length { get; private set; }
        public string FirstLine_Description { get; private set; }
        public string SecondLine_StartMark { get; private set; }
        public string SecondLine_FontSize { get; private set; }
        public string SecondLine_Length { get; private set; }
        public string SecondLine_Description { get; private set; }
        public string EndDescriptionMark { get; private set; }
        public string EndPluMark { get; private set; }

        #endregion

        /// <summary>
        /// Same record checks as the counted types, with a shorter fixed part since the unit fields
        /// are absent.
        /// </summary>
        public (bool Ok, string ErrorMessage) FillProperties(string hexData)
        {
            #region MANAGE INPUT DATA

            // The result starts as not Ok with an empty message. Each early check runs only while
            // the message is still empty, so the first problem found wins.
            var result = (Ok: false, ErrorMessage: "");

            // Must come first, because the Equals and Length calls below would fail on null.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData == null)
                result.ErrorMessage = "Error de decodificación PLUs (42): Datos de entrada iguales a null.";

            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Equals("E2"))
                result.ErrorMessage = $"Error de decodificación PLUs (45): Datos de entrada indican  que la balanza no tiene PLUs almacenados. Solo caracter de terminacion 'E2'.";

            // Here the smallest full record is 56 fixed characters, plus two for a one-byte
            // description and four for the end marks, giving 62 characters with length field 001F.
            // The 0x26 (38) test only screens out much shorter input; anything in between fails
            // later in Substring.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Length < 0x26)
                result.ErrorMessage = $"Error de decodificación PLUS (48): No se puede decodificar por que los datos hexadecimPales están corruptos.";

            #endregion

            // Early rejections leave here without the prefix that the catch adds.
            if (result.ErrorMessage.Length > 0) return result;


            #region TRY CATCH
            try
            {
                #region ALLOCATION  DATA

                int i = 0;


                // Offsets: number 0–7, length 8–11, status 12–21, price 22–29, label format 30–31,
                // bar-code format 32–33, bar code 34–45, CodeBarFormatValueXX 46–47, group 48–51,
                // font 52–53, first-line length 54–55, description from 56.
                NumberPlu = hexData.Substring(i, 8);
                i = i + 8;
                if (!int.TryParse(NumberPlu, out int iNumberPlu)) throw new Exception($"Error, no es posible decodificar PLU con código '{NumberPlu}'.");

                Length = hexData.Substring(i, 4);
                i = i + 4;
                var iLength = HexConverter.DecodeNumber(Length);
                // For a 62-character record the field must read 001F (31 bytes); any other value
                // rejects the record before the type checks run.
                if (!(iLength * 2 == hexData.Length)) throw new Exception($"Error, no es posible decodificar PLU largo de cadena insuficiente, indica error de lectura Largo: '{Length}'.");


                Status_1_PLU = hexData.Substring(i, 4).ToUpper();
                i = i + 4;
                // Status codes for the weighed type; they must match the one the converter used to
                // choose this class.
                if (!Status_1_PLU.Equals(ConstPlu.Status_1_PLU_WeighableWithoutExpiration)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tipo de PLU asignado incorrectamente Status_1_PLU: '{Status_1_PLU}'.");

                Status_2_PLU = hexData.Substring(i, 6).ToUpper();
                i = i + 6;
                if (!Status_2_PLU.Equals(ConstPlu.Status_2_PLU_WeighableWithoutExpiration)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tipo de PLU asignado incorrectamente Status_2_PLU: '{Status_2_PLU}'.");


                // Upper-cased but neither decoded nor checked; the eight hex characters are kept
                // as they are.
                Price = hexData.Substring(i, 8).ToUpper();
                i = i + 8;

                LabelFormat = hexData.Substring(i, 2);
                i = i + 2;
                if (!LabelFormat.Equals(ConstPlu.LabelFormat)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' formato de etiqueta debe ser '11', indica error de lectura LabelFormat: '{LabelFormat}'.");

                CodeBarFormat = hexData.Substring(i, 2);
                i = i + 2;

                CodeBar = hexData.Substring(i, 12);
                i = i + 12;


                CodeBarFormatValueXX = hexData.Substring(i, 2);
                i = i + 2;

                CodeGroup = hexData.Substring(i, 4);
                i = i + 4;


                // With no unit fields, this is 6 characters earlier than in the counted layouts.
                FirstLine_FontSize = hexData.Substring(i, 2);
                i = i + 2;
                if (!FirstLine_FontSize.Equals(ConstPlu.FontSize)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{FirstLine_FontSize}'.");


                FirstLine_Length = hexData.Substring(i, 2);
                i = i + 2;
                var iFirstLine_Length = HexConverter.DecodeNumber(FirstLine_Length);
                if (!(iFirstLine_Length >= 1)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{FirstLine_FontSize}'.");


                // With a first-line length of 05, this reads the 10 characters at 56–65 and leaves
                // i at 66.
                FirstLine_Description = hexData.Substring(i, iFirstLine_Length * 2);
                i = i + (iFirstLine_Length * 2);


                // Looks at the next byte without moving i; only a match with the start mark takes
                // the second-line branch.
                if (hexData.Substring(i, 2).Equals(ConstPlu.SecondLineStartMark))
                {
                    SecondLine_StartMark = hexData.Substring(i, 2);
                    i = i + 2;


                    SecondLine_FontSize = hexData.Substring(i, 2);
                    i = i + 2;
                    if (!SecondLine_FontSize.Equals(ConstPlu.FontSize)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente segunda linea: '{SecondLine_FontSize}'.");


                    // Works like the first line: a length of 03 reads six characters after this
                    // line's own start mark, font and length bytes.
                    SecondLine_Length = hexData.Substring(i, 2);
                    i = i + 2;
                    var iSecondLine_Length = HexConverter.DecodeNumber(SecondLine_Length);
                    if (!(iSecondLine_Length >= 1)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{SecondLine_FontSize}'.");


                    SecondLine_Description = hexData.Substring(i, iSecondLine_Length * 2);
                    i = i + (iSecondLine_Length * 2);

                }
                else
                {
                    // Cleared so that a reused object keeps no second-line text from an earlier
                    // record.
                    SecondLine_StartMark = "";
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";
                }

                // With a five-byte first line and no second line, the marks sit at 66–67 and
                // 68–69. That makes a 70-character record whose length field reads 0023.
                EndDescriptionMark = hexData.Substring(i, 2);
                i = i + 2;
                if (!EndDescriptionMark.Equals(ConstPlu.EndDescriptionMark)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}'. Se perdió la secuencia de datos luego de leer la descripción.");

                EndPluMark = hexData.Substring(i, 2);
                i = i + 2;
                if (!EndPluMark.Equals(ConstPlu.EndPluMark)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}'. Se perdió la secuencia de datos luego de leer la descripción.");


                #endregion

                // Reached only when every read and check above succeeded. On failure, fields read
                // before the failing step keep the values from this input.
                result.Ok = true;
                DataOk = true;

            }
            catch (Exception error)
            {
                // The exception text is appended after a fixed prefix, so the caller receives a
                // single message line.
                result.ErrorMessage += "Error de decodificación de PLU de tipo 'EnumPluType.WeighableWithExpiration' (191): " + error.Message;
            }
            #endregion

            return result;
        }
    }
}
