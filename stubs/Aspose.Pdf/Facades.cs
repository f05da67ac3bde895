// Stand-in for Aspose.Pdf (paid licence, not to be used): Facades (PdfFileInfo, PdfConverter, Form) and Devices
// (Resolution, TiffSettings, TiffDevice). Page counts and form fields hand on to PDFsharp, page images to
// Docnet.Core (PDFium).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Docnet.Core;
using Docnet.Core.Models;
using PdfSharp.Pdf;
using PdfSharp.Pdf.AcroForms;
using PdfSharp.Pdf.IO;

namespace Aspose.Pdf.Facades
{
    public class PdfFileInfo
    {
        public PdfFileInfo(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            using (var pdf = PdfReader.Open(input, PdfDocumentOpenMode.InformationOnly)) NumberOfPages = pdf.PageCount;
        }

        public int NumberOfPages { get; }
    }

    /// <summary>
    /// The fields of a PDF form (AcroForm), by their full names (parent.child). A text field takes the text; a check box
    /// is checked by "1", "true", "on", "yes" or the name of its checked state, and cleared by anything else; any other
    /// field takes the text as its value. Viewers are asked to draw the fields anew from their values.
    /// </summary>
    public class Form
    {
        private readonly PdfDocument _pdf;
        private readonly Dictionary<string, PdfAcroField> _fields = new Dictionary<string, PdfAcroField>();

        public Form(string srcFileName)
        {
            FontResolver.Install();
            _pdf = PdfReader.Open(new MemoryStream(File.ReadAllBytes(srcFileName)), PdfDocumentOpenMode.Modify);
            if (_pdf.AcroForm != null) Collect(_pdf.AcroForm.Fields, "");
        }

        /// <summary>Terminal fields: those whose kids, if any, are only their widgets (no names of their own).</summary>
        private void Collect(PdfAcroField.PdfAcroFieldCollection fields, string prefix)
        {
            for (int i = 0; i < fields.Count; i++)
            {
                var field = fields[i];
                string name = prefix + field.Name;
                bool named = false;
                if (field.HasKids)
                    for (int k = 0; k < field.Fields.Count; k++) named |= !string.IsNullOrEmpty(field.Fields[k].Name);
                if (named) Collect(field.Fields, name + ".");
                else _fields[name] = field;
            }
        }

        public string[] FieldNames => _fields.Keys.ToArray();

        public bool FillField(string fieldName, string fieldValue)
        {
            if (!_fields.TryGetValue(fieldName, out var field)) return false;
            fieldValue = fieldValue ?? "";
            if (field is PdfTextField text)
                text.Elements.SetString(PdfAcroField.Keys.V, fieldValue);
            else if (field is PdfCheckBoxField box)
                box.Checked = new[] { "1", "TRUE", "ON", "YES", box.CheckedName.TrimStart('/').ToUpperInvariant() }.Contains(fieldValue.Trim().ToUpperInvariant());
            else
                field.Elements.SetString(PdfAcroField.Keys.V, fieldValue);
            _pdf.AcroForm.Elements.SetBoolean(PdfAcroForm.Keys.NeedAppearances, true);
            return true;
        }

        public void Save(string destFile)
        {
            using (var fs = File.Create(destFile)) ZlibStreams.Save(_pdf, fs);
        }
    }

    /// <summary>
    /// Renders the pages StartPage to EndPage (1-based; EndPage 0 means the last page) of the bound PDF at
    /// Resolution, one image at a time (DoConvert, HasNextImage, GetNextImage) or all into a TIFF.
    /// </summary>
    public class PdfConverter : IDisposable
    {
        private byte[] _pdf;
        private int _pageCount;
        private int _next;

        public Devices.Resolution Resolution { get; set; } = new Devices.Resolution(150);
        public int StartPage { get; set; } = 1;
        public int EndPage { get; set; }
        public int PageCount => _pageCount;

        public void BindPdf(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            var ms = new MemoryStream();
            input.CopyTo(ms);
            _pdf = ms.ToArray();
            _pageCount = new PdfFileInfo(new MemoryStream(_pdf)).NumberOfPages;
        }

        public void BindPdf(string fileName) { using (var fs = File.OpenRead(fileName)) BindPdf(fs); }

        private int LastPage => EndPage > 0 ? Math.Min(EndPage, _pageCount) : _pageCount;

        public void DoConvert() => _next = Math.Max(1, StartPage);
        public bool HasNextImage() => _next >= 1 && _next <= LastPage;
        /// <summary>The next page as a PNG image.</summary>
        public void GetNextImage(Stream output)
        {
            if (!HasNextImage()) throw new InvalidOperationException("No more pages to convert.");
            using (var bmp = PageRenderer.Render(_pdf, _next - 1, Resolution)) bmp.Save(output, ImageFormat.Png);
            _next++;
        }

