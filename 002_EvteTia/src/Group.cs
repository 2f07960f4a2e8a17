using EvteTia.System1;
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    /// <summary>
    /// Clase de datos en bruto f35
    /// </summary>
    public class GroupF35HexData
    {
        public string Data { get; set; } = "";
    }

    /// <summary>
    /// Clase de datos en bruto de grupo
    /// </summary>
    public class GroupRawDataObject : IScaleRawData
    {
        /// <summary>
        /// All fields keep their raw text form; nothing is parsed here.
        /// </summary>
        public string CodeGroup { get; set; }
        public string Length { get; set; }
        public string CodeDepartment { get; set; }
        public string CodeGroupDescription { get; set; }

        public GroupRawDataObject(string groupCode, string length, string departmentCode, string description)
        {
            CodeGroup = groupCode;
            Length = length;
            CodeDepartment = departmentCode;
            CodeGroupDescription = description;
        }
    }

    public class Group
    {
        /// <summary>
        /// Obtiene hexdata en formato F35 de los Groups
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(GroupF35HexData data, string error)> GetHexDataF35Async(IPAddress ip, int timeout = 10000)
        {
            // This returns the raw F35 text; decoding is a separate call.
            return await GroupGetHexDataF35.GetHexDataF35Async(ip, timeout);
        }

        /// <summary>
        /// Convierte data de grupos hexadecimal obtenida de la balanza a un objeto
        /// </summary>
        /// <param name="hexData">Datos hexadecimales obtenidos de digicom o de la database</param>
        public async Task<(List<GroupRawDataObject> data, string error)> ConvertF35ToObjectAsync(string hexData)
        {
            return await GroupHexDataF35ToObject.ConvertAsync(hexData);
        }

        /// <summary>
        /// Elimina los datos de grupos en la balanza
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(bool isSuccess, string error)> ClearBufferF35Async(IPAddress ip, int timeout = 10000)
        {
            return await GroupClearF35.ClearAsync(ip, timeout);
        }

        /// <summary>
        /// Envía grupos en formato F35 a la balanza
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(bool isSuccess, string error)> SendF35Async(IPAddress ip, List<GroupSendDataParameter> groupData, int timeout = 10000)
        {
            return await GroupSendF35.SendAsync(ip, groupData, timeout);
        }

        /// <summary>
        /// Presenta la data cruda en un objeto del formato peldarex
        /// </summary>
        /// <param name="dataIn">Lista de objetos de datos en grupo en bruto leídos por conexión o database</param>
        public async Task<(List<GroupPeldarexFormatDataObject> dataPeldarexFormatted, string error)> ConvertAsync(List<GroupRawDataObject> dataIn)
        {
            // The tuple names differ from the return type; it converts by position.
            var result = (dataPeldarexSystemFormatted: new List<GroupPeldarexFormatDataObject>(), error: "");
            IPresenter<GroupRawDataObject, GroupPeldarexFormatDataObject> presenter = new GroupPresenter1();
            await Task.Run(() =>
            {
                try
                {
                    foreach (GroupRawDataObject dato in dataIn)
                    {
                        var dataFormatted = presenter.Convert(dato);
                        // Groups are filtered by their department code, 1..96, not by their own
                        // code. Groups outside that range are dropped without an error.
                        if (dataFormatted.CodeDepartmentInt > 0 && dataFormatted.CodeDepartmentInt < 97)
                        {
                            result.dataPeldarexSystemFormatted.Add(dataFormatted);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Groups converted before an exception are still returned along with the
                    // error.
                    result.error = ex.Message;
                }
            });
            return result;
        }
    }
}
