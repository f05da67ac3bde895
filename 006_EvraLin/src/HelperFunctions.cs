/*
 * Reverses byte order of 16- and 32-bit values, and marshals a type-sized slice of a byte array
 * into a structure.
 */
using System;
using System.Runtime.InteropServices;

namespace EvraLin
{
    public static class HelperFunctions
    {
        public static ushort ByteSwap16(ushort nValue)
        {
            // The cast drops bits shifted above 16, so 0x1234 becomes 0x3412.
            return (ushort)(((nValue >> 8)) | (nValue << 8));
        }


        public static uint ByteSwap32(uint nLongNumber)
        {
            // The masks don't overlap, so addition acts as OR: 0x12345678 becomes 0x78563412.
            return (((nLongNumber & 0x000000FF) << 24) + ((nLongNumber & 0x0000FF00) << 8) +
                ((nLongNumber & 0x00FF0000) >> 8) + ((nLongNumber & 0xFF000000) >> 24));
        }
        public static object Read(Type typ, byte[] bytes, long location)
        {
            object result;
            byte[] mybytes = new byte[Marshal.SizeOf(typ)];
            // Array.Copy throws if fewer than SizeOf bytes remain after location.
            Array.Copy(bytes, location, mybytes, 0, mybytes.Length);
            // Pinning keeps the buffer's address fixed while PtrToStructure reads it.
            var handle = GCHandle.Alloc(mybytes, GCHandleType.Pinned);
            result = Marshal.PtrToStructure(handle.AddrOfPinnedObject(), typ);
            handle.Free();
            return result;
        }
    }
}
