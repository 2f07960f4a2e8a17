/*
 * Splits a hex dump of stored vouchers into raw voucher records. The input is checked as whole
 * 728-character blocks plus a two-character tail, then each block is cut at fixed offsets. Blocks
 * sharing a four-character voucher number are merged into one record: the first block creates it,
 * and each later block adds a line item. Problems come back as a message in the returned tuple.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace EvteTia
{
    internal class VoucherHexDataF81ToObject
    {


        /// <summary>
        /// Voucher numbers in voucherNumberToDiscard are skipped by exact text match; a null list
        /// is treated as empty.
        /// </summary>
        internal static async Task<(List<VoucherRawDataObject> listData, string StoppedError)> ConvertAsync(string hexData, List<string> voucherNumberToDiscard = null)
        {


            var result = (new List<VoucherRawDataObject>(), "");

            if (voucherNumberToDiscard == null) voucherNumberToDiscard = new List<string>();

            // Each check runs only while no earlier message is set, so a null input stops before
            // the Equals and Length calls below dereference it.
            if (string.IsNullOrEmpty(result.Item2) && hexData == null) result.Item2 = "Error de decodificación (21): Datos de entrada iguales a null.";

            // The bare two-character terminator means the scale holds no vouchers; this is
            // reported through the message slot, with an empty list.
            if (string.IsNullOrEmpty(result.Item2) && hexData.Equals("E2")) result.Item2 = "Datos de entrada indican que la balanza no tiene voucher almacenados. Solo caracter de terminacion 'E2'.";

            // Everything but the final two characters must split evenly into 728-character blocks:
            // 2186 characters leaves 2184, which is exactly three blocks.
            if (string.IsNullOrEmpty(result.Item2) && ((hexData.Length - 2) % 728) != 0) result.Item2 = "Error de decodificación(22): No se puede decodificar por que los datos hexadecimales están corruptos.";

            if (string.IsNullOrEmpty(result.Item2) && hexData.Length < 728) result.Item2 = "Error de decodificación(23): No se puede decodificar por que los datos hexadecimales son insuficientes.";

            if (result.Item2.Length > 0)
            {
                return result;
            }


            // Parsing runs on the thread pool; the lambda writes into the captured result, so its
            // list and message are visible after the await.
            await Task.Run(() =>
            {

                //Cada vale tiene una longitud de 728 bytes y un RAW tiene el estimado de bloque de cada vale
                try
                {
                    int voucherDataLength = 728;
                    int voucherCounter = (hexData.Length - 2) / voucherDataLength;

                    //Recorer cada bloque que corresponde a un vale
                    for (int index = 0; index < voucherCounter; index++)
                    {
                        int currentOffset = index * voucherDataLength;
                        // The first four characters of each block are the voucher number, used
                        // both for discarding and for merging.
                        string numVale = hexData.Substring(currentOffset, 4);

                        //Determina si el index esta en la lista de exclusión
                        if (voucherNumberToDiscard.Contains(numVale))
                        {
                            //Se ignora por que ya esta incluido en la lista de descarte
                        }
                        else
                        {
                            //Si el valor se encuentra en la tabla recuperada del listado de Voucher
                            var currentVoucherRawData = result.Item1.FirstOrDefault(x => x.Header.NroVale.Equals(numVale));

                            if (currentVoucherRawData == null)
                            {
                                //Si el valor no existe en result
                                currentVoucherRawData = CreateNewVoucher(hexData, currentOffset);

                                //Agregar el codigo a la tabla
                                result.Item1.Add(currentVoucherRawData);
                            }
                            else
                            {
                                //Agregar el codigo a la tabla
                                AddNewDetail(hexData, currentOffset, ref currentVoucherRawData);
                            }

                        }
                    }
                }
                catch (Exception ex)
                {
                    // A failure ends the loop early; vouchers built before it stay in the list,
                    // and the message carries code 55.
                    result.Item2 = "Error de decodificación (55): " + ex.Message;
                }

            });

            return result;
        }

        /// <summary>
        /// Appends one line item from the block at offset; failures are stored in Error instead of
        /// thrown.
        /// </summary>
        private static void AddNewDetail(string hexData, int offset, ref VoucherRawDataObject voucherDataDecode)
        {
            try
            {
                // Each merged block overwrites the header date, so the voucher ends with the date
                // of its last block, while the seller code comes from the first block.
                voucherDataDecode.Header.FechayHora = hexData.Substring(offset + 214, 10);
                voucherDataDecode.Details.Add(new VoucherRawDetails()
                {
                    NroItem = hexData.Substring(offset + 4, 4),
                    CodigoPLU = hexData.Substring(offset + 20, 8),
                    Eliminado = hexData.Substring(offset + 12, 2),
                    Cantidad = hexData.Substring(offset + 36, 8),
                    Peso = hexData.Substring(offset + 44, 8),
                    PrecioPorKilo = hexData.Substring(offset + 52, 8),
                    PrecioVenta = hexData.Substring(offset + 84, 8)
                });
            }
            catch (Exception ex)
            {
                // Messages accumulate in Error, one per line; DataOk reads only the constructor
                // message, not this property.
                voucherDataDecode.Error = $"{voucherDataDecode.Error}\r\n{ex.Message}";
            }
        }

        /// <summary>
        /// Builds a voucher from its first block: the header comes from offsets 0, 162 and 214, and
        /// one line item from the same offsets that AddNewDetail uses.
        /// </summary>
        private static VoucherRawDataObject CreateNewVoucher(string hexData, int offset)
        {
            VoucherRawDataObject result;
            VoucherRawHeader newHeader = null;
            VoucherRawDetails newDetail = null;
            string msgError = "";

            try
            {
                newHeader = new VoucherRawHeader()
                {
                    NroVale = hexData.Substring(offset, 4),
                    CodigoVendedor = hexData.Substring(offset + 162, 4),
                    FechayHora = hexData.Substring(offset + 214, 10)
                };
                newDetail = new VoucherRawDetails
                {
                    NroItem = hexData.Substring(offset + 4, 4),
                    CodigoPLU = hexData.Substring(offset + 20, 8),
                    Eliminado = hexData.Substring(offset + 12, 2),
                    Cantidad = hexData.Substring(offset + 36, 8),
                    Peso = hexData.Substring(offset + 44, 8),
                    PrecioPorKilo = hexData.Substring(offset + 52, 8),
                    PrecioVenta = hexData.Substring(offset + 84, 8)
                };
            }
            catch (Exception ex)
            {
                msgError = ex.Message;
            }
            finally
            {
                // Runs in finally so that a record is always returned; if a substring failed, the
                // header or the item stays null and the message is passed on, which makes DataOk
                // false.
                result = new VoucherRawDataObject(newHeader, new List<VoucherRawDetails> { newDetail }, msgError);
            }

            return result;
        }
    }
}
