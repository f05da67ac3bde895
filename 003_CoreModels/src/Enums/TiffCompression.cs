/*
 * TIFF compression choices with labels and explicit values 0 to 4; None is 0, so an unset value
 * reads as None.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum TiffCompression
    {
        [Description("None")]
        None = 0,
        [Description("LZW")]
        LZW = 1,
        [Description("RLE")]
        RLE = 2,
        [Description("CCITT3")]
        CCITT3 = 3,
        [Description("CCITT4")]
        CCITT4 = 4,
    }
}
