Imports JalneVan.Interfaces.Viewers
Imports System.Drawing
Imports System.Drawing.Text
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Xceed.Words
Imports Aspose.Words
Imports Aspose.Words.Saving
Imports Aspose.Words.Drawing
Imports System.ComponentModel

Namespace Viewers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
    System.Drawing.ToolboxBitmapAttribute(GetType(System.Windows.Forms.PictureBox))> _
Partial Public Class DocView
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.iDocView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Internals"

    ''' <summary>
    ''' Win32 call that sets the extra spacing added between characters for text drawn on the given
    ''' device context. It returns the previous spacing.
    ''' </summary>
    Friend Declare Function SetTextCharacterExtra Lib "gdi32.dll" (ByVal hdc As Integer,
    ByVal nCharExtra As Integer) As Integer

    Private m_DocumentViewer As DocumentViewer
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Document moves every Handles m_Document
    ''' handler onto it and detaches them from the previous one. Setting it to Nothing stops those
    ''' handlers.
    ''' </summary>
    Private WithEvents m_Document As Document = Nothing        'Current Document - Either Word, Excel or PDF
    Private m_OldDocument As Document = Nothing                 'Holder for last document
    ''' <summary>
    ''' Nothing until a project is assigned.
    ''' </summary>
    Private m_Project As Project = Nothing                     'Project ID -  most wihin viewer properties should be Query from JalneVan not the other way around.
    Private m_DocumentID As Long = 0                        'DocumentID used for Download Threshold
    Private m_ShowAnno As Boolean = True                    'Show Annotations
    Private m_ShowResizer As Boolean = True                 'Show Resizer Handles
    Private m_ShowOverlay As Boolean = True
    Private m_CurrentAnno As Annotation                             'Current Annotation
    ''' <summary>
    ''' Starts at 1, not 0.
    ''' </summary>
    Private m_CurrentPage As Integer = 1                    'Internal Page Holder
    Private m_ViewMode As FBEnumerations.ViewModeEnum = FBEnumerations.ViewModeEnum.Zoom  'Default View Mode
    Private m_TempFolder As String = String.Empty               'Local Temp Folder for downloaded Document.
    ''' <summary>
    ''' Typed Object, so calls through it are late-bound and any missing member fails only at run
    ''' time.
    ''' </summary>
    Public WebBrowser_Doc As Object
    Private m_FileName As String = String.Empty                 'Original Filename for temp download file.

    Private m_PicAltering As Boolean = False '(Editing Flag)
    Private m_StartPoint As New Point(0, 0)     'Editing Rectangle Start Coord
    Private m_EndPoint As New Point(0, 0)       'Editing Rectangle End Coord

    Private m_Dragging As Annotation                            'Current Annotation draging
    Private m_capture As Boolean                                'Rectangle capture Flag

    Private m_sP As Point                                       'Capture Start X/Y;
    Private m_captureR As Rectangle
    Private mousePath As New System.Drawing.Drawing2D.GraphicsPath

    Private m_Rotate As Single = 0.0                            'View Rotation setting
    Private m_bRotate As Boolean = False
    Private m_Overlay As Overlay = Nothing

    Private m_OrigBitmap As Bitmap = Nothing    'Hold Original bitmap for removal of Annotations
    Private m_TextBitmap As Bitmap = Nothing    'Text Search Current Bitmap for highlight.
    Private m_DownloadThreshold As Integer = 0  'Downloaded Thresholds

    ''' <summary>
    ''' WithEvents here as well. Plugin events only arrive while a plugin is assigned, and swapping
    ''' plugins rewires the handlers automatically.
    ''' </summary>
    Private WithEvents m_ViewPlugin As Interfaces.iDocViewPlugin   'Custom Vierwer Plugin for tblImage.
    Private m_InitZoom As FBEnumerations.ZoomMode = FBEnumerations.ZoomMode.ZoomToWidth '(PDF) Set Inital Zoom Mode
    Private m_ShowViewerGuide As Boolean = False    'Show Viewer Guide
    Private m_ViewerGuideMoving As Boolean = False  'Flag set when Viewer Guide being moved.
    Private m_HighlightWords As Boolean = False     'Flag Used for Text Search.
    ''' <summary>
    ''' Starts as an empty list rather than Nothing.
    ''' </summary>
    Private m_CurrentWords As New List(Of Word)
    Private m_FullTextTerms As String = String.Empty     'Hold list of indexed terms for current search/page.
    ''' <summary>
    ''' No size is given, so this stays Nothing until assigned. Check it before indexing or looping
    ''' over it.
    ''' </summary>
    Private FullTextWords() As String

    'Editing Flag
    'Usage: If gotmouse is true the cursor is in this document and this is where the editing should effect.  If it is false then the cursor has left this document and should not effect any editting on this document.
    Private m_FocusOnHover As Boolean = False
    Private m_StickyEditing As Boolean = False
    Private _burnInAll As Boolean = False


    ''' <summary>
    ''' This event has no Implements clause, so a host holding only an iDocView reference cannot
    ''' subscribe to it.
    ''' </summary>
    Public Event DocViewPluginQuery As Interfaces.iDocView.DocViewPluginQueryEventHandler

#End Region

