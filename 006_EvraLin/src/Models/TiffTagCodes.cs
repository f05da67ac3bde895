/*
 * Numeric tag identifiers for directory entries. They are typed ushort so they can be stored in or
 * compared with Directory_Struct.Tag directly. The values are the standard TIFF tag numbers and
 * must not be renumbered, because other TIFF readers would then misread the entries.
 */
namespace EvraLin.Models
{
    public enum TiffTagCodes : ushort
    {
        NEW_SUB_FILE_TYPE = 254,
        SUBFILE_TYPE = 255,
        IMAGE_WIDTH = 256,
        IMAGE_HEIGHT = 257,
        BITS_PER_SAMPLE = 258,
        COMPRESSION = 259,
        PHOTOMETRIC_INTERPRETATION = 262,
        THRESHHOLDING = 263,
        CELL_WIDTH = 264,
        CELL_LENGTH = 265,
        FILL_ORDER = 266,
        IMAGE_DESCRIPTION = 270,
        MAKE = 271,
        MODEL = 272,
        /// <summary>
        /// STRIP_OFFSETS and STRIP_BYTE_COUNTS (279) pair up index for index, giving each strip's
        /// start and length.
        /// </summary>
        STRIP_OFFSETS = 273,
        ORIENTATION = 274,
        SAMPLES_PER_PIXEL = 277,
        ROWS_PER_STRIP = 278,
        STRIP_BYTE_COUNTS = 279,
        MIN_SAMPLE_VALUE = 280,
        MAX_SAMPLE_VALUE = 281,
        X_RESOLUTION = 282,
        Y_RESOLUTION = 283,
        PLANAR_CONFIGURATION = 284,
        FREE_OFFSETS = 288,
        FREE_BYTE_COUNTS = 289,
        GRAY_RESPONSE_UNIT = 290,
        GRAY_RESPONSE_CURVE = 291,
        RESOLUTION_UNIT = 296,
        SOFTWARE = 305,
        DATETIME = 306,
        ARTIST = 315,
        HOST_COMPUTER = 316,
        COLOR_MAP = 320,
        TILE_WIDTH = 322,
        TILE_LENGTH = 323,
        TILE_OFFSETS = 324,
        TILE_BYTE_COUNTS = 325,
        EXTRA_SAMPLES = 338,
        JPEG_TABLES = 347,
        /// <summary>
        /// Tags 512 to 521 belong to the old-style JPEG scheme, which matches
        /// JpegEncoding.OLD_JPEG.
        /// </summary>
        JPEG_PROC = 512,
        JPEG_IF_OFFSET = 513,
        JPEG_IF_BYTECOUNT = 514,
        JPEG_RESTART_INTERVAL = 515,
        JPEG_LOSSLESS_PREDICTORS = 517,
        JPEG_POINT_TRANSFORMS = 518,
        JPEG_Q_TABLES = 519,
        JPEG_DC_TABLES = 520,
        JPEG_AC_TABLES = 521,
        COPYRIGHT = 33432
    }
}
