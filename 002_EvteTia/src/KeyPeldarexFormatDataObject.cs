/*
 * Holds one key assignment in presenter form: function type, key number and value.
 */
using EvteTia.System1;

namespace EvteTia
{
    public class KeyPeldarexFormatDataObject : IPresenterData
    {
        public EnumKeyFunctionType KeyFunctionType { get; set; }

        public int KeyNumber { get; set; }

        public int KeyValue { get; set; }

    }
}
