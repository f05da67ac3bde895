' These partial-class members expose the viewer control's state as properties over private backing
' fields, and supply the control's implementation of the iDocView events and members. Most
' accessors only read or write a field. A few setters do more: assigning a document keeps a cached
' document ID in step, setting annotation visibility or view mode drops the current annotation,
' setting full-text terms rebuilds the FullTextWords array, and setting the viewer-guide flag also
' shows or hides its picture box. Refresh repaints the control and then redraws the resizer.
Imports JalneVan.Business

#Region "DocView"

Namespace Viewers
Partial Public Class DocView
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.iDocView

#Region "Private Variables"

#End Region

    ''' <summary>
    ''' Each event implements the matching iDocView event, so code holding only the interface can
    ''' subscribe to it.
    ''' </summary>
    Public Event FB_WordOver As Interfaces.iDocView.FB_WordOverEventHandler Implements Interfaces.iDocView.FB_WordOver
    Public Event FB_ImagePaint As Interfaces.iDocView.FB_ImagePaintEventHandler Implements Interfaces.iDocView.FB_ImagePaint
    Public Event FB_DocView_DocSigs_MessageBox As Interfaces.iDocView.FB_DocView_DocSigs_MessageBoxEventHandler Implements Interfaces.iDocView.FB_DocView_DocSigs_MessageBox