        /// <summary>All pages StartPage to EndPage as one multi-page TIFF.</summary>
        public void SaveAsTIFF(string fileName, Devices.TiffSettings settings, Devices.IIndexBitmapConverter converter)
        {
            using (var fs = File.Create(fileName)) PageRenderer.WriteTiff(_pdf, Math.Max(1, StartPage), LastPage, Resolution, settings, fs);
        }

        public void Close() { }
        public void Dispose() { }
    }

    /// <summary>Draws PDF pages with PDFium (Docnet.Core) on a white background.</summary>
    internal static class PageRenderer
    {
        internal static Bitmap Render(byte[] pdf, int pageIndex, Devices.Resolution resolution)
        {
            double scale = (resolution?.X > 0 ? resolution.X : 150) / 72.0;
            using (var reader = DocLib.Instance.GetDocReader(pdf, new PageDimensions(scale)))
            using (var page = reader.GetPageReader(pageIndex))
            {
                int w = page.GetPageWidth(), h = page.GetPageHeight();
                byte[] bgra = page.GetImage();
                using (var raw = new Bitmap(w, h, PixelFormat.Format32bppArgb))
                {
                    var bd = raw.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                    for (int y = 0; y < h; y++) Marshal.Copy(bgra, y * w * 4, bd.Scan0 + y * bd.Stride, w * 4);
                    raw.UnlockBits(bd);
                    var result = new Bitmap(w, h, PixelFormat.Format24bppRgb);
                    result.SetResolution(resolution?.X > 0 ? resolution.X : 150, resolution?.Y > 0 ? resolution.Y : 150);
                    using (var g = Graphics.FromImage(result)) { g.Clear(System.Drawing.Color.White); g.DrawImage(raw, 0, 0, w, h); }
                    return result;
                }
            }
        }

        internal static void WriteTiff(byte[] pdf, int first, int last, Devices.Resolution resolution, Devices.TiffSettings settings, Stream output)
        {
            var pages = new List<Bitmap>();
            try
            {
                for (int p = first; p <= last; p++)
                {
                    var bmp = Render(pdf, p - 1, resolution);
                    if (settings != null && settings.SkipBlankPages && IsBlank(bmp)) { bmp.Dispose(); continue; }
                    pages.Add(bmp);
                }
                bool bw = settings != null && (settings.Depth == Devices.ColorDepth.Format1bpp || settings.Compression == Devices.CompressionType.CCITT4 || settings.Compression == Devices.CompressionType.CCITT3);
                TiffWriter.Write(output, pages, bw);
            }
            finally { foreach (var b in pages) b.Dispose(); }
        }

        private static bool IsBlank(Bitmap bmp)
        {
            for (int y = 0; y < bmp.Height; y += 4)
                for (int x = 0; x < bmp.Width; x += 4)
                    if (bmp.GetPixel(x, y).GetBrightness() < 0.5f) return false;
            return true;
        }
    }
}

namespace Aspose.Pdf.Devices
{
    public enum ColorDepth { Default, Format24bpp, Format8bpp, Format4bpp, Format1bpp }
    public enum CompressionType { LZW, CCITT4, CCITT3, RLE, None }
    public enum ShapeType { None, Landscape, Portrait }

    /// <summary>Turns rendered page bitmaps into indexed bitmaps for the TIFF colour depth.</summary>
    public interface IIndexBitmapConverter
    {
        System.Drawing.Bitmap Get1BppImage(System.Drawing.Bitmap src);
        System.Drawing.Bitmap Get4BppImage(System.Drawing.Bitmap src);
        System.Drawing.Bitmap Get8BppImage(System.Drawing.Bitmap src);
    }

    public class Resolution
    {
        public Resolution(int value) { X = value; Y = value; }
        internal int X { get; }
        internal int Y { get; }
    }

    public class TiffSettings
    {
        public ColorDepth Depth { get; set; }
        public CompressionType Compression { get; set; } = CompressionType.LZW;
        public ShapeType Shape { get; set; }
        public bool SkipBlankPages { get; set; }
    }

    /// <summary>Renders pages at 150 dpi, in grey.</summary>
    public class TiffDevice
    {
        /// <summary>Renders the pages fromPage to toPage (1-based) of the document into one TIFF.</summary>
        public void Process(Document document, int fromPage, int toPage, Stream output)
        {
            var ms = new MemoryStream();
            document.Save(ms);
            Aspose.Pdf.Facades.PageRenderer.WriteTiff(ms.ToArray(), fromPage, toPage, new Resolution(150), null, output);
        }
    }
}
