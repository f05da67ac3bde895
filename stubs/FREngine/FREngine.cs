// Stand-in for the ABBYY FineReader Engine interop types (FREngine.dll, the OCR engine).
// No OCR engine exists on these machines: these are the engine's interfaces and enumerations that 009
// calls, and nothing here implements them. GetEngineObject (FBOCRA.vb's Declare into the native
// FREngine.dll) finds no library, so FBOCRA leaves IsEngineLoaded False as it does on a machine without
// the engine. The enumerations 009 itself holds (FREngine/Reference.vb) are not repeated here.
namespace FREngine
{
    /// <summary>
    /// Only these five formats are defined here, while the engine's own enumeration of image file
    /// formats has many more members.
    /// </summary>
    public enum ImageFileFormatEnum { IFF_TiffBwCcittGroup3 = 3, IFF_TiffBwCcittGroup3Fax = 4, IFF_TiffBwCcittGroup4 = 5, IFF_TiffColorJpegJfif = 12, IFF_PngColorPng = 21 }
    public enum PageFlushingPolicyEnum { PFP_Auto = 0, PFP_FlushToDisk = 1, PFP_KeepInMemory = 2 }
    public enum RotationTypeEnum { RT_NoRotation = 0, RT_Clockwise = 1, RT_Upsidedown = 2, RT_Counterclockwise = 3, RT_UnknownRotation = 4 }
    public enum ImageCompressionEnum { IC_NoCompression = 0, IC_Compress = 1 }
    public enum SkewCorrectionStrategyEnum { SCS_DeskewDisable = 0, SCS_DeskewHorizontalLines = 1, SCS_DeskewHorizontalText = 2, SCS_DeskewFromLongLines = 4, SCS_DeskewFromImageOutlines = 8, SCS_DeskewFromShortLines = 16 }
    public enum TextTypeEnum { TT_Normal = 1, TT_Matrix = 8 }
    public enum MultiProcessingModeEnum { MPM_Auto = 0, MPM_Sequential = 1, MPM_Parallel = 2 }
    public enum ImageColorTypeEnum { ICT_BlackWhite = 0, ICT_Gray = 1, ICT_Color = 2 }

    /// <summary>
    /// Members here are typed object where the engine's interop interfaces return and take its own
    /// typed interfaces and enumerations.
    /// </summary>
    public interface Engine
    {
        void LoadModule(object module); void LoadPredefinedProfile(string profileName);
        void StartLogging(string logFileName, bool writeFunctionCall); void StopLogging();
        object CreateFRDocument(); object CreateImageModification(); object CreateMultipageImageWriter(string fileName, object format);
        object CreatePrepareImageMode(); object CreatePageProcessingParams(); object CreateRegion(); object CreateCharParams();
        object MultiProcessingParams { get; }
    }
    public interface FRDocument
    {
        object Pages { get; } object PageFlushingPolicy { get; set; } string TempDir { set; } object PlainText { get; }
        void AddImageFile(string imagePath, object prepareMode, object pageIndices); void AnalyzeAndRecognize(object pageProcessingParams, object pageIndices); void Close();
    }
    public interface FRPage
    {
        object ImageDocument { get; } object Document { get; } object Layout { get; } string SourceImagePath { get; }
        void FlushExt(bool isSaveRequired); object DetectOrientation(object region, object objectsExtractionParams, object recognizerParams);
    }
    public interface ImageDocument
    {
        object ColorImage { get; } bool IsSkewCorrected { get; } object SourceImageFileFormat { get; }
        void CorrectSkew(object strategy); void Transform(object rotation, bool mirrorHorizontal, bool mirrorVertical); void Modify(object modification); void RemoveGarbage(object region, int garbageSize); void ChangeResolution(int resolution);
    }
    public interface ImageModification
    {
        void ClearRemoveGarbageRegions(); void AddRemoveGarbageRegion(object region, int garbageSize, int garbageColor);
    }
    public interface MultipageImageWriter
    {
        void AddPage(object image);
    }
    public interface TextBlock
    {
        object Text { get; }
    }
    public interface TableBlock
    {
        object Cells { get; }
    }
    public interface Paragraph
    {
        string Text { get; } void GetCharParams(int position, object charParams);
    }
    public interface Paragraphs
    {
        int Count { get; } object Item(int index);
    }
    public interface LayoutBlocks
    {
        int Count { get; } object Item(int index);
    }
    public interface CharParams
    {
        int Left { get; } int Top { get; } int Right { get; } int Bottom { get; } bool IsWordStart { get; } object WordRecognitionVariants { get; }
    }
    public interface WordRecognitionVariants
    {
        object Item(int index);
    }
    public interface TextOrientation
    {
        object RotationType { get; }
    }
    public interface PrepareImageMode
    {
        object Rotation { set; } object ImageCompression { set; } bool DiscardColorImage { set; }
    }
    public interface PageProcessingParams
    {
        object ObjectsExtractionParams { get; } object RecognizerParams { get; }
    }
    public interface Region
    {
        void AddRect(int left, int top, int right, int bottom);
    }
    public interface Layout
    {
        object Blocks { get; }
    }
    public interface Block
    {
        object Type { get; } object GetAsTextBlock(); object GetAsTableBlock();
    }
    public interface Text
    {
        object Paragraphs { get; }
    }
}
