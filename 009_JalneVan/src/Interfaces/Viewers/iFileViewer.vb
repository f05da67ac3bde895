' Declares what a file viewer built on iBaseViewer must expose: a set of files whose documents sit
' under separator and divider strings, and commands to add, select, check, print, email, export,
' scan, import, OCR, route and save them. Its events cover document actions, scan and import
' progress, index field focus, menu setup and unindexed documents, many with ByRef Cancel, Handled
' or value arguments that subscribers can write back. Several events and methods match
' iFileViewerPanel member signatures exactly, such as FileSelected, DocSelected, AddDocuments and
' GetDocuments against the panel's selection, add and request events.
Namespace Interfaces.Viewers
Public Interface iFileViewer
    Inherits iBaseViewer

#Region "Events"

    ''' <summary>
    ''' PackagePagesEventArgs carries the page packaging data for subscribers.
    ''' </summary>
    Event FB_PackagingPages_FileViewer(ByVal e As JalneVan.FBEventArgs.PackagePagesEventArgs)
    Event FB_ShowFilesComplete(ByVal FileViewer As iFileViewer)
    Event FB_FileSelected(ByVal File As File)
    'DOCVIEWER EVENTS
    Event FB_DocSelected(ByVal Document As Document, ByVal Reload As Boolean)
    ''' <summary>
    ''' Pages is a ByRef array, so a handler can replace the list of page strings being exported.
    ''' </summary>
    Event FB_DocExport(ByRef Pages() As String)
    Event FB_DocExportComplete(ByVal ExportPath As String)
    ''' <summary>
    ''' DocPrint carries the same four values as the four-parameter Print overload, with no
    ''' PrintAnnotations flag.
    ''' </summary>
    Event FB_DocPrint(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean)
    Event FB_PrintingDocuments_Before(ByVal Docs As DocumentCollection, ByVal e As JalneVan.FBEventArgs.PrintEventArgs)
    Event FB_PrintingDocuments_After(ByVal Docs As DocumentCollection)
    ''' <summary>
    ''' These email events take a DocumentCollection, while the same-named events on iDocumentViewer
    ''' take a single Document.
    ''' </summary>
    Event FB_EmailDocument_Before(ByVal Docs As DocumentCollection)
    Event FB_EmailDocument_After(ByVal Docs As DocumentCollection)
    Event FB_DocShell()
    'Scan Events
    Event FB_PageScanned_BMP(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Unlike FB_PageScanned_BMP, this event passes no bitmap; both let a handler refuse the page
    ''' through Cancel.
    ''' </summary>
    Event FB_PageScanned(ByVal Document As Document, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Separator and Divider are ByRef at the start, so a handler can choose where the batch goes;
    ''' the Complete event reports the values ByVal.
    ''' </summary>
    Event FB_ScanBatchBegin(ByVal File As File, ByRef Separator As String, ByRef Divider As String)
    Event FB_ScanBatchComplete(ByVal File As File, ByVal Separator As String, ByVal Divider As String)
    Event FB_PageImported(ByVal Document As Document, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Handled lets a subscriber perform OCR itself instead of the viewer.
    ''' </summary>
    Event FB_PageOCR_Before(ByVal Document As Document, ByRef Handled As Boolean)
    Event FB_PageOCR_After(ByVal Document As Document)
    'Fields
    Event FB_Field_GotFocus(ByVal File As File, ByVal Field As Field, ByRef Value As String)
    ''' <summary>
    ''' Value is ByRef on both focus events, so a handler can rewrite the field's text as focus
    ''' enters or leaves.
    ''' </summary>
    Event FB_Field_LostFocus(ByVal File As File, ByVal Field As Field, ByRef Value As String)
    Event FB_SetRights(ByVal AppliedGroup As Group)
    ''' <summary>
    ''' One context menu for each level shown: root, file, separator, divider, page and master
    ''' sheet.
    ''' </summary>
    Event FB_SetMenus(ByVal RootMenu As System.Windows.Forms.ContextMenuStrip, ByVal FileMenu As System.Windows.Forms.ContextMenuStrip, ByVal SeparatorMenu As System.Windows.Forms.ContextMenuStrip, ByVal DividerMenu As System.Windows.Forms.ContextMenuStrip, ByVal PageMenu As System.Windows.Forms.ContextMenuStrip, ByVal MasterSheetMenu As System.Windows.Forms.ContextMenuStrip)
    Event FB_Fields_Before(ByVal Project As Project, ByRef Handled As Boolean)
    Event FB_Fields_After(ByVal Project As Project)
    ''' <summary>
    ''' TreeValue is ByRef, so a handler sets the text shown for a file in the list.
    ''' </summary>
    Event FB_SetFileVisualValue(ByVal Project As Project, ByVal File As File, ByRef TreeValue As String)
    Event FB_GetSelectedDocuments_Before(ByVal Documents As DocumentCollection, ByRef Handled As Boolean)
    Event FB_GetSelectedDocuments_After(ByVal Documents As DocumentCollection)
    Event FB_UnindexedDocumentAssign_Before(ByVal Document As Document, ByVal e As JalneVan.FBEventArgs.UnIndexedDocumentEventArgs)
    Event FB_UnindexedDocumentAssign_After(ByVal Document As Document)
    Event FB_UnindexedDocumentsView(ByVal Documents As DocumentCollection, ByVal e As JalneVan.FBEventArgs.UnIndexedDocumentViewEventArgs)
#End Region

#Region "Properties"

    Property Files As FileCollection
    Property File As File
    Property FileID As Long
    Property DocumentID As Long
    ''' <summary>
    ''' RevDocumentID is kept apart from DocumentID.
    ''' </summary>
    Property RevDocumentID As Long
    Property FileViewerType As FBEnumerations.FileViewerType
    Property MultiSelect As Boolean
    Property ShowNotes As Boolean
    'Detail view module statuses
    Property ShowDetails As Boolean
    Property ShowInputs As Boolean
    Property ShowOutputs As Boolean
    Property ShowWorkflow As Boolean
    ''' <summary>
    ''' FullTextDocumentIDs is an untyped ArrayList, so element types aren't checked at compile
    ''' time.
    ''' </summary>
    Property FullTextDocumentIDs As ArrayList
    Property FileFilter As JalneVan.Filter.FileFilter
    Property FileSortExpression As String


    Overloads ReadOnly Property BottomButtons() As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' DisplayContainer is typed As Object, so callers must cast to the concrete control.
    ''' </summary>
    ReadOnly Property DisplayContainer As Object


    ''' <summary>
    ''' Separator, Divider and Document are read-only and give the current position in the open
    ''' file.
    ''' </summary>
    ReadOnly Property Separator() As String
    ReadOnly Property Divider() As String
    ReadOnly Property Document() As Document

#End Region


#Region "Methods"

    ''' <summary>
    ''' AddFiles and the AddFile overloads return a Long, taking IDs, a File object or nothing; one
    ''' adds separator and divider entries on request.
    ''' </summary>
    Function AddFiles(ByVal FileIDs As System.Collections.ArrayList) As Long
    Function AddFile(ByVal AddSepDiv As Boolean) As Long
    Function AddFile() As Long
    Function AddFile(ByVal FileID As Long) As Long
    Function RemoveFile(ByVal File As File) As Boolean
    Overloads Function FindFile() As Long
    Function AddFile(ByVal File As File) As Long

    ''' <summary>
    ''' CheckPage works by ID, by ID with a checked state, or by Document with a state; the last
    ''' matches the panel's CheckPage.
    ''' </summary>
    Function CheckPage(ByVal DocumentID As Long) As Boolean
    Function CheckPage(ByVal DocumentID As Long, ByVal Checked As Boolean) As Boolean
    Function CheckPage(ByVal Doc As Document, ByVal Checked As Boolean) As Boolean

    Sub ShowFiles()
    Sub Print()
    Sub Print(ByVal SuccessMessage As String)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean, ByVal PrintAnnotations As Boolean)
    Sub Email()
    Sub Email(ByVal Subject As String, ByVal Body As String, ByVal ZipContents As Boolean)
    Sub Export(ByVal ZipContents As Boolean)
    Sub Export(ByVal ZipContents As Boolean, ByVal IncludeAnnotations As Boolean)

    Sub SelectScanner()
    Sub ScannerSettings()
    Sub ScanPages()
    Sub ScanPages(ByVal ShowDialog As Boolean)
    Sub ScanPages(ByVal ShowDialog As Boolean, ByVal PageCount As Integer)
    ''' <summary>
    ''' Each ScanPages overload adds one trailing option, ending with barcode detection of document
    ''' IDs.
    ''' </summary>
    Sub ScanPages(ByVal ShowDialog As Boolean, ByVal PageCount As Integer, ByVal DetectDocIDBarcode As Boolean)
    ''' <summary>
    ''' GetSelectedDocuments returns a new collection here, while the panel's version fills one
    ''' passed in.
    ''' </summary>
    Function GetSelectedDocuments() As DocumentCollection
    Sub OCRDocuments()
    Sub ShowStatus(ByVal StatusText As String)

    Sub EformSelect()
    Sub EformProcessSelect()
    Sub RouteDocumentRoute()
    Sub RouteDocumentAdhoc()
    Sub ImportDocuments()

    Sub SaveFile()
    Sub SaveFile(ByVal ShowSaveNotification As Boolean)

    ''' <summary>
    ''' These two methods copy data between the file object and the index panel in opposite
    ''' directions.
    ''' </summary>
    Sub UpdateFileInfoWithIndexPanel()
    Sub UpdateIndexPanelWithFileInfo()

    ''' <summary>
    ''' FileSelected and DocSelected match the panel's FB_FileSelected and FB_DocumentSelected
    ''' signatures.
    ''' </summary>
    Sub FileSelected(ByVal File As File)
    Sub DocSelected(ByVal Document As Document, ByVal Reload As Boolean)
    Sub DocPrint(ByVal ShowDialog As Boolean)
    Sub DocShowComplete(ByVal Document As Document)
    ''' <summary>
    ''' AddDocuments takes file paths as strings, matching the panel's FB_AddDocuments; AddDocument
    ''' takes a built Document.
    ''' </summary>
    Sub AddDocuments(ByVal File As File, ByVal Separator As String, ByVal Divider As String, ByVal files As String(), ByVal ShowDoc As Boolean)
    Sub AddDocument(ByVal File As File, ByVal Doc As Document, ByVal ShowDoc As Boolean)
    ''' <summary>
    ''' GetDocuments(File) matches the panel's FB_DocumentsRequested(File).
    ''' </summary>
    Sub GetDocuments(ByVal File As File)
    Sub GotoNextPage()
    Sub GotoPreviousPage()

#End Region

End Interface
End Namespace