#Region "Properties"

    Public Property CurrentPage() As Integer
        Get
            Return Me.m_CurrentPage
        End Get
        Set(ByVal value As Integer)
            ' The value is stored without a range check, so any integer, including zero or a
            ' negative one, is kept.
            Me.m_CurrentPage = value
        End Set
    End Property
    Public Property Document() As Document Implements Interfaces.iDocView.Document
        Get
            Return Me.m_Document
        End Get
        Set(ByVal value As Document)
            Me.m_Document = value
            ' Clearing the ID to 0 when the document is cleared keeps the cached ID from still
            ' pointing at a previously assigned document.
            If Me.m_Document Is Nothing Then
                Me.m_DocumentID = 0
            Else
                Me.m_DocumentID = Me.m_Document.DocumentID
            End If

        End Set
    End Property
    Public Property Project() As Project Implements Interfaces.iDocView.Project
        Get
            Return Me.m_Project
        End Get
        Set(ByVal value As Project)
            Me.m_Project = value
        End Set
    End Property
    Public Property ShowAnnotations() As Boolean Implements Interfaces.iDocView.ShowAnnotations
        Get
            Return Me.m_ShowAnno
        End Get
        Set(ByVal value As Boolean)
            ' Any current annotation is dropped on every assignment, even when the new value
            ' equals the old one.
            Me.m_CurrentAnno = Nothing
            Me.m_ShowAnno = value
        End Set
    End Property
    Public Property ShowResizer() As Boolean
        Get
            Return Me.m_ShowResizer
        End Get
        Set(ByVal value As Boolean)
            Me.m_ShowResizer = value
        End Set
    End Property
    Public Property ShowOverlay() As Boolean Implements Interfaces.iDocView.ShowOverlay
        Get
            Return Me.m_ShowOverlay
        End Get
        Set(ByVal value As Boolean)
            Me.m_ShowOverlay = value
        End Set
    End Property
    Public Property ViewMode() As FBEnumerations.ViewModeEnum Implements Interfaces.iDocView.ViewMode
        Get
            Return Me.m_ViewMode
        End Get
        Set(ByVal value As FBEnumerations.ViewModeEnum)
            ' As with ShowAnnotations, every view-mode assignment clears the current annotation
            ' first.
            Me.m_CurrentAnno = Nothing
            Me.m_ViewMode = value
        End Set
    End Property
    Public ReadOnly Property TempFolder As String Implements Interfaces.iDocView.TempFolder
        Get
            Return Me.m_TempFolder
        End Get
    End Property
    Public Property FileName() As String Implements Interfaces.iDocView.FileName
        Get
            Return Me.m_FileName
        End Get
        Set(ByVal value As String)
            Me.m_FileName = value
        End Set
    End Property
    Public Property CurrentAnnotation() As Annotation Implements Interfaces.iDocView.CurrentAnnotation
        Get
            Return Me.m_CurrentAnno
        End Get
        Set(ByVal value As Annotation)
            Me.m_CurrentAnno = value
        End Set
    End Property
    Friend Property DocumentViewer() As Interfaces.Viewers.iDocumentViewer
        Get
            Return Me.m_DocumentViewer
        End Get
        Set(ByVal Value As Interfaces.Viewers.iDocumentViewer)
            Me.m_DocumentViewer = Value
        End Set
    End Property
    Public Property DownloadThreshold() As Integer Implements Interfaces.iDocView.DownloadThreshold
        Get
            Return Me.m_DownloadThreshold
        End Get
        Set(ByVal value As Integer)
            Me.m_DownloadThreshold = value
        End Set
    End Property
    Public Property InitZoomToWidth() As Boolean Implements Interfaces.iDocView.InitZoomToWidth
        Get
            ' Reads True only for ZoomToWidth, so any other mode set through InitZoom reads as
            ' False here.
            Return Me.m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth
        End Get
        Set(ByVal value As Boolean)
            ' False always maps to ZoomToHeight, so setting False replaces any other zoom mode
            ' previously set through InitZoom.
            If value Then Me.m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth Else Me.m_InitZoom = FBEnumerations.ZoomMode.ZoomToHeight
        End Set
    End Property
    Public Property InitZoom() As FBEnumerations.ZoomMode
        Get
            Return Me.m_InitZoom
        End Get
        Set(ByVal value As FBEnumerations.ZoomMode)
            Me.m_InitZoom = value
        End Set
    End Property
    Public Property ShowViewerGuide() As Boolean Implements Interfaces.iDocView.ShowViewerGuide
        Get
            Return Me.m_ShowViewerGuide
        End Get
        Set(ByVal value As Boolean)
            Me.m_ShowViewerGuide = value
            ' The flag is stored before this attempt, so it keeps the new value even when setting
            ' Visible throws and the exception is swallowed.
            Try
                picViewerGuide.Visible = Me.m_ShowViewerGuide
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public ReadOnly Property AutoScrollPos() As Point
        Get
            ' In Windows Forms this getter reports negative coordinates once the panel has been
            ' scrolled right or down.
            Return Me.ViewPanel.AutoScrollPosition
        End Get
    End Property
    Public Property HighlightWords() As Boolean Implements Interfaces.iDocView.HighlightWords
        Get
            Return Me.m_HighlightWords
        End Get
        Set(ByVal value As Boolean)
            Me.m_HighlightWords = value
        End Set
    End Property
    Public Property FullTextTerms() As String Implements Interfaces.iDocView.FullTextTerms
        Get
            Return Me.m_FullTextTerms
        End Get
        Set(ByVal value As String)
            Me.m_FullTextTerms = value
            ' The array is reset to one empty string first, so it still holds that value if
            ' parsing below throws, for example when the terms are Nothing.
            ReDim FullTextWords(0)
            FullTextWords(0) = String.Empty
            Try
                Dim ft As String = Me.m_FullTextTerms
                ' These punctuation marks become spaces, so they split words instead of staying
                ' attached to them.
                ft = ft.Replace("'", " ")
                ft = ft.Replace("""", " ")
                ft = ft.Replace("*", " ")
                ft = ft.Replace("%", " ")
                ft = ft.Replace("&", " ")
                ' Only when a tilde is present is the case-sensitive text "AND" removed, even
                ' inside longer words, and leading tildes trimmed; "~cat AND dog" becomes "cat
                ' dog".
                If ft.Contains("~") Then
                    ft = ft.Replace("AND", " ")
                    ft = ft.TrimStart("~"c).Trim
                End If
                ' The appended space makes the array always end with an empty element, and runs of
                ' spaces leave empty entries; "cat   dog" gives "cat", "", "", "dog", "".
                FullTextWords = (ft + " ").Split(" "c)

            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Property FocusOnHover As Boolean Implements Interfaces.iDocView.FocusOnHover
        Get
            Return Me.m_FocusOnHover
        End Get
        Set(ByVal value As Boolean)
            Me.m_FocusOnHover = value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented, so assignment only stores the group and triggers nothing else.
    ''' </summary>
    Public Property AppliedGroup As Group Implements Interfaces.iDocView.AppliedGroup
    Public ReadOnly Property CurrentWords() As List(Of Word)
        Get
            ' The list reference itself is returned, so changes a caller makes to it are seen by
            ' the control.
            Return Me.m_CurrentWords
        End Get
    End Property
    Public Property BurnInAll() As Boolean Implements Interfaces.iDocView.BurnInAll
        Get
            Return Me._burnInAll
        End Get
        Set(ByVal value As Boolean)
            Me._burnInAll = value
        End Set
    End Property
    Public Overrides Sub Refresh() Implements Interfaces.iDocView.Refresh
        MyBase.Refresh()
        ' The resizer is drawn after the base repaint so that repaint does not cover it.
        DrawResizer()
    End Sub
    Private Sub MergeStatus(ByVal InText As String, ByVal ElementName As String, ByVal ElementValue As String)
        ' Parts are joined with "; ", so MergeStatus("Loading", "Page", "3") raises "Loading;
        ' Page; 3".
        RaiseEvent StatusChanged(InText + "; " + ElementName + "; " + ElementValue)
    End Sub
#End Region

End Class
End Namespace
#End Region
