using System;
using System.IO;
using System.Linq;
using EvraLin;
using EvraLin.Models;
using Xunit;

namespace Core.Tests
{
    // Multi-page TIFF read and written by EvraLin.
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

        static int Size(uint type) => type == 3 ? 2 : type == 4 || type == 5 ? 4 : 1;

        // A one-page, one-pixel RGB TIFF in either byte order with extra entries, each given as
        // tag, type and values (a rational as numerator and denominator). Values of up to four
        // bytes sit in the entry; longer ones are placed before the directory.
        static byte[] Tiff(bool bigEndian, params uint[][] extra)
        {
            var file = new MemoryStream();
            var dir = new MemoryStream();
            Action<Stream, uint, int> put = (s, v, n) => { for (int i = 0; i < n; i++) s.WriteByte((byte)(v >> 8 * (bigEndian ? n - 1 - i : i))); };
            put(file, bigEndian ? 0x4D4Du : 0x4949u, 2); put(file, 42, 2); put(file, 0, 4);
            file.Write(new byte[] { 10, 20, 30, 0 }, 0, 4);   // the pixel at 8, padded to an even offset
            var entries = new[] { new uint[] { 256, 3, 1 }, new uint[] { 257, 3, 1 }, new uint[] { 258, 3, 8, 8, 8 }, new uint[] { 259, 3, 1 }, new uint[] { 262, 3, 2 },
                                  new uint[] { 273, 4, 8 }, new uint[] { 277, 3, 3 }, new uint[] { 279, 4, 3 } }.Concat(extra).OrderBy(e => e[0]).ToArray();
            put(dir, (uint)entries.Length, 2);
            foreach (var e in entries)
            {
                int n = e.Length - 2, size = Size(e[1]);
                put(dir, e[0], 2); put(dir, e[1], 2); put(dir, (uint)(e[1] == 5 ? n / 2 : n), 4);
                Stream values = n * size <= 4 ? dir : file;
                if (values == file) put(dir, (uint)file.Length, 4);
                for (int i = 2; i < e.Length; i++) put(values, e[i], size);
                if (values == dir) put(dir, 0, 4 - n * size);
            }
            put(dir, 0, 4);
            uint ifd = (uint)file.Length;
            dir.WriteTo(file);
            file.Position = 4; put(file, ifd, 4);
            return file.ToArray();
        }

        // Inline values (two shorts, four ASCII bytes) stay in their entry, arrays of shorts,
        // longs and rationals are read whole, and a big-endian file's values are swapped, so after
        // a write, always little-endian, every entry holds the values it was given. Tags 65000 and
        // 65001 stand for an application's own long and undefined arrays.
        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void EntryValuesSurviveAWrite(bool bigEndian)
        {
            uint[][] extra = { new uint[] { 282, 5, 300, 1 }, new uint[] { 297, 3, 0, 1 }, new uint[] { 305, 2, '1', '.', '0', 0 },
                               new uint[] { 318, 5, 3127, 10000, 3290, 10000 }, new uint[] { 65000, 4, 1, 2, 3 }, new uint[] { 65001, 7, 1, 2, 3, 4, 5, 6 } };
            var ms = new MemoryStream();
            TIFF.Write(TIFF.Read(Tiff(bigEndian, extra)), ms);
            var page = TIFF.Read(ms.ToArray()).FirstPage;
            foreach (var e in extra.Concat(new[] { new uint[] { 258, 3, 8, 8, 8 } }))
            {
                var entry = page.FirstDirEntry;
                while (entry.Values.Tag != e[0]) entry = entry.Next;
                byte[] expected = e.Skip(2).SelectMany(v => BitConverter.GetBytes(v).Take(Size(e[1]))).ToArray();
                Assert.Equal(expected, entry.Data ?? BitConverter.GetBytes(entry.Values.Offset).Take(expected.Length).ToArray());
            }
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
