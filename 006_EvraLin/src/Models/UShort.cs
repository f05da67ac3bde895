/*
 * Wraps a single 2-byte unsigned short in a packed struct. It can be read from a byte buffer at a
 * given location, or serialized through TiffObjBase.GetBytes in the same way as the other models.
 */
using System.Runtime.InteropServices;

namespace EvraLin.Models
{
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public struct UShort_Struct
    {
        public ushort UnsignedShort;
    }

    public class UShort : TiffObjBase
    {
        public UShort_Struct Values;

        public UShort()
        {
        }

        public UShort(object structure)
        {
            Values = (UShort_Struct) structure;
        }

        public UShort(byte[] bytes, long location)
        {
            Values = (UShort_Struct) HelperFunctions.Read(typeof (UShort_Struct), bytes, location);
        }

        public override object ToStruct()
        {
            return Values;
        }
    }
}
