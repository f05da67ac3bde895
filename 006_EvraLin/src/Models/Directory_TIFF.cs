/*
 * Models one TIFF directory entry. Directory_TIFF wraps a packed Tag/Type/Count/Offset record, can
 * be built from a boxed struct or from a byte array, and links to the next entry, an attached data
 * buffer and a strip.
 */
using System.Runtime.InteropServices;

namespace EvraLin.Models
{
    public class Directory_TIFF : TiffObjBase
    {
        public Directory_Struct Values;
        public byte[] Data;
        public uint DataLength;
        public uint DataDestinationOffset;
        public Directory_TIFF Next;
        public Strip Strip;

        public Directory_TIFF()
        {
        }

        public Directory_TIFF(object structure)
        {
            Values = (Directory_Struct) structure;
        }

        public Directory_TIFF(byte[] bytes, long location)
        {
            Values = (Directory_Struct) HelperFunctions.Read(typeof (Directory_Struct), bytes, location);
        }

        public override object ToStruct()
        {
            return Values;
        }
    }

    /// <summary>
    /// Pack = 1 keeps the record at 12 bytes (2 + 2 + 4 + 4) with no padding between fields.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public struct Directory_Struct
    {
        public ushort Tag;
        public ushort Type;
        public uint Count;
        public uint Offset;
    }
}
