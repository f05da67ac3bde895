// Stand-in for Aspose.Words (paid licence, not to be used): Word documents (DOCX, DOTX, DOCM, DOTM) are
// read and written with DocumentFormat.OpenXml. There is no page layout engine here: a page is the text
// between explicit page breaks; PDF output goes through the Aspose.Pdf stand-in (PDFsharp) and image
// output draws each page's text with System.Drawing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Aspose.Words
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        /// <summary>
        /// The stream is never read in this stub, unlike Aspose.Words, which reads the licence from
        /// it and lifts the evaluation limits.
        /// </summary>
        public void SetLicense(Stream licenseStream) { }
    }

    public enum SaveFormat { Unknown = 0, Doc = 10, Dot = 11, Docx = 20, Docm = 21, Dotx = 22, Dotm = 23, Pdf = 40, Text = 70, Html = 50, Rtf = 30, Tiff = 100, Png = 101, Bmp = 102, Jpeg = 104, Gif = 105 }

    public class Document
    {
        private readonly MemoryStream _package = new MemoryStream();

        public Document(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            input.CopyTo(_package);
            // Only Office Open XML packages open in this stub. Other inputs such as DOC, RTF or
            // HTML throw NotSupportedException here, whereas Aspose.Words loads those formats too.
            using (Open(false)) { } // fails here for anything that is not an Office Open XML document
            Range = new Range(this);
        }

        public Document(string fileName) : this(new MemoryStream(System.IO.File.ReadAllBytes(fileName))) { }

        public Range Range { get; }

        internal WordprocessingDocument Open(bool editable)
        {
            _package.Position = 0;
            try { return WordprocessingDocument.Open(_package, editable); }
            catch (Exception ex) { throw new NotSupportedException("Only Office Open XML Word documents (DOCX, DOTX, DOCM, DOTM) can be read here.", ex); }
        }

        /// <summary>The text of each page: pages end at explicit page breaks.</summary>
        internal List<string> PageTexts()
        {
            var pages = new List<string>();
            var sb = new StringBuilder();
            using (var doc = Open(false))
            {
                var body = doc.MainDocumentPart?.Document?.Body;
                if (body != null)
                    foreach (var para in body.Descendants<W.Paragraph>())
                    {
                        foreach (var el in para.Descendants())
                        {
                            if (el is W.Text t) sb.Append(t.Text);
                            else if (el is W.TabChar) sb.Append('\t');
                            else if (el is W.Break br)
                            {
                                if (br.Type != null && br.Type.Value == W.BreakValues.Page) { pages.Add(sb.ToString()); sb.Clear(); }
                                else sb.Append("\r\n");
                            }
                        }
                        sb.Append("\r\n");
                    }
            }
            pages.Add(sb.ToString());
            return pages;
        }

        public int PageCount => PageTexts().Count;

        public string ToString(SaveFormat format)
        {
            // In this stub, any format other than Text throws. Aspose.Words also renders other
            // formats, such as HTML, to a string.
            if (format != SaveFormat.Text) throw new NotSupportedException("Only plain text is written to a string here.");
            return string.Join("\f", PageTexts());
        }

        public void Save(string fileName)
        {
            using (var fs = System.IO.File.Create(fileName)) Save(fs, FormatOf(fileName));
        }

        public void Save(string fileName, Saving.SaveOptions options)
        {
            using (var fs = System.IO.File.Create(fileName)) Save(fs, options);
        }

        public void Save(Stream output, Saving.SaveOptions options)
        {
            if (options is Saving.ImageSaveOptions img) { SaveImage(output, img); return; }
            Save(output, options.SaveFormat);
        }

        public void Save(Stream output, SaveFormat format)
        {
            switch (format)
            {
                case SaveFormat.Docx: case SaveFormat.Docm: case SaveFormat.Dotx: case SaveFormat.Dotm:
                    SavePackage(output, format); break;
                case SaveFormat.Text:
                    var bytes = Encoding.UTF8.GetBytes(string.Join("\r\n", PageTexts()));
                    output.Write(bytes, 0, bytes.Length); break;
                case SaveFormat.Pdf:
                    var pdf = new Aspose.Pdf.Document();
                    foreach (var text in PageTexts()) pdf.Pages.Add().Paragraphs.Add(new Aspose.Pdf.Text.TextFragment(text));
                    pdf.Save(output); break;
                case SaveFormat.Tiff: case SaveFormat.Png: case SaveFormat.Bmp: case SaveFormat.Jpeg: case SaveFormat.Gif:
                    SaveImage(output, new Saving.ImageSaveOptions(format)); break;
                default:
                    // DOC, DOT, RTF and HTML reach this branch and throw in this stub, whereas
                    // Aspose.Words writes all of them.
                    throw new NotSupportedException("Saving as " + format + " is not supported here.");
            }
        }

        private void SavePackage(Stream output, SaveFormat format)
        {
            var copy = new MemoryStream();
            _package.Position = 0;
            _package.CopyTo(copy);
            using (var doc = WordprocessingDocument.Open(copy, true))
            {
                var type = format == SaveFormat.Dotx ? DocumentFormat.OpenXml.WordprocessingDocumentType.Template
                    : format == SaveFormat.Docm ? DocumentFormat.OpenXml.WordprocessingDocumentType.MacroEnabledDocument
                    : format == SaveFormat.Dotm ? DocumentFormat.OpenXml.WordprocessingDocumentType.MacroEnabledTemplate
                    : DocumentFormat.OpenXml.WordprocessingDocumentType.Document;
                if (doc.DocumentType != type) doc.ChangeDocumentType(type);
            }
            copy.Position = 0;
            copy.CopyTo(output);
        }

        /// <summary>Draws the text of the chosen pages on letter-sized pages at the chosen resolution.</summary>
        private void SaveImage(Stream output, Saving.ImageSaveOptions options)
        {
            var pages = PageTexts();
            int first = Math.Max(0, options.PageIndex);
            int count = options.PageCount > 0 ? Math.Min(options.PageCount, pages.Count - first) : pages.Count - first;
            float dpi = options.Resolution > 0 ? options.Resolution : 96;
            var bitmaps = new List<Bitmap>();
            for (int i = first; i < first + count; i++)
            {
                // Every page is a fixed 8.5 by 11 inch sheet of plain serif text here.
                // Aspose.Words takes page size, margins and formatting from the document's own
                // page setup and layout.
                var bmp = new Bitmap((int)(8.5 * dpi), (int)(11 * dpi));
                bmp.SetResolution(dpi, dpi);
                using (var g = Graphics.FromImage(bmp))
                using (var font = new Font(FontFamily.GenericSerif, 11f))
                {
                    g.Clear(Color.White);
                    g.DrawString(pages[i], font, Brushes.Black, new RectangleF(dpi, dpi, 6.5f * dpi, 9f * dpi));
                }
                bitmaps.Add(bmp);
            }
            // Only Ccitt4 changes the TIFF in this stub: it gives an uncompressed 1-bit image.
            // Every other TiffCompression value gives uncompressed 8-bit grey. Aspose.Words
            // applies the chosen compression.
            try { ImageWriter.Write(output, bitmaps, options.SaveFormat, options.TiffCompression == Saving.TiffCompression.Ccitt4); }
            finally { foreach (var b in bitmaps) b.Dispose(); }
        }

        private static SaveFormat FormatOf(string fileName)
        {
            switch (Path.GetExtension(fileName).ToLowerInvariant())
            {
                case ".docx": return SaveFormat.Docx;
                case ".docm": return SaveFormat.Docm;
                case ".dotx": return SaveFormat.Dotx;
                case ".dotm": return SaveFormat.Dotm;
                case ".pdf": return SaveFormat.Pdf;
                case ".txt": return SaveFormat.Text;
                case ".tif": case ".tiff": return SaveFormat.Tiff;
                case ".png": return SaveFormat.Png;
                case ".bmp": return SaveFormat.Bmp;
                case ".jpg": case ".jpeg": return SaveFormat.Jpeg;
                // Extensions such as .doc, .rtf, .html and .gif fall here and get a DOCX package,
                // whereas Aspose.Words picks those formats from the extension.
                default: return SaveFormat.Docx;
            }
        }

        internal void Edit(Action<WordprocessingDocument> change)
        {
            using (var doc = Open(true)) { change(doc); }
        }
    }

    /// <summary>Writes bitmaps as one image, or as a multi-page TIFF (through the Aspose.Pdf stand-in's TIFF writer).</summary>
    internal static class ImageWriter
    {
        internal static void Write(Stream output, IList<Bitmap> pages, SaveFormat format, bool ccitt4)
        {
            if (pages.Count == 0) return;
            if (format != SaveFormat.Tiff)
            {
                var f = format == SaveFormat.Jpeg ? ImageFormat.Jpeg : format == SaveFormat.Bmp ? ImageFormat.Bmp : format == SaveFormat.Gif ? ImageFormat.Gif : ImageFormat.Png;
                pages[0].Save(output, f);
                return;
            }
            Aspose.Pdf.TiffWriter.Write(output, pages, ccitt4);
        }

    }

    public class Range
    {
        private readonly Document _doc;
        internal Range(Document doc) { _doc = doc; }

        public Fields.FormFieldCollection FormFields => new Fields.FormFieldCollection(_doc);

        /// <summary>Replaces each match inside a text run; the callback, if any, gives the replacement.</summary>
        public int Replace(Regex pattern, string replacement, Replacing.FindReplaceOptions options)
        {
            int count = 0;
            _doc.Edit(doc =>
            {
                foreach (var t in doc.MainDocumentPart.Document.Descendants<W.Text>().ToList())
                {
                    t.Text = pattern.Replace(t.Text, m =>
                    {
                        var args = new Replacing.ReplacingArgs(m) { Replacement = replacement };
                        // Only Skip is honoured in this stub, so Stop is treated like Replace and
                        // matching goes on. In Aspose.Words, Stop ends the replacement.
                        var action = options?.ReplacingCallback?.Replacing(args) ?? Replacing.ReplaceAction.Replace;
                        if (action == Replacing.ReplaceAction.Skip) return m.Value;
                        count++;
                        return args.Replacement;
                    });
                    if (t.Text.Length > 0 && (char.IsWhiteSpace(t.Text[0]) || char.IsWhiteSpace(t.Text[t.Text.Length - 1])))
                        t.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve;
                }
                doc.MainDocumentPart.Document.Save();
            });
            return count;
        }

    }
}

