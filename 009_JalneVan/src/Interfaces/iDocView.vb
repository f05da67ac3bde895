' Declares the document viewer contract. Its properties cover the shown document, project, temp
' folder, zoom, annotation and highlighting settings. Its methods are grouped into getters, view
' actions and annotation creation, and its events report progress, errors, focus and user input.
' Paired _Before and _After events bracket filling dividers, populating a document, filling
' annotations, saving to the temp folder, burn-in and bitmap capture. The nested delegate takes an
' iDocViewPlugin ByRef, so a handler can assign the plugin object to use for a Document.
Namespace Interfaces
Public Interface iDocView
    Event StatusChanged(ByVal StatusText As String)
    Event DocumentShowStart()
    Event DocumentShowComplete()
    Event DocumentShowError(ByVal Ex As Exception)

    ''' <summary>
    ''' Cancel is ByRef, so a handler can set it and the raising code reads the new value after the
    ''' event returns.
    ''' </summary>
    Event DocumentSave(ByVal Document As Document, ByRef Cancel As Boolean)
    Event DocView_DocumentSave()

    Event MouseWheelMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Event AnnotationSelected(ByVal Anno As Annotation)
    ''' <summary>
    ''' Sender is ByRef, so a handler can assign a different iDocView reference back to the raiser.
    ''' </summary>
    Event GotFocus(ByRef Sender As iDocView)
    Event DocumentClosing(ByVal Document As Document)
    Event LogPoint(ByVal Message As String)

    ''' <summary>
    ''' Because this delegate is nested in the interface, outside code names it
    ''' iDocView.DocViewPluginQueryEventHandler.
    ''' </summary>
    Delegate Sub DocViewPluginQueryEventHandler(ByVal Document As Document, ByRef DocViewPlugin As iDocViewPlugin)

    Property Document() As Document
    Property Project() As Project
    Property ShowAnnotations() As Boolean
    Property ShowOverlay() As Boolean
    Property ViewMode() As FBEnumerations.ViewModeEnum
    ReadOnly Property TempFolder() As String
    Property FileName() As String
    Property CurrentAnnotation() As Annotation
    Property DownloadThreshold() As Integer
    Property InitZoomToWidth() As Boolean
    Property ShowViewerGuide() As Boolean
    Property HighlightWords() As Boolean
    Property FullTextTerms() As String
    Property FocusOnHover() As Boolean
    Property AppliedGroup() As Group
    Property BurnInAll() As Boolean

#Region "Gets"
    ''' <summary>
    ''' Each further overload adds one Boolean (burnIn, then printAnno). The interface does not fix
    ''' what the shorter forms use for the omitted flags.
    ''' </summary>
    Function GetBITMAP(ByVal WithAnnotations As Boolean) As System.Drawing.Bitmap
    Function GetBITMAP(ByVal WithAnnotations As Boolean, ByVal burnIn As Boolean) As System.Drawing.Bitmap
    Function GetBITMAP(ByVal WithAnnotations As Boolean, ByVal burnIn As Boolean, ByVal printAnno As Boolean) As System.Drawing.Bitmap
    Function ShowData() As Boolean
    Function UpdateDocument() As Boolean
    Function ZoomTo(ByVal factor As Single) As Boolean
    Function GetDocTempPath() As String
    Function ShellDocument() As Boolean
    Function ClearData() As Boolean
    Function GetZoomRect() As Rectangle
#End Region
#Region "Do"
    Sub AnnoBurnIn()
    Sub CloseDocument()
    Sub Refresh()
    Sub Repaint()
    Sub RotateLeft()
    Sub RotateRight()
    Sub ScrollDoc(ByVal Delta As Integer)
    Sub SetViewMode(ByVal ViewMode As FBEnumerations.ViewModeEnum)
    Sub ShowFocus(ByVal MeActive As Boolean)
    Sub ShowToolbars()
    Sub ZoomIn()
    Sub ZoomOut()
    Sub ZoomToHeight()
    Sub ZoomToWidth()
    Sub ZoomToActualSize()
    ''' <summary>
    ''' ZoomToRECT takes the same Rectangle type that GetZoomRect returns, so a rectangle read from
    ''' one viewer can be applied to another.
    ''' </summary>
    Sub ZoomToRECT(ByVal RECT As Rectangle)
    Sub SaveToDisk(ByVal FileName As String)
#End Region

#Region "Annotations"
    ''' <summary>
    ''' NewAnnotation is a Sub with no result, while the AddAnnotation overloads return the created
    ''' Annotation; each overload adds AnnoType, BinaryData and then InPosition in that order.
    ''' </summary>
    Sub NewAnnotation(ByVal AnnoType As FBEnumerations.AnnoType)
    Sub NewAnnotation(ByVal AnnoType As FBEnumerations.AnnoType, ByVal BinaryData As Byte())
    Function AddAnnotation() As Annotation
    Function AddAnnotation(ByVal BinaryData As Byte()) As Annotation
    Function AddAnnotation(ByVal AnnoType As FBEnumerations.AnnoType) As Annotation
    Function AddAnnotation(ByVal AnnoType As FBEnumerations.AnnoType, ByVal BinaryData As Byte()) As Annotation
    Function AddAnnotation(ByVal AnnoType As FBEnumerations.AnnoType, ByVal BinaryData As Byte(), ByVal InPosition As Rectangle) As Annotation
#End Region
#Region "Events"
    ''' <summary>
    ''' Handled is ByRef on the divider, annotation, temp-folder save and burn-in _Before events, so
    ''' a handler can report back through it.
    ''' </summary>
    Event FB_FillDividers_Before(ByVal Project As JalneVan.Project, ByRef Handled As Boolean)
    Event FB_FillDividers_After(ByVal Project As JalneVan.Project)
    ''' <summary>
    ''' PopulateDocument_Before and GetBitMap_Before have no Handled parameter, so their handlers
    ''' cannot report anything back through a flag.
    ''' </summary>
    Event FB_PopulateDocument_Before(ByVal Document As JalneVan.Document)
    Event FB_PopulateDocument_After(ByVal Document As JalneVan.Document)
    Event FB_FillAnnotations_Before(ByVal Document As JalneVan.Document, ByRef Handled As Boolean)
    Event FB_FillAnnotations_After(ByVal Document As JalneVan.Document)
    Event FB_SaveDocToTempFolder_Before(ByVal Document As JalneVan.Document, ByVal FilePath As String, ByRef Handled As Boolean)
    Event FB_SaveDocToTempFolder_After(ByVal Document As JalneVan.Document, ByVal FilePath As String)
    Event FB_AnnotationBurnIn_Before(ByVal Document As JalneVan.Document, ByRef Handled As Boolean)
    Event FB_AnnotationBurnIn_After(ByVal Document As JalneVan.Document)

    Event FB_GetBitMap_Before(ByVal Document As JalneVan.Document, ByVal WithAnnotations As Boolean)
    Event FB_GetBitMap_After(ByVal Document As JalneVan.Document, ByVal bmp As System.Drawing.Bitmap)

    ''' <summary>
    ''' TempFolder is ByRef here even though the TempFolder property is read-only, so a handler can
    ''' change the path string the raiser sees.
    ''' </summary>
    Event FB_SetTempFolder_Before(ByRef TempFolder As String)
    Event FB_RightClick(ByVal ClickPoint As System.Drawing.Point, ByVal SelectedText As String)
    Event FB_WordClick(ByVal e As FBEventArgs.WordClickEventArgs)
    Event FB_WordsSelection(ByVal e As FBEventArgs.WordsClickEventArgs)
    Event FB_WordOver(ByVal e As FBEventArgs.WordClickEventArgs)
    Event FB_ImagePaint(ByVal sender As Object, ByVal pe As PaintEventArgs)
    ''' <summary>
    ''' Both Message and Cancel are ByRef, so a handler can rewrite the message text and set Cancel
    ''' for the raiser to read.
    ''' </summary>
    Event FB_DocView_DocSigs_MessageBox(ByRef Message As String, ByRef Cancel As Boolean)

#End Region
End Interface
End Namespace
