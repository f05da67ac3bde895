// Stand-in for Dynamsoft Dynamic .NET TWAIN (TwainManager, ImageCore, IAcquireCallback): the TWAIN
// scanner interface. No scanner or TWAIN data source exists on these machines: the source list is
// empty and opening or acquiring from a source fails as it does with no scanner attached.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Dynamsoft.TWAIN.Interface
{
    /// <summary>Receives the transfer events of an acquisition.</summary>
    public interface IAcquireCallback
    {
        bool OnPostTransfer(Bitmap bit, string info);
        void OnPreAllTransfers();
        void OnTransferError();
        bool OnPreTransfer();
        void OnPostAllTransfers();
        void OnSourceUIClose();
        void OnTransferCancelled();
        bool IfGetImageInfo { get; }
        bool IfGetExtImageInfo { get; }
    }
}

namespace Dynamsoft.TWAIN
{
    using Dynamsoft.TWAIN.Interface;

    public class TwainManager
    {
        // The TWAIN data sources found on this machine: none without a TWAIN driver.
        private readonly List<string> _sources = new List<string>();
        private int _selected = -1;
        private bool _open;

        public TwainManager(string licenseKey) { }

        public short SourceCount => (short)_sources.Count;
        public string SourceNameItems(short index) => _sources[index];
        public bool IfShowUI { get; set; }
        public int XferCount { get; set; } = 1;

        public bool SelectSourceByIndex(short index)
        {
            if (index < 0 || index >= _sources.Count) return false;
            _selected = index;
            return true;
        }

        public bool OpenSource()
        {
            if (_selected < 0) throw new InvalidOperationException("No TWAIN data source is available.");
            _open = true;
            return true;
        }

        public bool CloseSource() { _open = false; return true; }

        /// <summary>Starts a scan: no data source delivers images here, so nothing is acquired and False is returned.</summary>
        public bool AcquireImage(IAcquireCallback callback) => false;
    }
}

namespace Dynamsoft.Core
{
    /// <summary>Holds the images acquired from the scanner.</summary>
    public class ImageCore
    {
        public ImageCore() { IO = new ImageIO(ImageBuffer); }
        public ImageBuffer ImageBuffer { get; } = new ImageBuffer();
        public ImageIO IO { get; }
    }

    public class ImageBuffer
    {
        internal readonly List<Bitmap> Images = new List<Bitmap>();
        public short CurrentImageIndexInBuffer { get; internal set; } = -1;
        public Bitmap GetBitmap(short index) => new Bitmap(Images[index]);
    }

    public class ImageIO
    {
        private readonly ImageBuffer _buffer;
        internal ImageIO(ImageBuffer buffer) { _buffer = buffer; }

        public void LoadImage(Bitmap image)
        {
            _buffer.Images.Add(new Bitmap(image));
            _buffer.CurrentImageIndexInBuffer = (short)(_buffer.Images.Count - 1);
        }
    }
}
