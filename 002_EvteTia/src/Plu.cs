using ObriTor.Helpers;
using EvteTia.System1;
using System.Net;
using System.Threading.Tasks;
using System;
using System.Collections.Generic;

namespace EvteTia
{
    /// <summary>
    /// Entry point for PLU operations; each method delegates and returns a (value, message) pair
    /// instead of throwing.
    /// </summary>
    public class Plu
    {
        // ----------------------------- Local PLU Requests Section --------------------------------------------

        /// <summary>
        /// Gets the PLUs in the working directory of the application in the '.F37' format.
        /// </summary>
        /// <param name="ip">Scale's ip.</param>
        /// <param name="timeout">Timeout in milliseconds.</param>
        public async Task<(PluF37HexData, string)> GetHexDataF37Async(IPAddress ip, int timeout = 10000)
        {
            return await PluGetHexDataF37.GetHexDataF37Async(ip, timeout);
        }


        /// <summary>
        /// Converts the given '.F37' hex-string to a PLU object.
        /// </summary>
        /// <param name="hexData">The hex-string found in the '.F37' file.</param>
        /// <returns>PLU.F37 hex data decoded as a list of raw PLU data</returns>
        public async Task<(List<IPluRawData>, string)> ConvertF37ToObjectAsync(string hexData)
        {
            return await PluHexDataF37ToObject.ConvertAsync(hexData);
        }

        /// <summary>
        /// Clears the PLU list buffer from Digicom file system database
        /// </summary>
        /// <param name="ip">Scale's ip.</param>
        /// <param name="timeout">Timeout in milliseconds.</param> 
        public async Task<(bool, string)> ClearBufferF37Async(IPAddress ip, int timeout = 10000)
        {
            return await PluClearF37.ClearAsync(ip, timeout);
        }

        public async Task<(bool, string)> SendF37Async(IPAddress ip, List<IPluSendDataParameter> pluData, int timeout = 10000)
        {
            return await PluSendF37.SendAsync(ip, pluData, timeout);
        }


        /// <summary>
        /// Converts each raw PLU through the presenter; on failure the list keeps the items
        /// converted before it.
        /// </summary>
        public async Task<(List<PluPeldarexFormatDataObject>, string)> ConvertAsync(List<IPluRawData> dataIn)
        {
            var result = (new List<PluPeldarexFormatDataObject>(), "");

            IPresenter<IPluRawData, PluPeldarexFormatDataObject> presenter = new PluPresenter1();

            await Task.Run(() =>
            {
                try
                {
                    foreach (var xIn in dataIn)
                    {
                        result.Item1.Add(presenter.Convert(xIn));
                    }
                }

                catch (Exception e)
                {
                    result.Item2 = e.Message;
                }


            });


            return result;
        }
 
    }
}
