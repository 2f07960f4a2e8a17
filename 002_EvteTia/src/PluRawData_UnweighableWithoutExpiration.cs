/*
 * Decodes one PLU record handed over as a hex string into text properties, checking on the way
 * that it belongs to the unweighable-without-expiration type. FillProperties walks the string with
 * a running offset, cutting fixed-width fields in order and stopping with an exception at the
 * first field that fails its check. The catch turns that exception into the returned message. The
 * properties keep the raw hex text of each field, and DataOk is set to true only after every mark
 * through the end-of-PLU mark has matched.
 */
using EvteTia.System1;
using ObriTor.Helpers;
using System;

namespace EvteTia
{
    public class PluRawData_UnweighableWithoutExpiration : IPluRawData, IScaleRawData
    {
        #region ENUM

        public EnumPluType PluType => EnumPluType.UnweighableWithoutExpiration;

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
        public string CodeGroup { get; private set; }
        public string UnitsQuantity { get; private set; }
        public string UnitsSymbol { get; private set; }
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

        public (bool Ok, string ErrorMessage) FillProperties(string hexData)
        {
            #region MANAGE INPUT DATA

            // Ok stays false until the last step; an empty message means no input check has failed
            // so far.
            var result = (Ok: false, ErrorMessage: "");

            // Each guard runs only while the message is still empty, so only the first failure is
            // reported and the later guards never call Equals or Length on a null string.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData == null)
                result.ErrorMessage = "Error de decodificación PLUs (42): Datos de entrada iguales a null.";

            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Equals("E2"))
                result.ErrorMessage = $"Error de decodificación PLUs (45): Datos de entrada indican  que la balanza no tiene PLUs almacenados. Solo caracter de terminacion 'E2'.";

            // 0x26 is 38 characters; shorter strings stop here, while a longer one that still ends
            // before some field makes Substring throw and lands in the catch below.
            if (string.IsNullOrEmpty(result.ErrorMessage) && hexData.Length < 0x26)
                result.ErrorMessage = $"Error de decodificación PLUS (48): No se puede decodificar por que los datos hexadecimPales están corruptos.";

            #endregion

            if (result.ErrorMessage.Length > 0) return result;


