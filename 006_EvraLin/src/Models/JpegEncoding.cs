/*
 * TIFF compression codes for old-style and new-style JPEG.
 */
namespace EvraLin.Models
{
    public enum JpegEncoding : ushort
    {
        OLD_JPEG = 6,
        NEW_JPEG = 7
    }
}
