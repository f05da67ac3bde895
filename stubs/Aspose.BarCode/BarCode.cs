// Stand-in for Aspose.BarCode (paid licence, not to be used): BarCodeBuilder encodes barcodes with ZXing.Net
// and draws the symbol itself, so that the wide to narrow ratio, the unit and the sizing the callers set hold;
// types ZXing cannot write fail with NotSupportedException.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using ZXing;

namespace Aspose.BarCode
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        public void SetLicense(Stream licenseStream) { }
    }

    public enum CodeLocation { Below, Above, None }

    public class MarginsF
    {
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }

    public class BarCodeBuilder
    {
        /// <summary>The images are drawn at this resolution; sizes in other units are turned into its pixels.</summary>
        private const float Dpi = 96;
        /// <summary>Width in pixels of a narrow bar or of one module.</summary>
        private const float Module = 2;

        /// <summary>No licence of the product is ever loaded here: False, as the product answers without one.</summary>
        public bool IsLicensed => false;
        public Generation.SymbologyEncodeType EncodeType { get; set; } = Generation.EncodeTypes.Code128;
        public string CodeText { get; set; } = "";
        public CodeLocation CodeLocation { get; set; } = CodeLocation.Below;
        public Color BackColor { get; set; } = Color.White;
        /// <summary>Bar height (linear codes) or symbol height, in GraphicsUnit.</summary>
        public float ImageHeight { get; set; } = 50;
        /// <summary>Space around the symbol, in GraphicsUnit.</summary>
        public MarginsF Margins { get; } = new MarginsF();
        /// <summary>True: the image grows to hold the symbol, its text and margins. False: the image is ImageHeight high and all of it fits inside.</summary>
        public bool AutoSize { get; set; } = true;
        public GraphicsUnit GraphicsUnit { get; set; } = GraphicsUnit.Pixel;
        /// <summary>Width of a wide bar over a narrow one, for the codes built of two bar widths (Code 39, Codabar).</summary>
        public float WideNarrowRatio { get; set; } = 3;

        private float Pixels(float value)
        {
            switch (GraphicsUnit)
            {
                case GraphicsUnit.Point: return value * Dpi / 72;
                case GraphicsUnit.Inch: return value * Dpi;
                case GraphicsUnit.Document: return value * Dpi / 300;
                case GraphicsUnit.Millimeter: return value * Dpi / 25.4f;
                default: return value;
            }
        }

        public Bitmap GenerateBarCodeImage()
        {
            if (EncodeType.Format == null) throw new NotSupportedException("Writing " + EncodeType.Name + " barcodes is not supported here.");
            var format = EncodeType.Format.Value;
            var matrix = new MultiFormatWriter().encode(CodeText ?? "", format, 0, 0, new Dictionary<EncodeHintType, object> { { EncodeHintType.MARGIN, 0 } });
            bool linear = matrix.Height == 1;

            // Left edge and width of each dark bar in modules; in Code 39 and Codabar ZXing writes a wide bar or space as two modules.
            bool twoWidths = format == BarcodeFormat.CODE_39 || format == BarcodeFormat.CODABAR;
            var bars = new List<KeyValuePair<float, float>>();
            float x = 0;
            for (int start = 0; start < matrix.Width;)
            {
                int end = start;
                while (end < matrix.Width && matrix[end, 0] == matrix[start, 0]) end++;
                float width = twoWidths && end - start > 1 ? WideNarrowRatio : end - start;
                if (matrix[start, 0]) bars.Add(new KeyValuePair<float, float>(x, width));
                x += width;
                start = end;
            }

            float left = Pixels(Margins.Left), right = Pixels(Margins.Right), top = Pixels(Margins.Top), bottom = Pixels(Margins.Bottom);
            bool text = CodeLocation != CodeLocation.None && linear;
            using (var font = new Font(FontFamily.GenericSansSerif, 9f, GraphicsUnit.Pixel))
            {
                float textHeight = text ? font.GetHeight() + 2 : 0;
                // With AutoSize the symbol is ImageHeight high and the image grows around it; else the whole image is.
                float symbolHeight = Pixels(ImageHeight);
                if (!AutoSize) symbolHeight -= top + bottom + textHeight;
                symbolHeight = Math.Max(1, symbolHeight);
                float symbolWidth = linear ? x * Module : matrix.Width * symbolHeight / matrix.Height;
                var bmp = new Bitmap(Math.Max(1, (int)Math.Ceiling(left + symbolWidth + right)), Math.Max(1, (int)Math.Ceiling(top + textHeight + symbolHeight + bottom)), System.Drawing.Imaging.PixelFormat.Format32bppArgb);
                bmp.SetResolution(Dpi, Dpi);
                using (var g = Graphics.FromImage(bmp))
                {
                    g.Clear(BackColor);
                    float y = top + (CodeLocation == CodeLocation.Above ? textHeight : 0);
                    if (linear)
                        foreach (var bar in bars)
                            g.FillRectangle(Brushes.Black, left + bar.Key * Module, y, bar.Value * Module, symbolHeight);
                    else
                    {
                        float w = symbolWidth / matrix.Width, h = symbolHeight / matrix.Height;
                        for (int row = 0; row < matrix.Height; row++)
                            for (int col = 0; col < matrix.Width; col++)
                                if (matrix[col, row]) g.FillRectangle(Brushes.Black, left + col * w, y + row * h, w, h);
                    }
                    if (text)
                    {
                        float textTop = CodeLocation == CodeLocation.Above ? top : y + symbolHeight + 2;
                        using (var centred = new StringFormat { Alignment = StringAlignment.Center })
                            g.DrawString(CodeText ?? "", font, Brushes.Black, new RectangleF(left, textTop, symbolWidth, textHeight), centred);
                    }
                }
                return bmp;
            }
        }
    }
}

namespace Aspose.BarCode.Generation
{
    public class SymbologyEncodeType
    {
        internal SymbologyEncodeType(string name, BarcodeFormat? format) { Name = name; Format = format; }
        internal string Name { get; }
        internal BarcodeFormat? Format { get; }
    }

    public static class EncodeTypes
    {
        public static readonly SymbologyEncodeType None = new SymbologyEncodeType("None", null);
        public static readonly SymbologyEncodeType AustraliaPost = new SymbologyEncodeType("AustraliaPost", null);
        public static readonly SymbologyEncodeType Aztec = new SymbologyEncodeType("Aztec", BarcodeFormat.AZTEC);
        public static readonly SymbologyEncodeType Codabar = new SymbologyEncodeType("Codabar", BarcodeFormat.CODABAR);
        public static readonly SymbologyEncodeType Code11 = new SymbologyEncodeType("Code11", null);
        public static readonly SymbologyEncodeType Code128 = new SymbologyEncodeType("Code128", BarcodeFormat.CODE_128);
        public static readonly SymbologyEncodeType Code39Standard = new SymbologyEncodeType("Code39Standard", BarcodeFormat.CODE_39);
        public static readonly SymbologyEncodeType Code93Standard = new SymbologyEncodeType("Code93Standard", BarcodeFormat.CODE_93);
        public static readonly SymbologyEncodeType DataMatrix = new SymbologyEncodeType("DataMatrix", BarcodeFormat.DATA_MATRIX);
        public static readonly SymbologyEncodeType Postnet = new SymbologyEncodeType("Postnet", null);
        public static readonly SymbologyEncodeType QR = new SymbologyEncodeType("QR", BarcodeFormat.QR_CODE);
    }
}
