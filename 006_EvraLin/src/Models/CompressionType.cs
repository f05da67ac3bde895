namespace EvraLin.Models
{
    /// <summary>
    /// Values of tag 259 (Compression), as defined by the TIFF format.
    /// </summary>
    public enum CompressionType
    {
        COMPRESSION_NONE = 1,
        COMPRESSION_OLD_JPEG = 6,
        COMPRESSION_NEW_JPEG = 7
    }
}
