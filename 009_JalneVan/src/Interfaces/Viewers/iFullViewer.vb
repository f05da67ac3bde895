' Defines the contract for a combined viewer that holds a file list and a document display, and
' extends iBaseViewer. Most interaction goes out through events. Many internal steps are raised as
' a _Before/_After pair. ByRef Handled, Cancel or value parameters let a subscriber write back a
' flag or a replacement value for the raiser to read. FileID, DocumentID, Files and Document hold
' the current selection, while FileViewer and DocumentViewer expose the two inner viewers
' read-only.
Imports JalneVan.Interfaces.ViewerPlugins
Imports System.Windows.Forms

Namespace Interfaces.Viewers

    Public Interface iFullViewer
        Inherits iBaseViewer

        'Add Events to fire when public events are fired in the control
        Event FB_KeyDown(e As KeyEventArgs)
        Event FB_ShowFilesComplete(FileViewer As iFileViewer)
        Event FB_DocSelected(Document As Document, Reload As Boolean)
        Event FB_FileViewer_DocPrint(SuccessMessage As String, PrintJobName As String, ShowDialog As Boolean, ShowPrintStatus As Boolean)
        Event FB_FileViewer_DocShell()
        ''' <summary>
        ''' Pairs with FB_FileViewer_PageScanned below; this variant also hands over the scanned
        ''' page bitmap, and both take Cancel ByRef so a handler can set it.
        ''' </summary>
        Event FB_FileViewer_PageScanned_BMP(Document As Document, bmp As Drawing.Bitmap, ByRef Cancel As Boolean)
        Event FB_FileViewer_PageScanned(Document As Document, ByRef Cancel As Boolean)
        Event FB_FileViewer_PageImported(Document As Document, ByRef Cancel As Boolean)
        Event FB_FileViewer_SetRights(AppliedGroup As Group)
        ''' <summary>
        ''' Passes all six context menus at once, so one handler can add to or change every menu the
        ''' viewer shows.
        ''' </summary>
        Event FB_SetMenus(RootMenu As ContextMenuStrip, FileMenu As ContextMenuStrip, SeparatorMenu As ContextMenuStrip, DividerMenu As ContextMenuStrip, PageMenu As ContextMenuStrip, MasterSheetMenu As ContextMenuStrip)
        Event FB_Fields_Before(Project As Project, ByRef Handled As Boolean)
        Event FB_Fields_After(Project As Project)
        ''' <summary>
        ''' TreeValue is ByRef, so a handler can replace the text shown for a file in the tree.
        ''' </summary>
        Event FB_SetFileVisualValue(Project As Project, File As File, ByRef TreeValue As String)
        Event FB_GetSelectedDocuments_Before(Documents As DocumentCollection, ByRef Handled As Boolean)
        Event FB_GetSelectedDocuments_After(Documents As DocumentCollection)
        Event FB_SetToolbar(MainToolbar As ToolStrip)
        Event FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
        Event FB_ShowDocumentStart()
        Event FB_ShowDocumentComplete()
        Event FB_ShowDocumentError(Ex As Exception)
        Event FB_SaveDocument(Document As Document, ByRef Cancel As Boolean)
        Event FB_StatusChanged(StatusText As String)
        Event FB_NextQueueItem(FileID As Long, DocumentID As Long, ByRef Handled As Boolean)
        Event FB_DocumentViewer_SetRights(AppliedGroup As Group)
        Event FB_GetArchivePath(ByRef ArchivePath As String)
        ''' <summary>
        ''' Every parameter is ByRef, so a handler may swap the documents, rename the job, change
        ''' both flags or set Cancel; the iReportViewer version has no Cancel.
        ''' </summary>
        Event FB_PrintDocument(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean, ByRef Cancel As Boolean)
        Event FB_DocumentClosing(Document As Document)

        'Document Internals Events
        Event FB_FillDividers_Before(Project As Project, ByRef Handled As Boolean)
        Event FB_FillDividers_After(Project As Project)
        Event FB_PopulateDocument_Before(Document As Document)
        Event FB_PopulateDocument_After(Document As Document)
        Event FB_FillAnnotations_Before(Document As Document, ByRef Handled As Boolean)
        Event FB_FillAnnotations_After(Document As Document)
        Event FB_SaveDocToTempFolder_Before(Document As Document, FilePath As String, ByRef Handled As Boolean)
        Event FB_SaveDocToTempFolder_After(Document As Document, FilePath As String)
        Event FB_AnnotationBurnIn_Before(Document As Document, ByRef Handled As Boolean)
        Event FB_AnnotationBurnIn_After(Document As Document)
        Event FB_GetBitMap_Before(Document As Document, WithAnnotations As Boolean)
        Event FB_GetBitMap_After(Document As Document, bmp As Drawing.Bitmap)
        ''' <summary>
        ''' TempFolder is ByRef, so a handler can redirect the folder before it is set.
        ''' </summary>
        Event FB_SetTempFolder_Before(ByRef TempFolder As String)

        ''' <summary>
        ''' The list is passed by reference, so a handler can add its own iViewerSettings entries to
        ''' it.
        ''' </summary>
        Event FB_LoadCustomSettings(m_ViewerSettingsPlugins As List(Of iViewerSettings))

        Property FileID() As Long
        Property DocumentID() As Long
        Property ShowFileViewer() As Boolean
        Property FileViewerType() As FBEnumerations.FileViewerType
        Property Files() As FileCollection
        Property Document() As Document
        Property Fields() As FieldCollection
        ReadOnly Property FileViewer() As iFileViewer
        ReadOnly Property DocumentViewer() As iDocumentViewer

    End Interface

End Namespace
