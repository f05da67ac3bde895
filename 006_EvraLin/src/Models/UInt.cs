/*
 * Wraps a single 4-byte unsigned integer in a packed struct. It can then be read from a byte
 * buffer at a given location, or written out through TiffObjBase.GetBytes like the other models.
 */
using System.Runtime.InteropServices;

namespace EvraLin.Models
{
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public struct UInt_Struct
    {
        public uint UnsignedInt;
    }

    public class UInt : TiffObjBase
    {
        public UInt_Struct Values;

        public UInt()
        {
        }

        public UInt(object structure)
        {
            Values = (UInt_Struct) structure;
        }

        public UInt(byte[] bytes, long location)
        {
            Values = (UInt_Struct) HelperFunctions.Read(typeof (UInt_Struct), bytes, location);
        }

        public override object ToStruct()
        {
            return Values;
        }
    }
}
