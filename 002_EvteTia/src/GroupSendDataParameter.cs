/*
 * Builds one group record for the F35 upload. The constructor checks and pads each field to a
 * fixed width and encodes the description. FormattedFullDataLine then joins group code, length,
 * department code and encoded description in that order, which is the order GroupSendF35 writes
 * them to the data file.
 */
using ObriTor.Helpers;
using System;


namespace EvteTia
{
    public class GroupSendDataParameter
    {
        string groupCode;
        string length;

        string departmentCode;
        
        string descriptionDecode;
        string descriptionAsciiEncode;

        public string GroupCode { get { return groupCode; } }
        public string Length { get { return length; } }
        public string DepartmentCode { get { return departmentCode; } }
        public string DescriptionAsciiEncode { get { return descriptionAsciiEncode; } }
        public string DescriptionDecode { get { return descriptionDecode; } }

        /// <summary>
        /// Field order here sets the line layout, and GroupSendF35 sorts these strings, so the
        /// group code must stay first.
        /// </summary>
        public string FormattedFullDataLine => GroupCode + Length + DepartmentCode + DescriptionAsciiEncode;

        public GroupSendDataParameter(int groupCode, int departmentCode, string descriptionDecode)
        {
            if (groupCode < 1 || groupCode > 99)
                throw new Exception("Error. Código del grupo debe ser un valor numérico entre 1 y 99 (inclusivos).");

            // Produces an 8-character code, so 5 becomes "05" and then "00000005".
            this.groupCode = groupCode.ToString("00").PadLeft(8, '0');

            if (departmentCode < 1 || departmentCode > 96)
                throw new Exception("Error. Código de departamento debe ser un valor numérico entre 1 y 96 (inclusivos).");

            this.departmentCode = departmentCode.ToString().PadLeft(2, '0'); 

            if (descriptionDecode == null)
                descriptionDecode = "DESCONOCIDO";

            if (descriptionDecode.Length > 17)
                descriptionDecode = descriptionDecode.Substring(0, 17);

            // The text is cut to 17 characters before trimming, so trimming can shorten it.
            // PadRight then brings it back to exactly 17, so a null description sends
            // "DESCONOCIDO" followed by six spaces.
            descriptionDecode = descriptionDecode.Trim().ToUpper().PadRight(17, ' ');

            this.descriptionDecode = descriptionDecode;
            descriptionAsciiEncode = HexConverter.EncodeAsciiToHexStringLine(this.descriptionDecode);

            // The 14 is the hex width of the group code (8), length (4) and department code (2),
            // so n is half the full line's hex length. If the encoded description is 34 characters
            // long, n is (14 + 34) / 2 = 24.
            var n = (14 + descriptionAsciiEncode.Length) / 2;
            length = HexConverter.IntGetHex(n, 4).PadLeft(4, '0');

        }

    }
}
