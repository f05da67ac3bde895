// Stand-in for Vintasoft.Barcode (commercial barcode writer): BarcodeWriter and its WriterSettings.
// Barcode images are drawn by ZXing.Net; types ZXing cannot write fail with NotSupportedException.
using System;
using System.Drawing;
using ZXing;
using ZXing.Common;

namespace Vintasoft.Barcode
{
    public enum BarcodeType : long
    {
        None = 0, Code11 = 1, Code39 = 2, Code93 = 4, Code128 = 8, Codabar = 16, Interleaved2of5 = 32, Standard2of5 = 64,
        EAN13 = 128, EAN8 = 256, UPCA = 512, UPCE = 1024, PostNetPostalCode = 2048, AustralianPost = 4096,
        PDF417 = 8192, PDF417_Compact = 16384, PDF417_Truncated = 32768, DataMatrix = 65536, QR = 131072, Aztec = 262144
    }

    public enum BarcodeImagePixelFormat { Bgr24 = 0, Bgra32 = 1, Indexed1 = 2, Indexed8 = 3 }

    public static class BarcodeInfo
    {
        public enum AustralianPostCustomerInfoFormat { CTable = 0, NTable = 1, BarState = 2 }
    }

    public static class BarcodeGlobalSettings
    {
        /// <summary>The stand-in needs no registration: it checks nothing.</summary>
        public static void RegisterBarcodeWriter(string userName, string userEmail, string registrationCode) { }
    }

    public class WriterSettings
    {
        public BarcodeType Barcode { get; set; } = BarcodeType.Code39;
        public string Value { get; set; } = "";
        public bool ValueVisible { get; set; } = true;
        public int Height { get; set; } = 50;
        public int MinWidth { get; set; } = 1;
        public int Padding { get; set; } = 10;
        public double Resolution { get; set; } = 96;
        public double BarsRatio { get; set; } = 3;
        public double BarsWidthAdjustment { get; set; }
        public Color BackColor { get; set; } = Color.White;
        public Color ForeColor { get; set; } = Color.Black;
        public BarcodeImagePixelFormat PixelFormat { get; set; } = BarcodeImagePixelFormat.Bgr24;
        public BarcodeInfo.AustralianPostCustomerInfoFormat AustralianPostCustomerInfoFormat { get; set; }
        public bool EnableTelepenNumericMode { get; set; }
        public bool OptionalCheckSum { get; set; }
        public double PostBarcodesADMultiplier { get; set; } = 1;
        public bool ProcessSpecialSymbols { get; set; }
        public bool RSS14StackedOmnidirectional { get; set; }
        public int RSSExpandedStackedSegmentPerRow { get; set; }
        public bool RSSLinkageFlag { get; set; }
        public bool UseCode39ExtendedEncodeTable { get; set; }
    }

    public class BarcodeWriter
    {
        public WriterSettings Settings { get; } = new WriterSettings();

        /// <summary>The dark modules of the barcode as rectangles, in pixels.</summary>
        public System.Drawing.Drawing2D.GraphicsPath GetBarcodeAsGraphicsPath()
        {
            var path = new System.Drawing.Drawing2D.GraphicsPath();
            using (var bmp = GetBarcodeAsBitmap())
                for (int y = 0; y < bmp.Height; y++)
                    for (int x = 0; x < bmp.Width; x++)
                        if (bmp.GetPixel(x, y).ToArgb() == Settings.ForeColor.ToArgb()) path.AddRectangle(new Rectangle(x, y, 1, 1));
            return path;
        }

        public Bitmap GetBarcodeAsBitmap()
        {
            BarcodeFormat format;
            switch (Settings.Barcode)
            {
                case BarcodeType.Code39: format = BarcodeFormat.CODE_39; break;
                case BarcodeType.Code93: format = BarcodeFormat.CODE_93; break;
                case BarcodeType.Code128: format = BarcodeFormat.CODE_128; break;
                case BarcodeType.Codabar: format = BarcodeFormat.CODABAR; break;
                case BarcodeType.Interleaved2of5: format = BarcodeFormat.ITF; break;
                case BarcodeType.EAN13: format = BarcodeFormat.EAN_13; break;
                case BarcodeType.EAN8: format = BarcodeFormat.EAN_8; break;
                case BarcodeType.UPCA: format = BarcodeFormat.UPC_A; break;
                case BarcodeType.UPCE: format = BarcodeFormat.UPC_E; break;
                case BarcodeType.PDF417: case BarcodeType.PDF417_Compact: case BarcodeType.PDF417_Truncated: format = BarcodeFormat.PDF_417; break;
                case BarcodeType.DataMatrix: format = BarcodeFormat.DATA_MATRIX; break;
                case BarcodeType.QR: format = BarcodeFormat.QR_CODE; break;
                case BarcodeType.Aztec: format = BarcodeFormat.AZTEC; break;
                default: throw new NotSupportedException("Writing " + Settings.Barcode + " barcodes is not supported here.");
            }
            // Of the settings, only Barcode, Value, Height, Padding, ValueVisible, ForeColor,
            // BackColor and Resolution are used. MinWidth, BarsRatio, PixelFormat and the others
            // are ignored, the bitmap is always 32-bit RGB, and the three PDF417 types all give
            // plain PDF417, where the real writer honours each of these.
            var writer = new ZXing.BarcodeWriterPixelData
            {
                Format = format,
                Options = new EncodingOptions { Height = Math.Max(1, Settings.Height), Margin = Settings.Padding, PureBarcode = !Settings.ValueVisible }
            };
            var pixels = writer.Write(Settings.Value ?? "");
            var bmp = new Bitmap(pixels.Width, pixels.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb);
            for (int y = 0; y < pixels.Height; y++)
                for (int x = 0; x < pixels.Width; x++)
                    bmp.SetPixel(x, y, pixels.Pixels[(y * pixels.Width + x) * 4] == 0 ? Settings.ForeColor : Settings.BackColor);
            bmp.SetResolution((float)Settings.Resolution, (float)Settings.Resolution);
            return bmp;
        }
    }
}
