// Stand-in for Aspose.Cells (paid licence, not to be used): workbooks (XLSX, XLSM) are read and written
// with ClosedXML. A sheet's used range is laid out on letter-sized pages in cells of one size (Worksheet.Pages);
// PDF output goes through the Aspose.Pdf stand-in (PDFsharp), images draw the cells' text in a grid with System.Drawing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using ClosedXML.Excel;

namespace Aspose.Cells
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        /// <summary>
        /// The stream is ignored and nothing is unlocked in this stub. Aspose.Cells reads and
        /// applies the licence from it, and without one it runs in evaluation mode.
        /// </summary>
        public void SetLicense(Stream licenseStream) { }
    }

    public enum SaveFormat { Unknown = 0, CSV = 1, Xlsx = 6, Xlsm = 7, Xltx = 8, Excel97To2003 = 5, TabDelimited = 11, Pdf = 13 }

    public class Workbook
    {
        internal readonly XLWorkbook X;

        public Workbook(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            // Aspose.Cells also opens the binary XLS format and text formats. Here, anything
            // ClosedXML cannot read throws NotSupportedException.
            try { X = new XLWorkbook(input); }
            catch (Exception ex) { throw new NotSupportedException("Only Office Open XML workbooks (XLSX, XLSM) can be read here.", ex); }
            Worksheets = new WorksheetCollection(this);
        }

        public Workbook(string fileName) : this(new MemoryStream(File.ReadAllBytes(fileName))) { }

        public WorksheetCollection Worksheets { get; }

        public void Save(string fileName, SaveFormat format)
        {
            using (var fs = File.Create(fileName)) Save(fs, format);
        }

        public void Save(string fileName, TxtSaveOptions options) => Save(fileName, options.SaveFormat);

        public void Save(Stream output, SaveFormat format)
        {
            switch (format)
            {
                case SaveFormat.Xlsx: case SaveFormat.Xlsm: case SaveFormat.Xltx:
                    X.SaveAs(output); break;
                case SaveFormat.CSV: case SaveFormat.TabDelimited:
                    var sep = format == SaveFormat.CSV ? "," : "\t";
                    var sb = new StringBuilder();
                    foreach (Worksheet ws in Worksheets)
                        foreach (var row in ws.Rows()) sb.Append(string.Join(sep, row)).Append("\r\n");
                    var bytes = Encoding.UTF8.GetBytes(sb.ToString());
                    output.Write(bytes, 0, bytes.Length); break;
                case SaveFormat.Pdf:
                    var pdf = new Aspose.Pdf.Document();
                    foreach (Worksheet ws in Worksheets)
                        foreach (var page in ws.Pages(false))
                        {
                            var table = new Aspose.Pdf.Table();
                            foreach (var row in page) { var r = table.Rows.Add(); foreach (var v in row) r.Cells.Add(v); }
                            pdf.Pages.Add().Paragraphs.Add(table);
                        }
                    pdf.Save(output); break;
                // Unknown and Excel97To2003 end here with NotSupportedException, whereas
                // Aspose.Cells writes the binary XLS format for Excel97To2003.
                default:
                    throw new NotSupportedException("Saving as " + format + " is not supported here.");
            }
        }
    }

    public class TxtSaveOptions
    {
        public TxtSaveOptions(SaveFormat saveFormat) { SaveFormat = saveFormat; }
        internal SaveFormat SaveFormat { get; }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly List<Worksheet> _sheets;
        internal WorksheetCollection(Workbook book) { _sheets = book.X.Worksheets.Select((w, i) => new Worksheet(w, i)).ToList(); }
        public Worksheet this[int index] => _sheets[index];
        public IEnumerator<Worksheet> GetEnumerator() => _sheets.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Worksheet
    {
        internal readonly IXLWorksheet X;
        internal Worksheet(IXLWorksheet x, int index) { X = x; Index = index; Cells = new Cells(x); }
        public int Index { get; }
        public Cells Cells { get; }

        /// <summary>The used range as rows of cell text.</summary>
        internal List<List<string>> Rows()
        {
            var range = X.RangeUsed();
            if (range == null) return new List<List<string>>();
            return range.Rows().Select(r => r.Cells().Select(c => c.GetFormattedString()).ToList()).ToList();
        }

        /// <summary>Cells per page: a letter page less half-inch margins holds 7 columns of one inch and 40 rows of a quarter inch.</summary>
        internal const int ColumnsPerPage = 7, RowsPerPage = 40;

        /// <summary>The used range cut into pages, down, then across; or whole on one page.</summary>
        internal List<List<List<string>>> Pages(bool onePagePerSheet)
        {
            var rows = Rows();
            if (onePagePerSheet || rows.Count == 0) return new List<List<List<string>>> { rows };
            int columns = rows.Max(r => r.Count);
            var pages = new List<List<List<string>>>();
            for (int left = 0; left < Math.Max(1, columns); left += ColumnsPerPage)
                for (int top = 0; top < rows.Count; top += RowsPerPage)
                    pages.Add(rows.Skip(top).Take(RowsPerPage).Select(r => r.Skip(left).Take(ColumnsPerPage).ToList()).ToList());
            return pages;
        }
    }

    public class Cells : IEnumerable<Cell>
    {
        private readonly IXLWorksheet _sheet;
        internal Cells(IXLWorksheet sheet) { _sheet = sheet; }
        public IEnumerator<Cell> GetEnumerator() => _sheet.CellsUsed().Select(c => new Cell(c)).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Cell
    {
        private readonly IXLCell _cell;
        internal Cell(IXLCell cell) { _cell = cell; }
        /// <summary>
        /// This stub always returns a string, with "" for a blank cell. Aspose.Cells returns typed
        /// values, such as a double for a number, and null for an empty cell.
        /// </summary>
        public object Value => _cell.Value.IsBlank ? (object)"" : _cell.Value.ToString();
        public void PutValue(object value) => _cell.Value = XLCellValue.FromObject(value);
    }

    public abstract class FontSourceBase { }

    public class FileFontSource : FontSourceBase
    {
        public FileFontSource(string filePath) { FilePath = filePath; }
        internal string FilePath { get; }
    }

    /// <summary>Fonts used when drawing; the stand-in draws with the machine's fonts and only keeps the list.</summary>
    public static class FontConfigs
    {
        internal static FontSourceBase[] Sources { get; private set; } = new FontSourceBase[0];
        public static void SetFontSources(FontSourceBase[] sources) { Sources = sources ?? new FontSourceBase[0]; }
    }
}

namespace Aspose.Cells.Rendering
{
    public enum TiffCompression { CompressionNone, CompressionRLE, CompressionLZW, CompressionCCITT3, CompressionCCITT4 }

    public class ImageOrPrintOptions
    {
        public int HorizontalResolution { get; set; } = 96;
        public int VerticalResolution { get; set; } = 96;
        public ImageFormat ImageFormat { get; set; } = ImageFormat.Png;
        public int Quality { get; set; } = 100;
        public TiffCompression TiffCompression { get; set; } = TiffCompression.CompressionLZW;
        public bool OnePagePerSheet { get; set; }
    }

    /// <summary>Draws a sheet's pages (Worksheet.Pages): the cells' text in a grid, on letter-sized pages or, with
    /// OnePagePerSheet, on one page as large as the used range.</summary>
    public class SheetRender
    {
        private readonly ImageOrPrintOptions _options;
        private readonly List<List<List<string>>> _pages;

        public SheetRender(Worksheet sheet, ImageOrPrintOptions options)
        {
            _options = options ?? new ImageOrPrintOptions();
            _pages = sheet.Pages(_options.OnePagePerSheet);
        }

        public int PageCount => _pages.Count;

        public void ToImage(int pageIndex, Stream output) { using (var b = Draw(pageIndex)) b.Save(output, _options.ImageFormat); }

        internal Bitmap Draw(int pageIndex)
        {
            if (pageIndex < 0 || pageIndex >= _pages.Count) throw new ArgumentOutOfRangeException(nameof(pageIndex));
            float dx = _options.HorizontalResolution, dy = _options.VerticalResolution;
            var rows = _pages[pageIndex];
            int cols = Math.Max(1, rows.Count == 0 ? 1 : rows.Max(r => r.Count));
            float cw = dx, rh = dy / 4;
            var bmp = new Bitmap((int)Math.Max(8.5 * dx, cw * cols + dx), (int)Math.Max(11 * dy, rh * rows.Count + dy));
            bmp.SetResolution(dx, dy);
            using (var g = Graphics.FromImage(bmp))
            using (var font = new Font(FontFamily.GenericSansSerif, 9f))
            {
                g.Clear(Color.White);
                for (int r = 0; r < rows.Count; r++)
                    for (int c = 0; c < rows[r].Count; c++)
                    {
                        var rect = new RectangleF(dx / 2 + c * cw, dy / 2 + r * rh, cw, rh);
                        g.DrawRectangle(Pens.LightGray, rect.X, rect.Y, rect.Width, rect.Height);
                        g.DrawString(rows[r][c], font, Brushes.Black, rect);
                    }
            }
            return bmp;
        }
    }

    /// <summary>Draws every page of every sheet; a TIFF holds them all as frames.</summary>
    public class WorkbookRender
    {
        private readonly Workbook _book;
        private readonly ImageOrPrintOptions _options;

        public WorkbookRender(Workbook book, ImageOrPrintOptions options) { _book = book; _options = options ?? new ImageOrPrintOptions(); }

        public void ToImage(string fileName) { using (var fs = File.Create(fileName)) ToImage(fs); }

        public void ToImage(Stream output)
        {
            var pages = new List<Bitmap>();
            foreach (Worksheet ws in _book.Worksheets)
            {
                var render = new SheetRender(ws, _options);
                for (int i = 0; i < render.PageCount; i++) pages.Add(render.Draw(i));
            }
            try
            {
                if (!_options.ImageFormat.Equals(ImageFormat.Tiff)) { pages[0].Save(output, _options.ImageFormat); return; }
                // The only choice passed on is CCITT or not, so RLE and LZW both come out the same
                // here. Aspose.Cells applies the compression chosen.
                Aspose.Pdf.TiffWriter.Write(output, pages, _options.TiffCompression == TiffCompression.CompressionCCITT4 || _options.TiffCompression == TiffCompression.CompressionCCITT3);
            }
            finally { foreach (var p in pages) p.Dispose(); }
        }
    }
}
