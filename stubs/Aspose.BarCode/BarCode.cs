// Stand-in for Aspose.BarCode (paid licence, not to be used): BarCodeBuilder draws barcodes with ZXing.Net;
// types ZXing cannot write fail with NotSupportedException.
using System;
using System.Drawing;
using System.IO;
using ZXing;
using ZXing.Common;

namespace Aspose.BarCode
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        public void SetLicense(Stream licenseStream) { }
        public void SetLicense(string licenseName) { }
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
        /// <summary>The stand-in draws without a licence of its own.</summary>
        public bool IsLicensed => true;
        public Generation.SymbologyEncodeType EncodeType { get; set; } = Generation.EncodeTypes.Code128;
        public string CodeText { get; set; } = "";
        public CodeLocation CodeLocation { get; set; } = CodeLocation.Below;
        public Color BackColor { get; set; } = Color.White;
        public Color ForeColor { get; set; } = Color.Black;
        public float ImageHeight { get; set; } = 50;
        public MarginsF Margins { get; } = new MarginsF();
        public bool AutoSize { get; set; } = true;
        public GraphicsUnit GraphicsUnit { get; set; } = GraphicsUnit.Pixel;
        public float WideNarrowRatio { get; set; } = 3;

        public Bitmap GenerateBarCodeImage()
        {
            if (EncodeType.Format == null) throw new NotSupportedException("Writing " + EncodeType.Name + " barcodes is not supported here.");
            var writer = new BarcodeWriterPixelData
            {
                Format = EncodeType.Format.Value,
                Options = new EncodingOptions { Height = Math.Max(1, (int)ImageHeight), Margin = (int)Margins.Left, PureBarcode = CodeLocation == CodeLocation.None }
            };
            var pixels = writer.Write(CodeText ?? "");
            var bmp = new Bitmap(pixels.Width, pixels.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            for (int y = 0; y < pixels.Height; y++)
                for (int x = 0; x < pixels.Width; x++)
                    bmp.SetPixel(x, y, pixels.Pixels[(y * pixels.Width + x) * 4] == 0 ? ForeColor : BackColor);
            return bmp;
        }
    }
}

namespace Aspose.BarCode.Generation
{
    public class SymbologyEncodeType
    {
        internal SymbologyEncodeType(string name, BarcodeFormat? format) { Name = name; Format = format; }
        public string Name { get; }
        internal BarcodeFormat? Format { get; }
        public override string ToString() => Name;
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
