// Stand-in for Aspose.Pdf (paid licence, not to be used): Document, Page, PageCollection, paragraphs
// (Image, Text.TextFragment, Table) and stamps. PDF reading and writing hand on to PDFsharp: loaded pages
// are imported, new pages are drawn with XGraphics when the document is saved, and every FlateDecode stream is
// written as a whole zlib stream (ZlibStreams). Coordinates follow the PDF convention the callers use: points,
// origin at the bottom left.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace Aspose.Pdf
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        public void SetLicense(Stream licenseStream) { }
    }

    public class Document : IDisposable
    {
        private PdfDocument _source;

        public Document() { Pages = new PageCollection(this); }

        public Document(Stream input) : this()
        {
            if (input.CanSeek) input.Position = 0;
            _source = PdfReader.Open(input, PdfDocumentOpenMode.Import);
            foreach (PdfPage p in _source.Pages) Pages.AddLoaded(p);
        }

        public PageCollection Pages { get; }

        public void Save(Stream output)
        {
            using (var pdf = Build()) ZlibStreams.Save(pdf, output);
        }

        public void Save(string fileName)
        {
            using (var fs = System.IO.File.Create(fileName)) Save(fs);
        }

        internal PdfDocument Build()
        {
            FontResolver.Install();
            var pdf = new PdfDocument();
            int number = 0;
            foreach (Page page in Pages)
            {
                // A multi-page TIFF image runs over as many pages as it has frames.
                int frames = page.Source != null ? 1 : page.FrameCount();
                for (int frame = 0; frame < frames; frame++)
                {
                    number++;
                    PdfPage target = page.Source != null ? pdf.AddPage(page.Source) : pdf.AddPage();
                    if (page.Source == null)
                    {
                        target.Width = XUnit.FromPoint(page.PageInfo.Width);
                        target.Height = XUnit.FromPoint(page.PageInfo.Height);
                    }
                    if (page.Paragraphs.Count == 0 && page.Stamps.Count == 0) continue;
                    using (var gfx = XGraphics.FromPdfPage(target, XGraphicsPdfPageOptions.Append))
                        page.Draw(gfx, target.Width.Point, target.Height.Point, number, Pages.Count, frame);
                }
            }
            return pdf;
        }

        /// <summary>Pages copied into another document still read the source when that one is built, so the source is left to the collector.</summary>
        public void Dispose() { _source = null; }
    }

    public class PageCollection : IEnumerable<Page>
    {
        private readonly Document _owner;
        private readonly List<Page> _pages = new List<Page>();

        internal PageCollection(Document owner) { _owner = owner; }

        public int Count => _pages.Count;

        /// <summary>Pages are numbered from 1.</summary>
        public Page this[int index] => _pages[index - 1];

        public Page Add()
        {
            var page = new Page();
            _pages.Add(page);
            return page;
        }

        /// <summary>Adds a copy of a page of another document.</summary>
        public Page Add(Page page)
        {
            var copy = page.Copy();
            _pages.Add(copy);
            return copy;
        }

        public void Add(PageCollection pages)
        {
            foreach (Page p in pages) Add(p);
        }

        internal void AddLoaded(PdfPage source)
        {
            var page = new Page { Source = source };
            page.PageInfo.Width = source.Width.Point;
            page.PageInfo.Height = source.Height.Point;
            _pages.Add(page);
        }

        public IEnumerator<Page> GetEnumerator() => _pages.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class MarginInfo
    {
        public double Left { get; set; } = 90;
        public double Right { get; set; } = 90;
        public double Top { get; set; } = 72;
        public double Bottom { get; set; } = 72;
    }

    public class PageInfo
    {
        /// <summary>A4 in points.</summary>
        public double Width { get; set; } = 595;
        public double Height { get; set; } = 842;
        public MarginInfo Margin { get; } = new MarginInfo();
        public bool IsLandscape
        {
            set { if (value != Width > Height) { var w = Width; Width = Height; Height = w; } }
        }
    }

    public class Paragraphs : IEnumerable
    {
        private readonly List<BaseParagraph> _items = new List<BaseParagraph>();
        internal int Count => _items.Count;
        public void Add(BaseParagraph paragraph) => _items.Add(paragraph);
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public class Page : IDisposable
    {
        internal PdfPage Source;
        internal readonly List<Stamp> Stamps = new List<Stamp>();

        internal Page() { }

        public PageInfo PageInfo { get; private set; } = new PageInfo();
        public Paragraphs Paragraphs { get; } = new Paragraphs();

        public void AddStamp(Stamp stamp) => Stamps.Add(stamp);

        internal int FrameCount()
        {
            int frames = 1;
            foreach (BaseParagraph p in Paragraphs)
                if (p is Image img) frames = Math.Max(frames, img.FrameCount());
            return frames;
        }

        internal Page Copy()
        {
            var copy = new Page { Source = Source, PageInfo = PageInfo };
            foreach (BaseParagraph p in Paragraphs) copy.Paragraphs.Add(p);
            copy.Stamps.AddRange(Stamps);
            return copy;
        }

        /// <summary>Lays the paragraphs out from the top margin down, then draws the stamps.</summary>
        internal void Draw(XGraphics gfx, double width, double height, int number, int count, int frame)
        {
            var m = PageInfo.Margin;
            double y = m.Top;
            double avail = width - m.Left - m.Right;
            foreach (BaseParagraph p in Paragraphs)
            {
                var img = p as Image;
                if (frame == 0 || (img != null && frame < img.FrameCount()))
                    y = img != null ? img.Draw(gfx, m.Left, y, avail, height - m.Bottom, frame) : p.Draw(gfx, m.Left, y, avail, height - m.Bottom);
            }
            foreach (var s in Stamps) s.Draw(gfx, width, height, number, count);
        }

        public void Dispose() { }
    }

    public abstract class BaseParagraph
    {
        public HorizontalAlignment HorizontalAlignment { get; set; } = HorizontalAlignment.Left;

        /// <summary>Draws the paragraph at (x, top) in page coordinates (from the top); returns the next top.</summary>
        internal abstract double Draw(XGraphics gfx, double x, double top, double width, double bottom);
    }

    public class Image : BaseParagraph
    {
        public Stream ImageStream { get; set; }
        public double FixWidth { get; set; }
        public double FixHeight { get; set; }
        public bool IsBlackWhite { get; set; }

        internal Stream Open() => ImageStream;

        private int _frames;

        internal int FrameCount()
        {
            if (_frames == 0) _frames = ImageData.FrameCount(Open());
            return _frames;
        }

        internal override double Draw(XGraphics gfx, double x, double top, double width, double bottom) => Draw(gfx, x, top, width, bottom, 0);

        internal double Draw(XGraphics gfx, double x, double top, double width, double bottom, int frame)
        {
            using (var img = ImageData.Load(Open(), frame))
            {
                double w = FixWidth > 0 ? FixWidth : Math.Min(img.PointWidth, width);
                double h = FixHeight > 0 ? FixHeight : img.PointHeight * w / img.PointWidth;
                if (FixHeight <= 0 && top + h > bottom && bottom > top) { h = bottom - top; w = img.PointWidth * h / img.PointHeight; }
                gfx.DrawImage(img, x, top, w, h);
                return top + h;
            }
        }
    }

    /// <summary>Turns any image System.Drawing reads (TIFF, BMP, GIF, JPEG, PNG) into one PDFsharp reads.</summary>
    internal static class ImageData
    {
        internal static int FrameCount(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            using (var bmp = System.Drawing.Image.FromStream(input))
                return Math.Max(1, bmp.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page));
        }

        internal static XImage Load(Stream input, int frame = 0)
        {
            if (input.CanSeek) input.Position = 0;
            using (var bmp = System.Drawing.Image.FromStream(input))
            {
                if (frame > 0) bmp.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, frame);
                var png = new MemoryStream();
                bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png);
                png.Position = 0;
                return XImage.FromStream(png);
            }
        }
    }

    /// <summary>
    /// PDFsharp writes its FlateDecode streams without the Adler-32 checksum a zlib stream ends with. Saving goes
    /// through here: the document PDFsharp wrote is read back and each such stream written again as a whole zlib
    /// stream (header, deflate data, checksum). Filters after FlateDecode and predictors are left as they are.
    /// </summary>
    internal static class ZlibStreams
    {
        internal static void Save(PdfDocument pdf, Stream output)
        {
            var written = new MemoryStream();
            pdf.Save(written, false);
            written.Position = 0;
            using (var doc = PdfReader.Open(written, PdfDocumentOpenMode.Modify))
            {
                foreach (var item in doc.Internals.GetAllObjects())
                    if (item is PdfDictionary dict && dict.Stream != null && FlateFirst(dict))
                    {
                        dict.Stream.Value = Deflate(Inflate(dict.Stream.Value));
                        dict.Elements.SetInteger("/Length", dict.Stream.Value.Length);
                    }
                doc.Save(output, false);
            }
        }

        private static bool FlateFirst(PdfDictionary dict)
        {
            var filter = dict.Elements["/Filter"];
            if (filter is PdfSharp.Pdf.Advanced.PdfReference reference) filter = reference.Value;
            if (filter is PdfArray array) filter = array.Elements.Count > 0 ? array.Elements[0] : null;
            return filter is PdfName name && name.Value == "/FlateDecode";
        }

        private static byte[] Inflate(byte[] zlib)
        {
            var result = new MemoryStream();
            using (var inflate = new DeflateStream(new MemoryStream(zlib, 2, zlib.Length - 2), CompressionMode.Decompress))
                inflate.CopyTo(result);
            return result.ToArray();
        }

        private static byte[] Deflate(byte[] data)
        {
            var result = new MemoryStream();
            result.WriteByte(0x78); result.WriteByte(0x9C);
            using (var deflate = new DeflateStream(result, CompressionMode.Compress, true))
                deflate.Write(data, 0, data.Length);
            uint a = 1, b = 0;
            foreach (byte d in data) { a = (a + d) % 65521; b = (b + a) % 65521; }
            uint adler = (b << 16) | a;
            result.Write(new[] { (byte)(adler >> 24), (byte)(adler >> 16), (byte)(adler >> 8), (byte)adler }, 0, 4);
            return result.ToArray();
        }
    }
}
