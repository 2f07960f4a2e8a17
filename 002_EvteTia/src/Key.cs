/*
 * Exposes the key operations: reading the F65 key table as hex, decoding it into raw records,
 * converting those records to the presenter's form, sending assignments and clearing the scale's
 * key buffer. Each method hands off to an internal class. Failures come back as an error string
 * next to the value instead of being thrown.
 */
using System;
using System.Net;
using System.Collections.Generic;
using System.Text;
using System.Threading.Tasks;
using EvteTia.System1;

namespace EvteTia
{
    public class Key
    {
        public async Task<(KeyF65HexData, string)> GetHexDataF65Async(IPAddress ip, int timeout = 10000)
        {
            return await KeyGetHexDataF65.GetHexDataF65Async(ip, timeout);
        }

        public async Task<(bool, string)> SendF65Async(IPAddress ip, List<KeySendDataParameter> keyData, int timeout = 10000)
        {
            return await KeySendF65.SendAsync(ip, keyData, timeout);
        }

        public async Task<(bool, string)> ClearBufferF65Async(IPAddress ip, int timeout = 10000)
        {
            return await KeyClearF65.ClearAsync(ip, timeout);

        }

        public async Task<(List<KeyRawDataObject>, string)> ConvertF65ToObjectAsync(string hexData)
        {
            return await KeyHexDataF65ToObject.ConvertAsync(hexData);
        }



        public async Task<(List<KeyPeldarexFormatDataObject>, string)> ConvertAsync(List<KeyRawDataObject> dataIn)
        {
            // The lambda captures this tuple variable, so the writes made inside Task.Run are
            // visible here after the await, even though the tuple is a value type.
            var result = (new List<KeyPeldarexFormatDataObject>(), "");

            IPresenter<KeyRawDataObject,KeyPeldarexFormatDataObject> presenter = new KeyPresenter1();


            // Conversion stops at the first record that throws. Items already converted are
            // returned together with the message, and a null list makes the foreach throw, which
            // is caught here too.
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
                    // An unknown key function code raised by KeyRawDataObject.EnumFunctionType
                    // through the presenter surfaces here.
                    result.Item2 = e.Message;
                }


            });


            return result;
        }

    }
}
