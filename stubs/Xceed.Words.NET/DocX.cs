// Stand-in for Xceed.Words.NET (commercial Word document library): DocX, its paragraphs, headers and
// footers, handed on to DocumentFormat.OpenXml. Text is edited in the paragraph's text runs.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Words.NET
{
    /// <summary>Stand-in for the product licence key: checks nothing and unlocks nothing.</summary>
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }

    public class Formatting
    {
        public bool? Hidden { get; set; }
    }

    public class DocX : IDisposable
    {
        private readonly MemoryStream _package = new MemoryStream();
        private readonly WordprocessingDocument _doc;

        private DocX(Stream input)
        {
            if (input.CanSeek) input.Position = 0;
            input.CopyTo(_package);
            _package.Position = 0;
            _doc = WordprocessingDocument.Open(_package, true);
            var main = _doc.MainDocumentPart;
            Headers = new Headers(main, true);
            Footers = new Headers(main, false);
        }

        public static DocX Load(Stream input) => new DocX(input);

        public List<Paragraph> Paragraphs =>
            _doc.MainDocumentPart.Document.Body.Descendants<W.Paragraph>().Select(p => new Paragraph(p)).ToList();

        public Headers Headers { get; }
        public Headers Footers { get; }

        public void SaveAs(Stream output)
        {
            _doc.Save();
            var copy = _doc.Clone(output);
            copy.Dispose();
        }

        public void Dispose() => _doc.Dispose();

    }

    /// <summary>First, Even and Odd (default) headers or footers of the document's first section.</summary>
    public class Headers
    {
        internal Headers(MainDocumentPart main, bool headers)
        {
            var sect = main.Document.Body.Descendants<W.SectionProperties>().LastOrDefault();
            if (sect == null) return;
            foreach (var r in sect.Elements<W.HeaderFooterReferenceType>())
            {
                var part = main.GetPartById(r.Id);
                OpenXmlElement root = headers ? (OpenXmlElement)(part as HeaderPart)?.Header : (part as FooterPart)?.Footer;
                if (root == null) continue;
                var hf = new Header(root);
                if (r.Type == null || r.Type.Value == W.HeaderFooterValues.Default) Odd = hf;
                else if (r.Type.Value == W.HeaderFooterValues.First) First = hf;
                else if (r.Type.Value == W.HeaderFooterValues.Even) Even = hf;
            }
        }

        public Header First { get; }
        public Header Even { get; }
        public Header Odd { get; }
    }

    public class Header
    {
        private readonly OpenXmlElement _root;
        internal Header(OpenXmlElement root) { _root = root; }
        public List<Paragraph> Paragraphs => _root.Descendants<W.Paragraph>().Select(p => new Paragraph(p)).ToList();
    }

    public class Paragraph
    {
        private readonly W.Paragraph _p;
        internal Paragraph(W.Paragraph p) { _p = p; }

        private List<W.Text> Texts => _p.Descendants<W.Text>().ToList();

        public string Text => string.Concat(Texts.Select(t => t.Text));

        /// <summary>Indexes where the text occurs in the paragraph.</summary>
        public List<int> FindAll(string text)
        {
            var result = new List<int>();
            if (string.IsNullOrEmpty(text)) return result;
            var all = Text;
            for (int i = all.IndexOf(text, StringComparison.Ordinal); i >= 0; i = all.IndexOf(text, i + text.Length, StringComparison.Ordinal)) result.Add(i);
            return result;
        }

        public void ReplaceText(string searchValue, string newValue)
        {
            if (string.IsNullOrEmpty(searchValue)) return;
            int at;
            // Searches from the start again after each replacement, but stops after the first one
            // when newValue itself contains searchValue; the real ReplaceText replaces all
            // occurrences in that case too.
            while ((at = Text.IndexOf(searchValue, StringComparison.Ordinal)) >= 0)
            {
                Remove(at, searchValue.Length);
                Insert(at, newValue ?? "");
                if (string.IsNullOrEmpty(newValue) == false && newValue.Contains(searchValue)) break;
            }
        }

        /// <summary>
        /// trackChanges and formatting are ignored in this stub, so inserted text takes the
        /// formatting of the run it lands in; the real InsertText applies the given formatting and
        /// can record the insertion as a tracked change.
        /// </summary>
        public void InsertText(int index, string value, bool trackChanges, Formatting formatting) => Insert(index, value ?? "");

        /// <summary>Removes count characters from index, across runs.</summary>
        private void Remove(int index, int count)
        {
            int pos = 0;
            foreach (var t in Texts)
            {
                int len = t.Text.Length;
                int start = Math.Max(index, pos), end = Math.Min(index + count, pos + len);
                if (start < end) Set(t, t.Text.Remove(start - pos, end - start));
                pos += len;
            }
        }

        private void Insert(int index, string value)
        {
            if (value.Length == 0) return;
            int pos = 0;
            var texts = Texts;
            foreach (var t in texts)
            {
                if (index <= pos + t.Text.Length) { Set(t, t.Text.Insert(index - pos, value)); return; }
                pos += t.Text.Length;
            }
            if (texts.Count > 0) Set(texts[texts.Count - 1], texts[texts.Count - 1].Text + value);
            else _p.AppendChild(new W.Run(new W.Text(value) { Space = SpaceProcessingModeValues.Preserve }));
        }

        private static void Set(W.Text t, string value)
        {
            t.Text = value;
            t.Space = SpaceProcessingModeValues.Preserve;
        }
    }
}
