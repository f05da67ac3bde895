// Part of the Aspose.Pdf stand-in: PDFsharp (its .NET Standard build) finds no fonts by itself; this
// resolver hands it a TrueType font of this machine for every family the callers name.
using System;
using System.IO;
using System.Linq;
using PdfSharp.Fonts;

namespace Aspose.Pdf
{
    internal class FontResolver : IFontResolver
    {
        private static readonly object Gate = new object();
        private static bool _installed;

        internal static void Install()
        {
            lock (Gate)
            {
                if (_installed || GlobalFontSettings.FontResolver != null) { _installed = true; return; }
                GlobalFontSettings.FontResolver = new FontResolver();
                _installed = true;
            }
        }

        private static readonly string[] Folders =
        {
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Fonts"),
            "/usr/share/fonts", "/usr/local/share/fonts", "/Library/Fonts"
        };

        private static string Find(bool bold, bool italic)
        {
            string[] names = bold && italic ? new[] { "DejaVuSans-BoldOblique.ttf", "arialbi.ttf" }
                : bold ? new[] { "DejaVuSans-Bold.ttf", "arialbd.ttf" }
                : italic ? new[] { "DejaVuSans-Oblique.ttf", "ariali.ttf" }
                : new[] { "DejaVuSans.ttf", "arial.ttf" };
            foreach (var dir in Folders.Where(Directory.Exists))
                foreach (var name in names)
                {
                    var hit = Directory.EnumerateFiles(dir, name, SearchOption.AllDirectories).FirstOrDefault();
                    if (hit != null) return hit;
                }
            foreach (var dir in Folders.Where(Directory.Exists))
            {
                var any = Directory.EnumerateFiles(dir, "*.ttf", SearchOption.AllDirectories).FirstOrDefault();
                if (any != null) return any;
            }
            throw new FileNotFoundException("No TrueType font found on this machine.");
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic) =>
            new FontResolverInfo(Find(isBold, isItalic));

        public byte[] GetFont(string faceName) => File.ReadAllBytes(faceName);
    }
}
