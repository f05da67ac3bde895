// Part of the Aspose.Pdf stand-in, shared with the Aspose.Words and Aspose.Cells stand-ins: writes bitmaps
// as one multi-page TIFF (uncompressed, 1-bit or 8-bit grey), which System.Drawing cannot do under Mono.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[assembly: InternalsVisibleTo("Aspose.Words")]
[assembly: InternalsVisibleTo("Aspose.Cells")]

namespace Aspose.Pdf
{
    internal static class TiffWriter
    {
        internal static void Write(Stream output, IList<Bitmap> pages, bool blackAndWhite)
        {
            var w = new BinaryWriter(output);
            long start = output.Position;
            w.Write(new byte[] { 0x49, 0x49, 42, 0 });
            long nextIfdPointer = output.Position;
            w.Write(0u);
            for (int n = 0; n < pages.Count; n++)
            {
                var bmp = pages[n];
                byte[] data = Pixels(bmp, blackAndWhite);
                uint dataOffset = (uint)(output.Position - start);
                w.Write(data);
                if (output.Position % 2 == 1) w.Write((byte)0);
                uint resOffset = (uint)(output.Position - start);
                w.Write((uint)Math.Round(bmp.HorizontalResolution)); w.Write(1u);
                w.Write((uint)Math.Round(bmp.VerticalResolution)); w.Write(1u);
                uint ifdOffset = (uint)(output.Position - start);
                long here = output.Position;
                output.Position = nextIfdPointer;
                w.Write(ifdOffset);
                output.Position = here;
                var tags = new List<uint[]>
                {
                    new uint[] { 254, 4, 1, 2 },
                    new uint[] { 256, 4, 1, (uint)bmp.Width },
                    new uint[] { 257, 4, 1, (uint)bmp.Height },
                    new uint[] { 258, 3, 1, blackAndWhite ? 1u : 8u },
                    new uint[] { 259, 3, 1, 1 },
                    new uint[] { 262, 3, 1, 1 },
                    new uint[] { 273, 4, 1, dataOffset },
                    new uint[] { 277, 3, 1, 1 },
                    new uint[] { 278, 4, 1, (uint)bmp.Height },
                    new uint[] { 279, 4, 1, (uint)data.Length },
                    new uint[] { 282, 5, 1, resOffset },
                    new uint[] { 283, 5, 1, resOffset + 8 },
                    new uint[] { 296, 3, 1, 2 },
                    new uint[] { 297, 3, 2, (uint)n | ((uint)pages.Count << 16) },
                };
                w.Write((ushort)tags.Count);
                foreach (var t in tags)
                {
                    w.Write((ushort)t[0]); w.Write((ushort)t[1]); w.Write(t[2]);
                    if (t[1] == 3 && t[2] == 1) { w.Write((ushort)t[3]); w.Write((ushort)0); }
                    else w.Write(t[3]);
                }
                nextIfdPointer = output.Position;
                w.Write(0u);
            }
            w.Flush();
        }

        /// <summary>Rows of grey levels (0 black), or of bits (1 white) for black and white.</summary>
        private static byte[] Pixels(Bitmap bmp, bool blackAndWhite)
        {
            var rect = new Rectangle(0, 0, bmp.Width, bmp.Height);
            var bd = bmp.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            var argb = new byte[bd.Stride * bmp.Height];
            Marshal.Copy(bd.Scan0, argb, 0, argb.Length);
            bmp.UnlockBits(bd);
            int rowBytes = blackAndWhite ? (bmp.Width + 7) / 8 : bmp.Width;
            var result = new byte[rowBytes * bmp.Height];
            for (int y = 0; y < bmp.Height; y++)
                for (int x = 0; x < bmp.Width; x++)
                {
                    int i = y * bd.Stride + x * 4;
                    int grey = (argb[i] * 114 + argb[i + 1] * 587 + argb[i + 2] * 299) / 1000;
                    if (blackAndWhite) { if (grey >= 128) result[y * rowBytes + x / 8] |= (byte)(0x80 >> (x % 8)); }
                    else result[y * rowBytes + x] = (byte)grey;
                }
            return result;
        }
    }
}