#Region "Events"

    Public Event StatusChanged As Interfaces.iDocView.StatusChangedEventHandler Implements Interfaces.iDocView.StatusChanged
    Public Shadows Event DocumentShowStart As Interfaces.iDocView.DocumentShowStartEventHandler Implements Interfaces.iDocView.DocumentShowStart
    Public Shadows Event DocumentShowComplete As Interfaces.iDocView.DocumentShowCompleteEventHandler Implements Interfaces.iDocView.DocumentShowComplete
    Public Shadows Event DocumentShowError As Interfaces.iDocView.DocumentShowErrorEventHandler Implements Interfaces.iDocView.DocumentShowError
    Public Shadows Event DocumentSave As Interfaces.iDocView.DocumentSaveEventHandler Implements Interfaces.iDocView.DocumentSave
    Public Event DocView_DocumentSave As Interfaces.iDocView.DocView_DocumentSaveEventHandler Implements Interfaces.iDocView.DocView_DocumentSave


    Public Event MouseWheelMove As Interfaces.iDocView.MouseWheelMoveEventHandler Implements Interfaces.iDocView.MouseWheelMove
    Public Event AnnotationSelected As Interfaces.iDocView.AnnotationSelectedEventHandler Implements Interfaces.iDocView.AnnotationSelected
    Public Event DocumentClosing As Interfaces.iDocView.DocumentClosingEventHandler Implements Interfaces.iDocView.DocumentClosing
    Public Event LogPoint As Interfaces.iDocView.LogPointEventHandler Implements Interfaces.iDocView.LogPoint      'For Debugging

    'New Events
    Public Event FB_FillDividers_Before As Interfaces.iDocView.FB_FillDividers_BeforeEventHandler Implements Interfaces.iDocView.FB_FillDividers_Before
    Public Event FB_FillDividers_After As Interfaces.iDocView.FB_FillDividers_AfterEventHandler Implements Interfaces.iDocView.FB_FillDividers_After
    Public Event FB_PopulateDocument_Before As Interfaces.iDocView.FB_PopulateDocument_BeforeEventHandler Implements Interfaces.iDocView.FB_PopulateDocument_Before
    Public Event FB_PopulateDocument_After As Interfaces.iDocView.FB_PopulateDocument_AfterEventHandler Implements Interfaces.iDocView.FB_PopulateDocument_After
    Public Event FB_FillAnnotations_Before As Interfaces.iDocView.FB_FillAnnotations_BeforeEventHandler Implements Interfaces.iDocView.FB_FillAnnotations_Before
    Public Event FB_FillAnnotations_After As Interfaces.iDocView.FB_FillAnnotations_AfterEventHandler Implements Interfaces.iDocView.FB_FillAnnotations_After
    Public Event FB_SaveDocToTempFolder_Before As Interfaces.iDocView.FB_SaveDocToTempFolder_BeforeEventHandler Implements Interfaces.iDocView.FB_SaveDocToTempFolder_Before
    Public Event FB_SaveDocToTempFolder_After As Interfaces.iDocView.FB_SaveDocToTempFolder_AfterEventHandler Implements Interfaces.iDocView.FB_SaveDocToTempFolder_After
    Public Event FB_AnnotationBurnIn_Before As Interfaces.iDocView.FB_AnnotationBurnIn_BeforeEventHandler Implements Interfaces.iDocView.FB_AnnotationBurnIn_Before
    Public Event FB_AnnotationBurnIn_After As Interfaces.iDocView.FB_AnnotationBurnIn_AfterEventHandler Implements Interfaces.iDocView.FB_AnnotationBurnIn_After
    Public Event FB_GetBitMap_Before As Interfaces.iDocView.FB_GetBitMap_BeforeEventHandler Implements Interfaces.iDocView.FB_GetBitMap_Before
    Public Event FB_GetBitMap_After As Interfaces.iDocView.FB_GetBitMap_AfterEventHandler Implements Interfaces.iDocView.FB_GetBitMap_After
    Public Event FB_SetTempFolder_Before As Interfaces.iDocView.FB_SetTempFolder_BeforeEventHandler Implements Interfaces.iDocView.FB_SetTempFolder_Before
    Public Event FB_RightClick As Interfaces.iDocView.FB_RightClickEventHandler Implements Interfaces.iDocView.FB_RightClick
    ''' <summary>
    ''' These events use delegates outside iDocView and implement nothing, so only callers typed as
    ''' DocView can handle them.
    ''' </summary>
    Public Event FB_Image_MouseDown As FB_Image_MouseDownEventHandler
    Public Event FB_Image_KeyDown As FB_Image_KeyDownEventHandler
    Public Event FB_Image_MouseUp As FB_Image_MouseUpEventHandler
    Public Event FB_Before_DrawAnnotations As FB_Before_DrawAnnotationsEventHandler '(Used to set edit state for PDFs before drawing annotations) 
    Public Event FB_After_DrawAnnotations As FB_After_DrawAnnotationsEventHandler
    Public Event FB_WordClick As Interfaces.iDocView.FB_WordClickEventHandler Implements Interfaces.iDocView.FB_WordClick
    Public Event FB_WordsSelection As Interfaces.iDocView.FB_WordsSelectionEventHandler Implements Interfaces.iDocView.FB_WordsSelection

    ''' <summary>
    ''' DocumentClosing2 is separate from DocumentClosing. Raising one does not raise the other.
    ''' </summary>
    Public Event DocumentClosing2 As DocumentClosing2EventHandler
    Public Event FB_Image_MouseLeave As FB_Image_MouseLeaveEventHandler
    Public Event lstThumbsSelectedIndexChanged As lstThumbsSelectedIndexChangedEventHandler

#End Region

#Region "Properties"

    ''' <summary>
    ''' Auto-property that stays Nothing until the host sets it.
    ''' </summary>

    ''' <summary>
    ''' Auto-property that stays Nothing until the host sets it. Any use before assignment sees
    ''' Nothing.
    ''' </summary>
    Public Property FBBusiness As JalneVan.Business.Standard

#End Region

    ''' <summary>
    ''' InitializeComponent must run first. Every designer field above stays Nothing until it does,
    ''' and their Handles clauses attach only when it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
