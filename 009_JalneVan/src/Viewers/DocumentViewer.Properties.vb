' Holds the document viewer's public properties, mostly plain get/set pairs over private backing
' fields, plus a few setters that keep linked state consistent. Document and DocumentID form one
' pair and File and FileID another: setting the object updates its ID, and setting an ID drops a
' held object whose ID no longer matches. Setting File also clears the current document, because a
' document selection belongs to one file. FileViewer subscribes this viewer to a file viewer's
' events and copies its business, project, connection and session settings. A few setters also
' show or hide toolbar controls directly.
Imports JalneVan.Core.BL
Imports JalneVan.Core.Models
Imports JalneVan.UI.Forms
Imports FBDiagramDesigner

Namespace Viewers
  Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iDocumentViewer, Interfaces.Viewers.iViewerEvents

#Region "Properties"

    ''' <summary>
    ''' Declared WithEvents so Handles clauses in this class can react to the document's events.
    ''' Assign it through the Document property so that m_DocumentID stays in step.
    ''' </summary>
    Private WithEvents m_Document As Document
    ''' <summary>
    ''' Runtime viewer objects are marked so serialization leaves them out. Only plain settings and
    ''' IDs are meant to be serialized.
    ''' </summary>
    ''' <summary>
    ''' Live doc-view objects are excluded from serialization, the same as the file viewer.
    ''' </summary>

    Dim WithEvents m_AdvanceIndexingForm As frmIndexing

    ''' <summary>
    ''' Shadows hides any member of the same name inherited from BaseViewer, so code holding a
    ''' BaseViewer reference does not reach these events.
    ''' </summary>
    Public Shadows Event FB_DocumentClosing2 As FB_DocumentClosing2EventHandler
    Public Shadows Event DocView_Refresh_Viewer As DocView_Refresh_ViewerEventHandler


    ''' <summary>
    ''' Setting a Document also sets DocumentID, so the object and its ID never disagree after this
    ''' setter runs.
    ''' </summary>
    Public Property Document As Document Implements Interfaces.Viewers.iDocumentViewer.Document
      Get
        Return m_Document
      End Get
      Set(value As Document)
        m_Document = value
        ' A Nothing document maps to ID 0, which the rest of the class treats as no document.
        If m_Document Is Nothing Then
          m_DocumentID = 0
        Else
          m_DocumentID = m_Document.DocumentID
        End If
      End Set
    End Property

    ''' <summary>
    ''' Setting only the ID keeps the cached Document when its DocumentID matches, and drops it
    ''' otherwise.
    ''' </summary>
    Public Property DocumentID As Long Implements Interfaces.Viewers.iDocumentViewer.DocumentID
      Get
        Return m_DocumentID
      End Get
      Set(value As Long)
        m_DocumentID = value
        ' For example, with a held document whose DocumentID is 12, setting 15 clears m_Document
        ' and setting 12 keeps it. When no document is held, only the ID is stored.
        If m_Document IsNot Nothing AndAlso Not (m_Document.DocumentID = m_DocumentID) Then
          m_Document = Nothing
        End If
      End Set
    End Property

    ''' <summary>
    ''' Only the ID is stored; the read-only RoutedItem below is not reloaded or cleared here.
    ''' </summary>
    Public Property RoutedItemID As Long Implements Interfaces.Viewers.iDocumentViewer.RoutedItemID
      Get
        Return m_RoutedItemID
      End Get
      Set(value As Long)
        m_RoutedItemID = value
      End Set
    End Property

    Public Property CurrentDocView As Interfaces.iDocView Implements Interfaces.Viewers.iDocumentViewer.CurrentDocView
      Get
        Return m_CurrentDocView
      End Get
      Set(value As Interfaces.iDocView)
        m_CurrentDocView = value
      End Set
    End Property

    Public Property InactiveDocView As Interfaces.iDocView Implements Interfaces.Viewers.iDocumentViewer.InactiveDocView
      Get
        Return m_InactiveDocView
      End Get
      Set(value As Interfaces.iDocView)
        m_InactiveDocView = value
      End Set
    End Property

    ''' <summary>
    ''' Overridable, so derived viewers can add their own reaction to a file change.
    ''' </summary>
    Public Overridable Property File As File Implements Interfaces.Viewers.iDocumentViewer.File
      Get
        Return m_File
      End Get
      Set(value As File)
        m_File = value
        If m_File Is Nothing Then
          m_FileID = 0
        Else
          m_FileID = m_File.FileID
        End If
        ' Runs on every assignment, even when the same file is set again, so the document and its
        ' ID are always reset to none.
        m_Document = Nothing
        m_DocumentID = 0
      End Set
    End Property

    ''' <summary>
    ''' Unlike the File setter, changing only FileID leaves Document and DocumentID untouched.
    ''' </summary>
    Public Overridable Property FileID As Long Implements Interfaces.Viewers.iDocumentViewer.FileID
      Get
        Return m_FileID
      End Get
      Set(value As Long)
        m_FileID = value
        ' For example, with a held File whose FileID is 7, setting 9 drops m_File, while setting 7
        ' keeps it.
        If m_File IsNot Nothing AndAlso Not (m_File.FileID = m_FileID) Then
          m_File = Nothing
        End If
      End Set
    End Property

    ''' <summary>
    ''' Swaps the file viewer this viewer listens to. Detaching comes first, so the old viewer stops
    ''' calling in and assigning the same viewer twice does not double its handlers.
    ''' </summary>
    Public Property FileViewer As Interfaces.Viewers.iFileViewer Implements Interfaces.Viewers.iDocumentViewer.FileViewer
      Get
        Return m_FileViewer
      End Get
      Set(value As Interfaces.Viewers.iFileViewer)
        ' Any exception while detaching is swallowed, so the new viewer is still assigned.
        If m_FileViewer IsNot Nothing Then
          Try
            RemoveHandler m_FileViewer.FB_DocSelected, AddressOf ShowDocumentInternal
            RemoveHandler m_FileViewer.FB_DocPrint, AddressOf Print
            RemoveHandler m_FileViewer.FB_DocShell, AddressOf ShellDocument
            RemoveHandler m_FileViewer.FB_FileSelected, AddressOf m_FileViewer_FB_FileSelected
            RemoveHandler m_FileViewer.FB_SetMenus, AddressOf m_FileViewer_FB_SetMenus
          Catch ex As Exception
          End Try
        End If
        m_FileViewer = value
        If m_FileViewer IsNot Nothing Then
          ' The file viewer's selection, print, shell, file-selection and menu events drive this
          ' viewer from here on.
          AddHandler m_FileViewer.FB_DocSelected, AddressOf ShowDocumentInternal
          AddHandler m_FileViewer.FB_DocPrint, AddressOf Print
          AddHandler m_FileViewer.FB_DocShell, AddressOf ShellDocument
          AddHandler m_FileViewer.FB_FileSelected, AddressOf m_FileViewer_FB_FileSelected
          AddHandler m_FileViewer.FB_SetMenus, AddressOf m_FileViewer_FB_SetMenus
          ' Copies the file viewer's settings in order. An exception stops at the failing line, so
          ' the properties after it keep their earlier values, and the error is swallowed.
          Try
            FBBusiness = m_FileViewer.FBBusiness
            Me.Project = m_FileViewer.Project
            AppliedGroup = m_FileViewer.AppliedGroup
            ' Me.FileViewer returns m_FileViewer, the same object read in the lines above.
            Connection = Me.FileViewer.Connection
            UserName = Me.FileViewer.UserName
            Me.Password = Me.FileViewer.Password
            SiteURL = Me.FileViewer.SiteURL
            SessionID = Me.FileViewer.SessionID
          Catch ex As Exception
          End Try
        End If
      End Set
    End Property

    ''' <summary>
    ''' The flag lives on the current doc view rather than in a field; with no doc view the getter
    ''' returns False.
    ''' </summary>
    Public Property ShowAnnotations As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowAnnotations
      Get
        If m_CurrentDocView IsNot Nothing Then
          Return m_CurrentDocView.ShowAnnotations
        Else
          Return False
        End If
      End Get
      Set(value As Boolean)
        ' SetAnnoButtons runs before the new value reaches the doc view. With no current doc view
        ' the value is not kept anywhere.
        SetAnnoButtons()
        If m_CurrentDocView IsNot Nothing Then
          m_CurrentDocView.ShowAnnotations = value
        End If
      End Set
    End Property

    Public Property ViewMode As FBEnumerations.ViewModeEnum Implements Interfaces.Viewers.iDocumentViewer.ViewMode
      Get
        Return m_ViewMode
      End Get
      Set(value As FBEnumerations.ViewModeEnum)
        ' SetAnnoButtons runs while m_ViewMode still holds the previous mode.
        SetAnnoButtons()
        m_ViewMode = value
      End Set
    End Property

    Public Property EnableToolbar As Boolean Implements Interfaces.Viewers.iDocumentViewer.EnableToolbar
      Get
        Return m_EnableToolbar
      End Get
      Set(value As Boolean)
        m_EnableToolbar = value
        ' The flag and the toolbar's visibility are set together, so reading EnableToolbar
        ' reflects what is shown.
        ToolStrip1.Visible = m_EnableToolbar
      End Set
    End Property

    Public Property EnableAnnotations As Boolean Implements Interfaces.Viewers.iDocumentViewer.EnableAnnotations
      Get
        Return m_EnableAnnotations
      End Get
      Set(value As Boolean)
        m_EnableAnnotations = value
        ' The annotation toolbar and the annotation view-mode button are both shown or hidden with
        ' the flag.
        AnnotationToolStrip.Visible = m_EnableAnnotations
        btnViewModeAnnotation.Visible = m_EnableAnnotations
      End Set
    End Property

    ''' <summary>
    ''' This setter and the other Show flags down to ShowToolbarAnnotations only store a Boolean. No
    ''' control is changed here, so any visual effect depends on code that reads these fields later.
    ''' </summary>
    Public Property ShowNotes As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowNotes
      Get
        Return m_ShowNotes
      End Get
      Set(value As Boolean)
        m_ShowNotes = value
      End Set
    End Property

    Public Property ShowInfo As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowInfo
      Get
        Return m_ShowInfo
      End Get
      Set(value As Boolean)
        m_ShowInfo = value
      End Set
    End Property

    Public Property ShowPlugins As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowPlugins
      Get
        Return m_ShowPlugins
      End Get
      Set(value As Boolean)
        m_ShowPlugins = value
      End Set
    End Property

    Public Property ShowRevisions As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowRevisions
      Get
        Return m_ShowRevisions
      End Get
      Set(value As Boolean)
        m_ShowRevisions = value
      End Set
    End Property

    Public Property ShowRelationships As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowRelationships
      Get
        Return m_ShowRelationships
      End Get
      Set(value As Boolean)
        m_ShowRelationships = value
      End Set
    End Property

    Public Property ShowSignatures As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowSignatures
      Get
        Return m_ShowSignatures
      End Get
      Set(value As Boolean)
        m_ShowSignatures = value
      End Set
    End Property

    Public Property ShowToolbar As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbar
      Get
        Return m_ShowToolbar
      End Get
      Set(value As Boolean)
        m_ShowToolbar = value
      End Set
    End Property

    Public Property ShowToolbarOptions As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarOptions
      Get
        Return m_ShowToolbarOptions
      End Get
      Set(value As Boolean)
        m_ShowToolbarOptions = value
      End Set
    End Property

    Public Property ShowToolbarSave As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarSave
      Get
        Return m_ShowToolbarSave
      End Get
      Set(value As Boolean)
        m_ShowToolbarSave = value
      End Set
    End Property

    Public Property ShowToolbarPrint As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarPrint
      Get
        Return m_ShowToolbarPrint
      End Get
      Set(value As Boolean)
        m_ShowToolbarPrint = value
      End Set
    End Property

    Public Property ShowToolbarEmail As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarEmail
      Get
        Return m_ShowToolbarEmail
      End Get
      Set(value As Boolean)
        m_ShowToolbarEmail = value
      End Set
    End Property

    Public Property ShowToolbarWorkflow As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarWorkflow
      Get
        Return m_ShowToolbarWorkflow
      End Get
      Set(value As Boolean)
        m_ShowToolbarWorkflow = value
      End Set
    End Property

    Public Property ShowToolbarZoom As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarZoom
      Get
        Return m_ShowToolbarZoom
      End Get
      Set(value As Boolean)
        m_ShowToolbarZoom = value
      End Set
    End Property

    Public Property ShowToolbarRotate As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarRotate
      Get
        Return m_ShowToolbarRotate
      End Get
      Set(value As Boolean)
        m_ShowToolbarRotate = value
      End Set
    End Property

    Public Property ShowToolbarSplitScreen As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarSplitScreen
      Get
        Return m_ShowToolbarSplitScreen
      End Get
      Set(value As Boolean)
        m_ShowToolbarSplitScreen = value
      End Set
    End Property

    Public Property ShowToolbarAnnotations As Boolean Implements Interfaces.Viewers.iDocumentViewer.ShowToolbarAnnotations
      Get
        Return m_ShowToolbarAnnotations
      End Get
      Set(value As Boolean)
        m_ShowToolbarAnnotations = value
      End Set
    End Property

    Public Property SupportLinkAddress As String Implements Interfaces.Viewers.iDocumentViewer.SupportLinkAddress
      Get
        Return m_SupportLinkAddress
      End Get
      Set(value As String)
        m_SupportLinkAddress = value
      End Set
    End Property

    Public Property RouteStepIDQueue As Long Implements Interfaces.Viewers.iDocumentViewer.RouteStepIDQueue
      Get
        Return m_RouteStepIDQueue
      End Get
      Set(value As Long)
        m_RouteStepIDQueue = value
      End Set
    End Property

    Public Property FullTextTerms As String Implements Interfaces.Viewers.iDocumentViewer.FullTextTerms
      Get
        Return m_FullTextTerms
      End Get
      Set(value As String)
        m_FullTextTerms = value
      End Set
    End Property

    ''' <summary>
    ''' Returns the BottomToolStrip control itself rather than a copy, so callers can add or change
    ''' its items directly.
    ''' </summary>
    Public ReadOnly Property BottomButtons As System.Windows.Forms.ToolStrip Implements Interfaces.Viewers.iDocumentViewer.BottomButtons
      Get
        Return BottomToolStrip
      End Get
    End Property

    ''' <summary>
    ''' Read-only here; it returns m_RoutedItem as it is, independent of the RoutedItemID setter.
    ''' </summary>
    Public ReadOnly Property RoutedItem As RoutedItem Implements Interfaces.Viewers.iDocumentViewer.RoutedItem
      Get
        Return m_RoutedItem
      End Get
    End Property

    ''' <summary>
    ''' Not part of the iDocumentViewer interface, so it can only be reached through a
    ''' DocumentViewer reference.
    ''' </summary>
    Public Property DocumentRelationShips As Boolean
      Get
        Return m_DocumentRelationShips
      End Get
      Set(value As Boolean)
        m_DocumentRelationShips = value
      End Set
    End Property

    ''' <summary>
    ''' Kept as a plain string; no check is made that it names a known time zone.
    ''' </summary>
    Public Property ServerTimeZoneID As String Implements Interfaces.Viewers.iDocumentViewer.ServerTimeZoneID
      Get
        Return m_ServerTimeZoneID
      End Get
      Set(value As String)
        m_ServerTimeZoneID = value
      End Set
    End Property

#End Region

  End Class
End Namespace
