' Declares local COM interop definitions for an engine library: one interface with a
' page-unloading method, plus enums of engine modules and of page block types. The Guid and
' TypeIdentifier attributes tie each declaration to its COM counterpart by identity, so the
' runtime treats these types as equivalent to the library's own types.
Option Strict Off
Option Explicit On

Imports JalneVan
Namespace Global.FREngine
    
    <System.Runtime.InteropServices.ComImportAttribute(),  _
     System.Runtime.InteropServices.GuidAttribute("100010BA-0000-1056-976E-008048D53AE3"), _
     System.Runtime.InteropServices.TypeIdentifier()>  _
    Public Interface IDocumentStructure
        
        ''' <summary>
        ''' InternalCall means the method has no managed body. The call goes to the COM object, so
        ''' dispatch id 16 must match the COM member's id.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(16)>  _
        Sub UnloadUnusedPagesExt(<System.Runtime.InteropServices.In()> ByVal IsSaveRequired As Boolean)
    End Interface
    
    ''' <summary>
    ''' Enum values cross the COM boundary as plain integers, so each member's explicit number must
    ''' match the library's definition whatever its position here.
    ''' </summary>
    <System.Runtime.InteropServices.TypeIdentifier("10000000-0000-1056-976E-008048D53AE3", "FREngine.FREngineModuleEnum")>  _
    Public Enum FREngineModuleEnum
        
        FREM_ImageSupport = 0
        
        FREM_Export = 1
        
        FREM_DocumentAnalyzer = 2
        
        FREM_Recognizer = 3
        
        FREM_RecognizerHP = 4
        
        FREM_PDF = 5
        
        FREM_FREngineProcessor = 6
        
        FREM_ChineseTraditionalPatterns = 7
        
        FREM_ChineseSimplifiedPatterns = 8
        
        FREM_JapanesePatterns = 9
        
        FREM_KoreanPatterns = 10
        
        FREM_EuropeanPatterns = 11
    End Enum
    
    <System.Runtime.InteropServices.TypeIdentifier("10000000-0000-1056-976E-008048D53AE3", "FREngine.BlockTypeEnum")>  _
    Public Enum BlockTypeEnum
        
        BT_Text = 0
        
        BT_RasterPicture = 1
        
        BT_Table = 2
        
        BT_Barcode = 3
        
        BT_Checkmark = 4
        
        BT_CheckmarkGroup = 5
        
        BT_VectorPicture = 6
        
        BT_Separator = 7
        
        BT_SeparatorGroup = 8
        
        BT_AutoAnalysis = 9
    End Enum
End Namespace
