/*
 * Defines the packed TIFF file header and a TiffObjBase wrapper for it. The wrapper can be filled
 * from a boxed struct or a byte array, and ToStruct hands the struct back for serialization.
 */
using System.Runtime.InteropServices;

namespace EvraLin.Models
{
    /// <summary>
    /// Pack = 1 gives an 8-byte layout (2 + 2 + 4) with no padding.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public struct Header_Struct
    {
        public ushort MagicNumber;
        public ushort Version;
        public uint DirectoryOffset;
    }

    public class Header : TiffObjBase
    {
        public Header_Struct Values;

        public Header()
        {
        }

        public Header(object structure)
        {
            Values = (Header_Struct) structure;
        }

        public Header(byte[] bytes, long location)
        {
            Values = (Header_Struct) HelperFunctions.Read(typeof (Header_Struct), bytes, location);
        }

        public override object ToStruct()
        {
            return Values;
        }
    }
}