namespace Aspose.Words.Saving
{
    public enum TiffCompression { Default, None, Rle, Lzw, Ccitt3, Ccitt4 }

    public abstract class SaveOptions
    {
        public virtual SaveFormat SaveFormat { get; set; }
    }

    public class ImageSaveOptions : SaveOptions
    {
        public ImageSaveOptions(SaveFormat saveFormat) { SaveFormat = saveFormat; }
        public float Resolution { get; set; } = 96;
        public int PageIndex { get; set; }
        public int PageCount { get; set; } = int.MaxValue;
        /// <summary>
        /// This value is ignored in this stub, since only PNG, JPEG, BMP and GIF defaults are
        /// written. Aspose.Words applies it to JPEG output.
        /// </summary>
        public int JpegQuality { get; set; } = 95;
        public TiffCompression TiffCompression { get; set; } = TiffCompression.Lzw;
    }
}

namespace Aspose.Words.Replacing
{
    public enum ReplaceAction { Replace, Skip, Stop }

    public interface IReplacingCallback
    {
        ReplaceAction Replacing(ReplacingArgs args);
    }

    public class ReplacingArgs
    {
        internal ReplacingArgs(Match match) { Match = match; }
        public Match Match { get; }
        public string Replacement { get; set; }
    }

    public class FindReplaceOptions
    {
        public IReplacingCallback ReplacingCallback { get; set; }
    }
}

