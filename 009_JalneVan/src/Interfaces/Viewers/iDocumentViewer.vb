' Declares what a document viewer built on iBaseViewer must expose: events it raises to its host,
' properties for the open document and for which UI parts show, and commands for zooming,
' rotating, printing, splitting the view and acting on a workflow route. Many events come in
' _Before/_After pairs around one step. Several carry ByRef Handled, Cancel or value parameters,
' so a subscriber can write back a value that the raising code reads once RaiseEvent returns. The
' viewer holds an iFileViewer and two iDocView slots, current and inactive, which the split-screen
' commands relate to.
Namespace Interfaces.Viewers
Public Interface iDocumentViewer
    Inherits iBaseViewer


#Region "Events"

    Event FB_SetToolbar(ByVal MainToolbar As System.Windows.Forms.ToolStrip)
    Event FB_StatusChanged(ByVal StatusText As String)
    Event FB_ShowDocumentStart()
    Event FB_ShowDocumentComplete()
    Event FB_ShowDocumentError(ByVal Ex As System.Exception)
    ''' <summary>
    ''' Cancel is ByRef, so a handler can set it and the raiser sees the result after all handlers
    ''' run; with several handlers, the last write stands.
    ''' </summary>
    Event FB_SaveDocument(ByVal Document As Document, ByRef Cancel As Boolean)
    Event FB_RunPlugin(ByVal PluginID As Long, ByVal PluginType As FBEnumerations.Plugins.PluginType, ByVal FileID As Long, ByVal DocumentID As Long, ByVal RoutedID As Long)
    ''' <summary>
    ''' Handled lets a subscriber report that it has moved on to the next queue item itself.
    ''' </summary>
    Event FB_NextQueueItem(ByVal FileID As Long, ByVal DocumentID As Long, ByRef Handled As Boolean)
    Event FB_SetRights(ByVal AppliedGroup As Group)
    ''' <summary>
    ''' This event asks for a value rather than announcing one: a handler fills ArchivePath through
    ''' the ByRef argument.
    ''' </summary>
    Event FB_GetArchivePath(ByRef ArchivePath As String)
    ''' <summary>
    ''' Every argument is ByRef, so a handler can swap the document set, rename the job, toggle the
    ''' dialog and status display, or cancel before printing goes ahead.
    ''' </summary>
    Event FB_PrintDocument(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean, ByRef Cancel As Boolean)
    Event FB_PrintingDocuments_Before(ByVal Docs As DocumentCollection, ByVal e As JalneVan.FBEventArgs.PrintEventArgs)
    Event FB_PrintingDocuments_After(ByVal Docs As DocumentCollection)
    ''' <summary>
    ''' A handler can supply the signature image through SigBitMap or cancel through Cancel.
    ''' </summary>
    Event FB_DocumentSignature(ByVal Document As Document, ByRef SigBitMap As System.Drawing.Bitmap, ByRef Cancel As Boolean)
    Event FB_ImagePaint(ByVal sender As Object, ByVal pe As System.Windows.Forms.PaintEventArgs)
    Event FB_ShellDocument_Before(ByVal Document As Document)
    Event FB_ShellDocument_After(ByVal Document As Document)
    Event FB_EmailDocument_Before(ByVal Document As Document)
    Event FB_EmailDocument_After(ByVal Document As Document)
    Event FB_DocView_DocumentClosing(ByVal Document As Document)
    ''' <summary>
    ''' Each Before event with a ByRef Handled lets a subscriber take over that step; its After
    ''' partner carries the same object without a flag.
    ''' </summary>
    Event FB_DocView_FillDividers_Before(ByVal Project As Project, ByRef Handled As Boolean)
    Event FB_DocView_FillDividers_After(ByVal Project As Project)
    Event FB_DocView_PopulateDocument_Before(ByVal Document As Document)
    Event FB_DocView_PopulateDocument_After(ByVal Document As Document)
    Event FB_DocView_FillAnnotations_Before(ByVal Document As Document, ByRef Handled As Boolean)
    Event FB_DocView_FillAnnotations_After(ByVal Document As Document)
    Event FB_DocView_SaveDocToTempFolder_Before(ByVal Document As Document, ByVal FilePath As String, ByRef Handled As Boolean)
    Event FB_DocView_SaveDocToTempFolder_After(ByVal Document As Document, ByVal FilePath As String)
    Event FB_DocView_AnnotationBurnIn_Before(ByVal Document As Document, ByRef Handled As Boolean)
    Event FB_DocView_AnnotationBurnIn_After(ByVal Document As Document)
    Event FB_DocView_GetBitMap_Before(ByVal Document As Document, ByVal WithAnnotations As Boolean)
    Event FB_DocView_GetBitMap_After(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap)
    ''' <summary>
    ''' SetTempFolder has a Before event only, and its ByRef TempFolder lets a subscriber change the
    ''' folder used.
    ''' </summary>
    Event FB_DocView_SetTempFolder_Before(ByRef TempFolder As String)
    Event FB_DocView_FillRouteStepTasks_Before(ByVal RouteStep As RouteStep, ByRef Handled As Boolean)
    Event FB_DocView_FillRouteStepTasks_After(ByVal RouteStep As RouteStep)
    ''' <summary>
    ''' RouteStepTaskEventArgs is passed ByRef, so a handler may replace the whole args object and
    ''' not just its members.
    ''' </summary>
    Event FB_DocView_RouteStepTask_Click(ByVal RouteStepTask As RouteStepTask, ByVal Button As System.Windows.Forms.Button, ByRef e As JalneVan.FBEventArgs.RouteStepTaskEventArgs)
    Event FB_DocView_RightClick(ByVal ClickPoint As System.Drawing.Point)
    Event FB_LoadCustomSettings(ByRef SettingsPlugins As ArrayList)
    ''' <summary>
    ''' A subscriber can answer with an iDocViewPlugin for the given FileType by assigning
    ''' DocViewPlugin.
    ''' </summary>
    Event FB_LoadCustomAssembly(ByVal FileType As String, ByRef DocViewPlugin As iDocViewPlugin)
    Event FB_DocView_ShowInfo(ByVal Info As Hashtable)
    Event FB_DocView_SavedSettings()
    Event FB_SetShowAnnotations(ByVal ShowAnnotations As Boolean)
    ''' <summary>
    ''' Message and Cancel are both ByRef, so a handler can reword the workflow prompt or stop it.
    ''' </summary>
    Event FB_DocView_WF_MessageBox(ByRef Message As String, ByRef Cancel As Boolean)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Document/DocumentID and File/FileID are both writable as object and ID pairs; the
    ''' implementing class must keep each pair consistent.
    ''' </summary>
    Property Document As Document
    Property DocumentID() As Long
    Property File As File
    Property FileID() As Long
    Property FileViewer As iFileViewer
    Property ShowAnnotations As Boolean
    Property ViewMode() As FBEnumerations.ViewModeEnum
    Property EnableToolbar As Boolean
    Property EnableAnnotations As Boolean
    Property ShowNotes As Boolean
    Property ShowInfo As Boolean
    Property ShowPlugins As Boolean
    Property ShowRevisions As Boolean
    Property ShowRelationships As Boolean
    Property ShowSignatures As Boolean
    ''' <summary>
    ''' These Show* flags control visibility of the toolbar and of each toolbar group.
    ''' </summary>
    Property ShowToolbar() As Boolean
    Property ShowToolbarOptions() As Boolean
    Property ShowToolbarSave() As Boolean
    Property ShowToolbarPrint() As Boolean
    Property ShowToolbarEmail() As Boolean
    Property ShowToolbarWorkflow() As Boolean
    Property ShowToolbarZoom() As Boolean
    Property ShowToolbarRotate() As Boolean
    Property ShowToolbarSplitScreen() As Boolean
    Property ShowToolbarAnnotations() As Boolean

    Property SupportLinkAddress() As String
    Property RouteStepIDQueue() As Long
    ''' <summary>
    ''' CurrentDocView and InactiveDocView are the two view slots that
    ''' SplitScreenSingle/Horizontal/Vertical arrange.
    ''' </summary>
    Property CurrentDocView As iDocView
    Property InactiveDocView As iDocView
    Property FullTextTerms As String
    ReadOnly Property BottomButtons() As System.Windows.Forms.ToolStrip
    ReadOnly Property RoutedItem As RoutedItem
    ''' <summary>
    ''' RoutedItem is read-only while RoutedItemID is writable, so the item is reached by setting
    ''' its ID.
    ''' </summary>
    Property RoutedItemID As Long
    Property ServerTimeZoneID() As String


