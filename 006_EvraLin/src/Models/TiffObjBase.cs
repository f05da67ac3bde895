/*
 * Turns a model's packed struct into raw bytes. Each subclass boxes its struct through ToStruct.
 * GetBytes then copies it through unmanaged memory into an array sized by Marshal.SizeOf, so the
 * bytes follow the machine's byte order.
 */
using System.Runtime.InteropServices;

namespace EvraLin.Models
{
    public abstract class TiffObjBase
    {
        public byte[] GetBytes()
        {
            var structure = ToStruct();
            var size = Marshal.SizeOf(structure);
            var arr = new byte[size];

            var ptr = Marshal.AllocHGlobal(size);
            Marshal.StructureToPtr(structure, ptr, true);
            Marshal.Copy(ptr, arr, 0, size);
            Marshal.FreeHGlobal(ptr);
            return arr;
        }

        public abstract object ToStruct();
    }
}
