using EvteTia.System1;
using ObriTor.Helpers;
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading.Tasks;

namespace EvteTia
{
    /// <summary>
    /// Clase de datos en bruto f32
    /// </summary>
    public class DepartmentF32HexData
    {
        public string Data { get; set; } = "";
    }

    /// <summary>
    /// Clase de datos en bruto departamento
    /// </summary>
    public class DepartmentRawDataObject : IScaleRawData
    {
        public string Code { get; set; }
        public string HexLength { get; set; }
        public string Description { get; set; }

        public DepartmentRawDataObject(string code, string hexLength, string description)
        {
            Code = code;
            HexLength = hexLength;
            Description = description;
        }
    }

    public class DepartmentSendDataParameter
    {
        /// <summary>
        /// All fields are fixed in the constructor, so a parameter object always holds one valid,
        /// ready-to-send record.
        /// </summary>
        readonly string code;
        readonly string length;
        readonly string descriptionDecode;
        readonly string descriptionAsciiEncode;

        public string Code { get => code; }
        public string Length { get => length; }
        public string DescriptionAsciiEncode { get => descriptionAsciiEncode; }
        public string DescriptionDecode { get => descriptionDecode; }
        /// <summary>
        /// The record is code (8 chars), length (4 hex chars), then the hex description, with no
        /// separator between them.
        /// </summary>
        public string FormattedFullDataLine { get => this.Code + Length + descriptionAsciiEncode; }

        /// <summary>
        /// Throws for codes outside 1..96. The description is cut to 18 chars, trimmed,
        /// upper-cased, then padded back to 18.
        /// </summary>
        public DepartmentSendDataParameter(int code, string descriptionDecode)
        {

            //Validar codigo
            if (code < 1 || code > 96)
                throw new Exception("Error. Código de departamento debe ser un valor numérico entre 1 y 96 (inclusivos).");
            // The code is zero-padded as decimal text, not hex: 12 becomes "00000012".
            this.code = code.ToString().PadLeft(8, '0');

            //Validar descripcion y preparar campos
            if (descriptionDecode == null)
                descriptionDecode = "DESCONOCIDO";
            // The cut comes before the trim, so leading spaces take up part of the 18 characters.
            if (descriptionDecode.Length > 18)
                descriptionDecode = descriptionDecode.Substring(0, 18);
            descriptionDecode = descriptionDecode.Trim().ToUpper().PadRight(18, ' ');
            this.descriptionDecode = descriptionDecode;
            this.descriptionAsciiEncode = HexConverter.EncodeAsciiToHexStringLine(this.descriptionDecode);
            // The length counts bytes in the record: 8+4 header chars are 6 bytes, and the 18-char
            // description is 36 hex chars, 18 bytes. (12+36)/2 = 24, sent as "0018" if IntGetHex
            // gives plain hex.
            int len = (12 + descriptionAsciiEncode.Length) / 2;
            this.length = HexConverter.IntGetHex(len, 4).PadLeft(4, '0');

        }
    }

    /// <summary>
    /// Clase de datos en formato peldarex
    /// </summary>
    public class DepartmentPeldarexFormatDataObject : IPresenterData
    {
        public int Code { get; set; }
        public string Description { get; set; }

    }

    /// <summary>
    /// Metodos para operar con departamentos de balanzas digicom
    /// </summary>
    public class Department
    {
        /// <summary>
        /// Obtiene hexdata en formato F32 de los departamentos
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(DepartmentF32HexData data, string error)> GetHexDataF32Async(IPAddress ip, int timeout = 10000)
        {
            // The read process returns the raw F32 text unchanged; decoding is done separately by
            // ConvertF32ToObjectAsync.
            return await DepartmentGetHexDataF32.GetHexDataF32Async(ip, timeout);
        }

        /// <summary>
        /// Envía departmentos en formato F32 a la balanza
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(bool isSuccess, string error)> SendF32Async(IPAddress ip, List<DepartmentSendDataParameter> departmentData, int timeout = 10000)
        {
            return await DepartmentSendF32.SendAsync(ip, departmentData, timeout);
        }

        /// <summary>
        /// Elimina los datos de departamentos en la balanza
        /// </summary>
        /// <param name="ip">IP de la balanza</param>
        /// <param name="timeout">Cuanto esperar por la lectura levantada de la balanza en milisegundos</param>
        public async Task<(bool isSuccess, string error)> ClearBufferF32Async(IPAddress ip, int timeout = 10000)
        {
            return await DepartmentClearF32.ClearAsync(ip, timeout);
        }

        /// <summary>
        /// Convierte data de departamentos hexadecimal obtenida de la balanza a un objeto
        /// </summary>
        /// <param name="hexData">Datos hexadecimales obtenidos de digicom o de la database</param>
        public async Task<(List<DepartmentRawDataObject> data, string error)> ConvertF32ToObjectAsync(string hexData)
        {
            return await DepartmentHexDataF32ToObject.ConvertAsync(hexData);
        }

        /// <summary>
        /// Presenta la data cruda en un objeto del formato peldarex
        /// </summary>
        /// <param name="dataIn">Lista de objetos de datos en departamento en bruto leídos por conexión o database</param>
        public async Task<(List<DepartmentPeldarexFormatDataObject> dataPeldarexFormatted, string error)> ConvertAsync(List<DepartmentRawDataObject> dataIn)
        {
            // The tuple names here differ from the names in the return type; the tuple converts by
            // position.
            var result = (dataPeldarexSystemFormatted: new List<DepartmentPeldarexFormatDataObject>(), error: "");
            IPresenter<DepartmentRawDataObject, DepartmentPeldarexFormatDataObject> presenter = new DepartmentPresenter1();
            await Task.Run(() =>
            {
                try
                {
                    foreach (DepartmentRawDataObject dato in dataIn)
                    {
                        var dataFormatted = presenter.Convert(dato);
                        // Only codes 1..96 are kept, the same range the send constructor accepts;
                        // other records are dropped without an error.
                        if (dataFormatted.Code > 0 && dataFormatted.Code < 97)
                        {
                            result.dataPeldarexSystemFormatted.Add(dataFormatted);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // An exception stops the loop, but the records already added are still
                    // returned together with the error.
                    result.error = ex.Message;
                }
            });
            return result;
        }
    }
}