#End Region

#Region "Methods"

    Sub Repaint()
    Sub CloseDocument()
    ''' <summary>
    ''' UpdateDocument and ZoomTo report success as a Boolean; the other display commands return
    ''' nothing.
    ''' </summary>
    Function UpdateDocument() As Boolean
    Sub RefreshDocumentInfo()
    Sub ZoomIn()
    Sub ZoomOut()
    Function ZoomTo(ByVal factor As Single) As Boolean
    Sub ZoomToWidth()
    Sub ZoomToHeight()
    Sub RotateLeft()
    Sub RotateRight()
    ''' <summary>
    ''' Delta is signed, so one method serves both scroll directions.
    ''' </summary>
    Sub ScrollDoc(ByVal Delta As Integer)
    Function GetDocTempPath() As String
    Sub ShellDocument()

    Sub ShowStatus(ByVal StatusText As String)
    Sub Print()
    Sub Print(ByVal SuccessMessage As String)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean)
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean)
    ''' <summary>
    ''' Each Print overload adds one trailing parameter; this five-parameter form is the only one
    ''' that takes PrintAnnotations.
    ''' </summary>
    Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean, ByVal PrintAnnotations As Boolean)

    Sub SplitScreenSingle()
    Sub SplitScreenHorizontal()
    Sub SplitScreenVertical()

    ''' <summary>
    ''' Route commands return a DialogResult, and the Notes overloads attach text to a complete,
    ''' reject or move.
    ''' </summary>
    Function RouteComplete() As System.Windows.Forms.DialogResult
    Function RouteComplete(ByVal Notes As String) As System.Windows.Forms.DialogResult
    Function RouteReject() As System.Windows.Forms.DialogResult
    Function RouteReject(ByVal Notes As String) As System.Windows.Forms.DialogResult
    Function RouteCancel() As System.Windows.Forms.DialogResult
    Function RouteMove(ByVal ToStep As Long) As System.Windows.Forms.DialogResult
    Function RouteMove(ByVal ToStep As Long, ByVal Notes As String) As System.Windows.Forms.DialogResult

#End Region

End Interface
End Namespace
