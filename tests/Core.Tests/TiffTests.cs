using System;
using System.IO;
using System.Linq;
using EvraLin;
using EvraLin.Models;
using Xunit;

namespace Core.Tests
{
    // J56: multi-page TIFF read and written by EvraLin.
    public class TiffTests
    {
        // A one-page, one-pixel, uncompressed grey TIFF whose single strip holds the byte value.
        static byte[] OnePage(byte value)
        {
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms);
            w.Write((ushort)0x4949); w.Write((ushort)42); w.Write(8u);
            ushort[,] entries = { { 256, 3, 1 }, { 257, 3, 1 }, { 259, 3, 1 }, { 262, 3, 1 }, { 273, 4, 86 }, { 279, 4, 1 } };
            w.Write((ushort)6);
            for (int i = 0; i < 6; i++) { w.Write(entries[i, 0]); w.Write(entries[i, 1]); w.Write(1u); w.Write((uint)entries[i, 2]); }
            w.Write(0u);
            w.Write(value);
            return ms.ToArray();
        }

        static byte Pixel(Page page)
        {
            var entry = page.FirstDirEntry;
            while (entry.Values.Tag != 273) entry = entry.Next;
            return entry.Data[0];
        }

        [Fact]
        public void WrittenPagesReadBackAndSplit()
        {
            var doc = TIFF.Read(OnePage(1));
            TIFF.Append(doc, TIFF.Read(OnePage(2)));
            TIFF.Append(doc, TIFF.Read(OnePage(3)));
            var ms = new MemoryStream();
            TIFF.Write(doc, ms);

            var back = TIFF.Read(ms.ToArray());
            Assert.Equal(3, TIFF.CountPages(back));
            Assert.Equal(CompressionType.COMPRESSION_NONE, TIFF.GetCompression(ms.ToArray()));
            var parts = TIFF.Split(back);
            Assert.Equal(new byte[] { 1, 2, 3 }, parts.Select(d => Pixel(d.FirstPage)).ToArray());
            Assert.All(parts, d => Assert.Equal(1, TIFF.CountPages(d)));
        }

        [Fact]
        public void WriteToPathNeverOverwrites()
        {
            string path = Path.GetTempFileName();
            File.Delete(path);
            var doc = TIFF.Read(OnePage(1));
            TIFF.Append(doc, TIFF.Read(OnePage(2)));
            TIFF.Write(doc, path);
            Assert.Equal(2, TIFF.CountPages(path));
            Assert.ThrowsAny<Exception>(() => TIFF.Write(TIFF.Read(OnePage(9)), path));
            Assert.Equal(2, TIFF.CountPages(path));
            File.Delete(path);
        }

        [Fact]
        public void DamagedFilesAreRefused()
        {
            byte[] cut = OnePage(1).Take(85).ToArray();
            Assert.Contains("past end", Assert.ThrowsAny<Exception>(() => TIFF.Read(cut)).Message);
            byte[] loop = OnePage(1);
            BitConverter.GetBytes(8u).CopyTo(loop, 82);
            Assert.Contains("loop", Assert.ThrowsAny<Exception>(() => TIFF.Read(loop)).Message);
        }
    }
}
