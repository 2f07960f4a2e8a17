using EvteTia.System1;

namespace EvteTia
{
    /// <summary>
    /// Fixed hex field values written into PLU records; they are strings so they go into the file
    /// as is.
    /// </summary>
    public class ConstPlu
    {
        /// <summary>
        /// For Weighable PLU with expiration date
        /// </summary>
        public const string Status_1_PLU_WeighableWithExpiration = "9401";

        /// <summary>
        /// For Weighable PLU WITHOUT expiration date
        /// </summary>
        public const string Status_1_PLU_WeighableWithoutExpiration = "9001";

        /// <summary>
        /// For Unweighable PLU WITH expiration date
        /// </summary>
        public const string Status_1_PLU_UnweighableWithExpiration = "9501";

        /// <summary>
        /// For Unweighable PLU WITHOUT expiration date
        /// </summary>
        public const string Status_1_PLU_UnweighableWithoutExpiration = "9101";

        /// <summary>
        /// For PLU Used for identify Bar code version, Make it uncatchable
        /// </summary>
        public const string Status_1_PLU_System7400 = "7400";
        /// <summary>
        /// For PLU Used for identify Bar code version, Make it uncatchable
        /// </summary>
        public const string Status_1_PLU_System7500 = "7500";



        /// <summary>
        /// for Weighable PLU with expiration date
        /// </summary>
        public const string Status_2_PLU_WeighableWithExpiration = "7D2009";

        /// <summary>
        /// for Weighable PLU WITHOUT expiration date
        /// </summary>
        public const string Status_2_PLU_WeighableWithoutExpiration = "1D2000";


        /// <summary>
        /// For Unweighable PLU WITH expiration date
        /// </summary>
        public const string Status_2_PLU_UnweighableWithExpiration = "9D2101";

        /// <summary>
        /// For Unweighable PLU WITHOUT expiration date
        /// </summary>
        public const string Status_2_PLU_UnweighableWithoutExpiration = "9D2100";



        /// <summary>
        /// Global (All PLUs) parametter define label format
        /// </summary>
        public const string LabelFormat = "11";

        /// <summary>
        /// Global (All PLUs) parametter define font size
        /// </summary>
        public const string FontSize = "06";


        /// <summary>
        /// EAN13 bar code format
        /// </summary>
        public const string CodeBarFormat_EAN13 = "08";

        /// <summary>
        /// EAN8 bar code format
        /// </summary>
        public const string CodeBarFormat_EAN8 = "0A";

        /// <summary>
        /// UPC13 bar code format
        /// </summary>
        public const string CodeBarFormat_UPC13 = "05";


        /// <summary>
        /// valueXX bar code format, price
        /// </summary>
        public const string CodeBarFormat_ValueXx_Price = "00"; 

        /// <summary>
        /// valueXX bar code format, weight
        /// </summary>
        public const string CodeBarFormat_ValueXx_Weight = "01"; 


        /// <summary>
        /// Marks the start of the second description line
        /// </summary>
        public const string SecondLineStartMark = "0D";

        /// <summary>
        /// Indicates the end of description area (NOTE: "0C" is ASCII "Form Feed" ASCII control code)
        /// </summary>
        public const string EndDescriptionMark = "0C";
        

        /// <summary>
        /// End of PLU mark
        /// </summary>
        public const string EndPluMark = "00";
    }

}