namespace Aspose.Words.Fields
{
    public enum FieldType { FieldNone = 0, FieldFormTextInput = 70, FieldFormCheckBox = 71, FieldFormDropDown = 83 }

    public class FormFieldCollection : IEnumerable<FormField>
    {
        private readonly Document _doc;
        internal FormFieldCollection(Document doc) { _doc = doc; }

        public IEnumerator<FormField> GetEnumerator()
        {
            int count;
            using (var d = _doc.Open(false)) count = d.MainDocumentPart.Document.Descendants<W.FormFieldData>().Count();
            for (int i = 0; i < count; i++) yield return new FormField(_doc, i);
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A legacy form field (FORMTEXT, FORMCHECKBOX, FORMDROPDOWN), found by its place in the document.</summary>
    public class FormField
    {
        private readonly Document _doc;
        private readonly int _index;

        internal FormField(Document doc, int index) { _doc = doc; _index = index; }

        private T Read<T>(Func<W.FormFieldData, T> get)
        {
            using (var d = _doc.Open(false)) return get(d.MainDocumentPart.Document.Descendants<W.FormFieldData>().ElementAt(_index));
        }

        private void Write(Action<W.FormFieldData> set)
        {
            _doc.Edit(d => { set(d.MainDocumentPart.Document.Descendants<W.FormFieldData>().ElementAt(_index)); d.MainDocumentPart.Document.Save(); });
        }

        public string Name => Read(ff => ff.GetFirstChild<W.FormFieldName>()?.Val?.Value ?? "");

        public FieldType Type => Read(ff => ff.GetFirstChild<W.CheckBox>() != null ? FieldType.FieldFormCheckBox
            : ff.GetFirstChild<W.DropDownListFormField>() != null ? FieldType.FieldFormDropDown : FieldType.FieldFormTextInput);

        /// <summary>
        /// This property has only a setter in this stub, whereas Aspose.Words also lets Checked be
        /// read.
        /// </summary>
        public bool Checked
        {
            set => Write(ff =>
            {
                var cb = ff.GetFirstChild<W.CheckBox>();
                if (cb == null) return;
                cb.RemoveAllChildren<W.Checked>();
                cb.AppendChild(new W.Checked { Val = value });
            });
        }

        /// <summary>The text between the field's separate and end marks.</summary>
        public string Result
        {
            get => Read(ff => string.Concat(ResultTexts(ff).Select(t => t.Text)));
            set => Write(ff =>
            {
                var texts = ResultTexts(ff);
                if (texts.Count == 0) { AddResult(ff, value ?? ""); return; }
                texts[0].Text = value ?? "";
                texts[0].Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve;
                foreach (var t in texts.Skip(1)) t.Text = "";
            });
        }

        /// <summary>
        /// An empty field: a run of the value, formatted as the field's first run, goes in before its end mark,
        /// after a separate mark (added when the field has none).
        /// </summary>
        private static void AddResult(W.FormFieldData ff, string value)
        {
            var run = ff.Ancestors<W.Run>().FirstOrDefault();
            bool separated = false;
            for (var el = run?.NextSibling(); el != null; el = el.NextSibling())
            {
                var fc = el.GetFirstChild<W.FieldChar>();
                if (fc != null && fc.FieldCharType?.Value == W.FieldCharValues.Separate) separated = true;
                if (fc == null || fc.FieldCharType?.Value != W.FieldCharValues.End) continue;
                if (!separated) el.InsertBeforeSelf(new W.Run(new W.FieldChar { FieldCharType = W.FieldCharValues.Separate }));
                var result = new W.Run(new W.Text(value) { Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve });
                if (run.RunProperties != null) result.PrependChild(run.RunProperties.CloneNode(true));
                el.InsertBeforeSelf(result);
                return;
            }
        }

        private static List<W.Text> ResultTexts(W.FormFieldData ff)
        {
            var result = new List<W.Text>();
            var run = ff.Ancestors<W.Run>().FirstOrDefault();
            bool inResult = false;
            for (var el = run?.NextSibling(); el != null; el = el.NextSibling())
            {
                var fc = el.GetFirstChild<W.FieldChar>();
                if (fc != null && fc.FieldCharType?.Value == W.FieldCharValues.Separate) { inResult = true; continue; }
                if (fc != null && fc.FieldCharType?.Value == W.FieldCharValues.End) break;
                if (inResult) result.AddRange(el.Descendants<W.Text>());
            }
            return result;
        }
    }
}
