/*
 * Turns one raw key line into typed values. It parses the key number, the key value and the
 * function in that order and throws on the first that fails.
 */
using System;
using BraleNo;

namespace BraleNo.System1
{
    public class KeyCsvPresenter1 : IPresenter<KeyCsvRawDataObject, KeyCsvPeldarexFormatDataObject>
    {
        /// <summary>
        /// Throws when the key number or value is not an integer or the function is not a
        /// EnumCsvKeyFunctionType number.
        /// </summary>
        public KeyCsvPeldarexFormatDataObject Convert(KeyCsvRawDataObject rawData)
        {
            var key = new KeyCsvPeldarexFormatDataObject();
            if (!int.TryParse(rawData.KeyNumber, out var keyNumber))
                throw new Exception($"Error, no es posible convertir el número de tecla '{rawData.KeyNumber}' en valor numérico.");
            key.KeyNumber = keyNumber;

            if (!int.TryParse(rawData.KeyValue, out var keyValue))
                throw new Exception($"Error, no es posible convertir el valor de tecla '{rawData.KeyValue}' en valor numérico.");
            key.KeyValue = keyValue;

            // The || short-circuits, so Enum.IsDefined runs only on a parsed number. A number that
            // parses but names no member still throws rather than yielding an undefined enum
            // value.
            if (!int.TryParse(rawData.KeyFunction, out var keyFunction) || !Enum.IsDefined(typeof(EnumCsvKeyFunctionType), keyFunction))
                throw new Exception($"Error, no es posible convertir la función de tecla '{rawData.KeyFunction}'.");
            key.KeyFunctionType = (EnumCsvKeyFunctionType)keyFunction;

            return key;
        }
    }
}