            #region TRY CATCH
            try
            {
                #region ALLOCATION  DATA

                // i is the offset in hex characters and each field advances it by its width, so
                // the fields must be read in exactly this order; the fixed part from NumberPlu
                // through FirstLine_Length takes 62 characters.
                int i = 0;


                NumberPlu = hexData.Substring(i, 8);
                i = i + 8;
                // The PLU number is checked with int.TryParse, so its eight characters must read
                // as a decimal integer: '00000123' passes, while a field holding the letters A to
                // F fails.
                if (!int.TryParse(NumberPlu, out int iNumberPlu)) throw new Exception($"Error, no es posible decodificar PLU con código '{NumberPlu}'.");

                Length = hexData.Substring(i, 4);
                i = i + 4;
                var iLength = HexConverter.DecodeNumber(Length);
                // Each unit of the length field is two hex characters, so its decoded value must
                // be exactly half the string length, for example 60 for a 120-character string;
                // trailing data and a truncated read both fail here.
                if (!(iLength * 2 == hexData.Length)) throw new Exception($"Error, no es posible decodificar PLU largo de cadena insuficiente, indica error de lectura Largo: '{Length}'.");


                // The status fields are upper-cased before the comparison, so lower-case hex in
                // the input still matches the type constants; a PLU of another type fails one of
                // these two checks.
                Status_1_PLU = hexData.Substring(i, 4).ToUpper();
                i = i + 4;
                if (!Status_1_PLU.Equals(ConstPlu.Status_1_PLU_UnweighableWithoutExpiration)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tipo de PLU asignado incorrectamente Status_1_PLU: '{Status_1_PLU}'.");

                Status_2_PLU = hexData.Substring(i, 6).ToUpper();
                i = i + 6;
                if (!Status_2_PLU.Equals(ConstPlu.Status_2_PLU_UnweighableWithoutExpiration)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tipo de PLU asignado incorrectamente Status_2_PLU: '{Status_2_PLU}'.");


                Price = hexData.Substring(i, 8).ToUpper();
                i = i + 8;

                LabelFormat = hexData.Substring(i, 2);
                i = i + 2;
                // LabelFormat and the font-size fields are compared as read, without upper-casing.
                if (!LabelFormat.Equals(ConstPlu.LabelFormat)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' formato de etiqueta debe ser '11', indica error de lectura LabelFormat: '{LabelFormat}'.");

                CodeBarFormat = hexData.Substring(i, 2);
                i = i + 2;

                CodeBar = hexData.Substring(i, 12);
                i = i + 12;


                CodeBarFormatValueXX = hexData.Substring(i, 2);
                i = i + 2;

                CodeGroup = hexData.Substring(i, 4);
                i = i + 4;


                UnitsQuantity = hexData.Substring(i, 4);
                i = i + 4;

                UnitsSymbol = hexData.Substring(i, 2);
                i = i + 2;


                FirstLine_FontSize = hexData.Substring(i, 2);
                i = i + 2;
                if (!FirstLine_FontSize.Equals(ConstPlu.FontSize)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{FirstLine_FontSize}'.");


                FirstLine_Length = hexData.Substring(i, 2);
                i = i + 2;
                var iFirstLine_Length = HexConverter.DecodeNumber(FirstLine_Length);
                // The description width comes from this field: a decoded value of n takes the next
                // 2n characters as the description, and a value of zero is rejected.
                if (!(iFirstLine_Length >= 1)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{FirstLine_FontSize}'.");


                FirstLine_Description = hexData.Substring(i, iFirstLine_Length * 2);
                i = i + (iFirstLine_Length * 2);


                // The second line is optional and is detected by peeking. If the next two
                // characters are the start mark, they are consumed together with the block.
                // Otherwise i stays where it is, and those characters are read below as the
                // end-of-description mark.
                if (hexData.Substring(i, 2).Equals(ConstPlu.SecondLineStartMark))
                {
                    SecondLine_StartMark = hexData.Substring(i, 2);
                    i = i + 2;
                   

                    SecondLine_FontSize = hexData.Substring(i, 2);
                    i = i + 2;
                    if (!SecondLine_FontSize.Equals(ConstPlu.FontSize)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente segunda linea: '{SecondLine_FontSize}'.");
                  

                    SecondLine_Length = hexData.Substring(i, 2);
                    i = i + 2;
                    var iSecondLine_Length = HexConverter.DecodeNumber(SecondLine_Length);
                    if (!(iSecondLine_Length >= 1)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}' tamaño de fuente diferente de '06'. Tamaño de fuente: '{SecondLine_FontSize}'.");


                    SecondLine_Description = hexData.Substring(i, iSecondLine_Length * 2);
                    i = i + (iSecondLine_Length * 2);

                }
                else
                {
                    // A PLU without a second line gets empty strings here rather than null.
                    SecondLine_StartMark = "";
                    SecondLine_FontSize = "";
                    SecondLine_Length = "";
                    SecondLine_Description = "";
                } 

                // The two closing marks confirm that the offset arithmetic landed where expected;
                // a wrong description length shows up here as a lost sequence.
                EndDescriptionMark = hexData.Substring(i, 2);
                i = i + 2;
                if (!EndDescriptionMark.Equals(ConstPlu.EndDescriptionMark)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}'. Se perdió la secuencia de datos luego de leer la descripción.");

                EndPluMark = hexData.Substring(i, 2);
                i = i + 2;
                if (!EndPluMark.Equals(ConstPlu.EndPluMark)) throw new Exception($"Error, no es posible decodificar PLU '{NumberPlu}'. Se perdió la secuencia de datos luego de leer la descripción.");


                #endregion

                // This is reached only when every check has passed. On any exception, properties
                // assigned before the failing field keep their values, while Ok and DataOk are
                // left as they were.
                result.Ok = true;
                DataOk = true;

            }
            catch (Exception error)
            {
                // The exception text is appended after a fixed prefix, so the caller gets a single
                // message while Ok stays false.
                result.ErrorMessage += "Error de decodificación de PLU de tipo 'EnumPluType.WeighableWithExpiration' (191): " + error.Message;
            }
            #endregion

            return result;
        }
    }
}
