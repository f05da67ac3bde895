' Drives the viewer's display of a document. ShowData resolves the business, project, applied
' group, file and document, finds an archived document's file on disk or asks the user for its
' folder, and hands the document to the current view. It then sets the toolbar, integration panel
' and lock state. Most toolbar-style members (zoom, rotate, scroll, shell, print) forward to
' m_CurrentDocView, which ShowData creates through InitViewer when it is missing. Archive lookups
' share m_LastArchiveLoc and m_LastArchiveID across calls, so a later document from the same
' archive can reuse the folder found earlier.
Imports System.ComponentModel
Imports WindowsSQL.Viewers

Namespace Viewers

  Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iDocumentViewer
    Implements Interfaces.Viewers.iViewerEvents


#Region " Declarations "

    ''' <summary>
    ''' File whose ID ShowData takes from the file viewer or from the document, and uses to load
    ''' m_File when it is not already set; 0 means no file to load.
    ''' </summary>
    Private m_FileID As Long = 0

    Private m_RoutedItemID As Long = 0
    ''' <summary>
    ''' When nonzero and m_Document is still Nothing, ShowData loads the document by this ID from
    ''' the business object.
    ''' </summary>
    Private m_DocumentID As Long = 0

    ''' <summary>
    ''' Starts in zoom mode; SetViewMode, called near the end of ShowData, applies the current mode
    ''' to the toolbar.
    ''' </summary>
    Private m_ViewMode As FBEnumerations.ViewModeEnum = FBEnumerations.ViewModeEnum.Zoom

    Private m_EnableToolbar As Boolean = True
    Private m_EnableAnnotations As Boolean = True
    Private m_ShowNotes As Boolean = True
    Private m_ShowInfo As Boolean = True
    Private m_ShowPlugins As Boolean = True
    Private m_ShowRevisions As Boolean = True
    Private m_ShowRelationships As Boolean = True
    Private m_ShowSignatures As Boolean = True
    Private m_ShowToolbar As Boolean = True
    Private m_ShowToolbarOptions As Boolean = True
    Private m_ShowToolbarSave As Boolean = True
    Private m_ShowToolbarPrint As Boolean = True
    Private m_ShowToolbarEmail As Boolean = True
    Private m_ShowToolbarWorkflow As Boolean = True
    Private m_ShowToolbarZoom As Boolean = True
    Private m_ShowToolbarRotate As Boolean = True
    Private m_ShowToolbarSplitScreen As Boolean = True
    Private m_ShowToolbarAnnotations As Boolean = True
    Private m_SupportLinkAddress As String = "support@docviewer.example"

    ''' <summary>
    ''' Computed in ShowData from the project, the document and the logged-in user's applied group;
    ''' it feeds the read-only flag of the integration panel.
    ''' </summary>
    Private _isReadOnlyDocument As Boolean = False

#End Region

#Region " Properties "

    Private m_RouteStepIDQueue As Long = 0
    Private m_FullTextTerms As String = String.Empty

    ''' <summary>
    ''' Folder and archive ID cached after a successful archive lookup. When the next archived
    ''' document has the same ArchiveID, ShowData builds its path straight from this folder before
    ''' any search or dialog.
    ''' </summary>
    Private m_LastArchiveLoc As String = String.Empty
    Private m_LastArchiveID As Long = 0
    Private m_SavePrompt As Boolean = True
    Private m_CheckQueuePrompt As Boolean = True
    Private m_ConvertCOLDToTIFF As Boolean = False
    Private m_ZoomBar As Boolean = False
    Private m_ShowViewerGuide As Boolean = False
    ''' <summary>
    ''' Scales the interval of tmrShowData after an archived document is shown: 3 gives 3 × 1024 =
    ''' 3072 ms, and 0 gives a fixed 256 ms.
    ''' </summary>
    Private m_DownloadTimeout As Integer = 3
    ''' <summary>
    ''' Passed to the current view at the start of every ShowData call.
    ''' </summary>
    Private m_DownloadThreshold As Integer = 0
    Private m_PanelsRemember As Boolean = False
    ''' <summary>
    ''' Kept in step with both document views and with the user registry value Doc-InitZoomToWidth
    ''' by ZoomToWidth and ZoomToHeight.
    ''' </summary>
    Private m_InitZoomToWidth As Boolean = True
    Private m_DisableConfirmationPrompt As Boolean = False
    Private m_EmailToPDF As String = String.Empty
    Private m_ExportToPDF As String = String.Empty
    Private m_ScanToPDF As String = String.Empty
    Private m_DocumentRelationShips As Boolean = False
    Private m_DocuSignEnabled As Boolean = False
    Private m_HelloSignEnabled As Boolean = False

    ''' <summary>
    ''' Starts at (-1, -1) rather than a real coordinate.
    ''' </summary>
    Private LastPosition As Point = New Point(-1, -1)
    Private mSplitScreenDistance As Integer = 0
    Private mSplitBottomLineDistance As Integer = 0
    Private mSplitNotesInfoDistance As Integer = 0
    Private mSplitSigRevRelDistance As Integer = 0
    Private mSplitSigRevDistance As Integer = 0
    Private m_ServerTimeZoneID As String = String.Empty

    Private isDocumentQueue As Boolean = True
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Sets the UI culture before InitializeComponent, so the localized resources the designer code
    ''' loads are read in that culture.
    ''' </summary>
    Public Sub New()
      FBFunctions.SetRelativeCurrentUICulture()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()


      ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    ' Smart index
#Region " Smart Index Declarations "
    ''' <summary>
    ''' Declared WithEvents, so handlers bound with Handles on these fields receive their events.
    ''' </summary>
    Private WithEvents tmrCascadeAutoComplete As New Timer
    Private WithEvents m_LineItemProject As Project = Nothing
    Private WithEvents m_LineItemControl As JalneVan.UI.Forms.LineItems = New JalneVan.UI.Forms.LineItems
    Private m_LineItemColumn As Integer = -1
    Private m_IndexFocusGrid As Boolean = False
#End Region

#Region " Line Items Declarations "
    ''' <summary>
    ''' Line items cached per file, held by the viewer instance rather than by any one document
    ''' view.
    ''' </summary>
    Private m_CacheLineItems As FileCollection = New FileCollection
    Private m_HasUnsavedData As Boolean = False
    Private m_IsFromFormHide As Boolean = False
#End Region

    Private m_AddToNextRow As Boolean = False
    Private m_LineLevelCalculation As Boolean = False

#Region " FBForm Declarations "

#End Region

#Region " Repaint "
    ''' <summary>
    ''' Forwards to the current view with no null check; ShowData calls it only after InitViewer has
    ''' made sure a view exists.
    ''' </summary>
    Public Sub Repaint() Implements Interfaces.Viewers.iDocumentViewer.Repaint
      m_CurrentDocView.Repaint()
    End Sub
#End Region

    ''' <summary>
    ''' Returns False when no view exists yet; otherwise returns the view's own result.
    ''' </summary>
    Public Overridable Function UpdateDocument() As Boolean Implements Interfaces.Viewers.iDocumentViewer.UpdateDocument
      If m_CurrentDocView Is Nothing Then
        Return False
      Else
        Return m_CurrentDocView.UpdateDocument
      End If
    End Function

#Region " Show Options "
    ''' <summary>
    ''' Builds the options dialog from a list of settings controls. The general, OLE-type and
    ''' PDF-export pages are added first, then FB_LoadCustomSettings lets handlers append their own
    ''' pages to the same list. Only the items that implement iViewerSettings are kept.
    ''' </summary>
    Public Overrides Sub ShowOptions()
      Dim frm As New frmViewerOptions
      Dim genSet As New ctlGeneral
      genSet.SupportLinkAddress = m_SupportLinkAddress
      ' The general page is made the default only if the dialog has no default page already.
      If frm.DefaultItem Is Nothing Then
        frm.DefaultItem = genSet
      End If

      Dim ary As New ArrayList
      ary.Add(genSet)
      ary.Add(New ctlOLETypes)
      ary.Add(New ctlPDFExport)

      RaiseEvent FB_LoadCustomSettings(ary)

      For Each obj As Object In ary
        If TypeOf obj Is Interfaces.Viewers.iViewerSettings Then
          Try
            ' SecurityBypass and Init are called late-bound on Object. A page is shown only when
            ' SecurityBypass returns False for the current business and group. Any exception drops
            ' just that page, and the loop goes on with the rest.
            If Not obj.SecurityBypass(m_FBBusiness, m_AppliedGroup) Then
              obj.Init(Me)
              frm.AddPlugin(obj)
            End If
          Catch ex As Exception

          End Try
        End If
      Next

      ' The plugins page is added after every other page and is not subject to the security check.
      Dim ctlPln As New ctlPlugins
      frm.AddPlugin(ctlPln)
      ctlPln.Init(Me)

      ' Only on OK: settings are saved first and then read back, so the m_ fields reflect what was
      ' stored before FB_DocView_SavedSettings tells listeners. The dialog is disposed on either
      ' outcome.
      If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        SaveSettings()
        GetSettings()
        RaiseEvent FB_DocView_SavedSettings()
      End If
      frm.Dispose()
    End Sub
#End Region

#Region " Show Data "
    ''' <summary>
    ''' Main load path. It returns False only when the connection or project setup fails; otherwise
    ''' it shows the document, or shows data with no document, and returns True.
    ''' </summary>
    Public Overrides Function ShowData() As Boolean
      If m_CurrentDocView Is Nothing Then
        InitViewer()
      End If

      LogPoint_Int("Main ShowData - Start")
      ' Pushes the current settings into the view before connecting, so the view is configured
      ' even if a later step returns early.
      SetDocStuff(True)
      m_CurrentDocView.FullTextTerms = m_FullTextTerms
      m_CurrentDocView.DownloadThreshold = m_DownloadThreshold
      m_CurrentDocView.ShowViewerGuide = m_ShowViewerGuide
      Repaint()
      pnlZoomBar1.Visible = False


      ShowStatus(My.Resources.Resources.Document_Viewer_String1)

      ' A thrown exception ends the load only when no document has been supplied; with a document
      ' already set, the exception is ignored and loading goes on.
      Try

        If Not SetupConnection() Then
          ShowStatus(My.Resources.Resources.Document_Viewer_String2, True)
          MessageBox.Show("Could not establish connection")
          Return False
        End If

        If Not SetupProject() Then
          ShowStatus(My.Resources.Resources.Document_Viewer_String3, True)
          MessageBox.Show("Could not locate Project")
          Return False
        End If

      Catch ex As Exception
        If m_Document Is Nothing Then
          ShowStatus(My.Resources.Resources.Document_Viewer_String2, True)
          MessageBox.Show(ex.Message)
          Return False
        End If
      End Try

      ' Context comes from the file viewer when it holds a file, otherwise from the document's
      ' parent chain. Values already set on this viewer are kept, except m_File and m_FileID,
      ' which the file viewer always overwrites.
      If Not m_FileViewer Is Nothing AndAlso m_FileViewer.File IsNot Nothing Then
        If m_FBBusiness Is Nothing Then
          m_FBBusiness = m_FileViewer.FBBusiness
        End If
        If m_Project Is Nothing Then
          m_Project = m_FileViewer.Project
        End If
        If m_AppliedGroup Is Nothing Then
          m_AppliedGroup = m_FileViewer.AppliedGroup
        End If
        m_File = m_FileViewer.File
        m_FileID = m_FileViewer.FileID
      ElseIf Not m_Document Is Nothing Then
        m_FileID = m_Document.FileID
        Try
          If m_FBBusiness Is Nothing Then
            m_FBBusiness = FBFunctions.FindParent(m_Document, FBEnumerations.ObjectType.Business)
          End If
        Catch ex As Exception

        End Try

      End If

      If m_AppliedGroup Is Nothing Then
        If Not m_FBBusiness Is Nothing And Not m_Project Is Nothing Then
          m_AppliedGroup = m_Project.GetAppliedGroup(m_FBBusiness.LoggedInUser)
        Else
          m_AppliedGroup = New Group("Auto-Generated")
        End If
      End If

      ' Loading by ID goes through m_FBBusiness, so this step needs the business object to have
      ' been resolved above whenever an ID is set.
      If m_File Is Nothing And m_FileID <> 0 Then
        ShowStatus(My.Resources.Resources.Document_Viewer_String4)
        m_File = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, m_FileID), File)
      End If

      If m_Document Is Nothing And m_DocumentID <> 0 Then
        m_Document = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, m_DocumentID), Document)
      End If

      ShowStatus(My.Resources.Resources.Document_Viewer_String5)

      m_CurrentDocView.Document = m_Document
      m_CurrentDocView.AppliedGroup = m_AppliedGroup

      ' Removing the handler before adding it keeps exactly one DocumentSave subscription, even
      ' though ShowData runs again for each document on the same view.
      RemoveHandler m_CurrentDocView.DocumentSave, AddressOf Me.DocumentSave_Int
      AddHandler m_CurrentDocView.DocumentSave, AddressOf Me.DocumentSave_Int

      RaiseEvent FB_SetRights(m_AppliedGroup)

      ' A group without DocView rights clears the document. The flow then takes the no-document
      ' branch below, which shows the view's data without a document.
      If Not m_AppliedGroup Is Nothing AndAlso Not m_AppliedGroup.DocView Then
        m_Document = Nothing
      End If

      If Not m_Document Is Nothing Then

        If m_Document.Status = FBEnumerations.DocumentStatus.Archived Then

          Dim ArchivePath As String = String.Empty
          ' Fast path when this document comes from the last archive found. The name is DocPtr, or
          ' ID when DocPtr is 0, padded to 8 digits, and its first five digits plus "000" name a
          ' subfolder. For example, 1234 gives "00001234" and then "00001000\1234.ext". If that
          ' file is missing, a flat "DocumentID.ext" in the same folder is tried instead.
          If m_Document.ArchiveID = m_LastArchiveID Then
            Dim FileName As Long = IIf(m_Document.DocPtr <> 0, m_Document.DocPtr, m_Document.ID)
            ArchivePath = m_LastArchiveLoc & FileName.ToString.Trim.PadLeft(8, CChar("0")).Substring(0, 5) & "000\"

            ArchivePath &= (FileName.ToString) & "." & m_Document.Extension
            If Not My.Computer.FileSystem.FileExists(ArchivePath) AndAlso My.Computer.FileSystem.FileExists(m_LastArchiveLoc & m_Document.DocumentID & "." & m_Document.Extension) Then
              ArchivePath = m_LastArchiveLoc & m_Document.DocumentID & "." & m_Document.Extension
            End If
          End If

          ' Handlers receive the candidate path, which is empty when the fast path did not apply.
          RaiseEvent FB_GetArchivePath(ArchivePath)

          ' An archive from the project's current list, used only to name the archive in the
          ' folder dialog when the filtered lookup below finds nothing.
          Dim ipArchive As Archive = m_Project.Archives.FindArchive(m_Document.ArchiveID)

          ' Filters the project's archive list to this ArchiveID, refills it, and takes the first
          ' match. A match's offline location is tried as "<location>\Data\DocumentID.ext" and,
          ' when found, cached for the fast path.
          If (ArchivePath = String.Empty OrElse Not My.Computer.FileSystem.FileExists(ArchivePath)) And m_Document.ArchiveID <> 0 Then
            LogPoint_Int("Get Archive by ID - Start")

            m_Project.Archives.Filter.ArchiveID = m_Document.ArchiveID
            m_Project.Archives.Fill()

            LogPoint_Int("Get Archive by ID - End")

            If m_Project.Archives.Count > 0 Then
              ipArchive = m_Project.Archives(0)
            End If
            If Not ipArchive Is Nothing Then
              If Not ipArchive.OfflineLocation = String.Empty Then
                ArchivePath = ipArchive.OfflineLocation
                If Not ArchivePath.EndsWith("\") Then ArchivePath &= "\"
                If My.Computer.FileSystem.FileExists(ArchivePath & "Data\" & m_Document.DocumentID & "." & m_Document.Extension) Then
                  m_LastArchiveLoc = ArchivePath & "Data\"
                  m_LastArchiveID = m_Document.ArchiveID
                  ArchivePath = m_LastArchiveLoc & (m_Document.DocumentID) & "." & m_Document.Extension
                End If
              End If
            End If
          End If

          ' Last resort: the user picks a folder. The dialog's description names the archive when
          ' one was found.
          If ArchivePath = String.Empty OrElse Not My.Computer.FileSystem.FileExists(ArchivePath) Then

            Dim FolderDialog As New FolderBrowserDialog

            If ipArchive Is Nothing Then
              FolderDialog.Description = String.Format(My.Resources.Resources.Document_Viewer_String6, String.Empty)
            Else
              FolderDialog.Description = String.Format(My.Resources.Resources.Document_Viewer_String6, "  It is in Archive " & ipArchive.Name & ".")
            End If

            FolderDialog.RootFolder = Environment.SpecialFolder.Desktop
            FolderDialog.SelectedPath = ArchivePath
            FolderDialog.ShowNewFolderButton = False

            ' Any result other than Cancel is treated as a chosen folder.
            If FolderDialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

              ArchivePath = FolderDialog.SelectedPath

              If (Not ArchivePath.EndsWith("\")) Then
                ArchivePath = ArchivePath & "\"
              End If

              ' Adjusts the chosen folder to the layouts the code knows. A folder holding
              ' Files.XML gets "Data\Documents\" appended; otherwise a folder with a Documents
              ' subfolder gets "Documents\" appended. The result is then tried with the bucketed
              ' name first and the flat "Data\DocumentID.ext" name second, and the cache is
              ' updated only on a hit.
              If System.IO.File.Exists(ArchivePath & "Files.XML") Then
                ArchivePath &= "Data\Documents\"
              ElseIf System.IO.Directory.Exists(ArchivePath & "Documents") Then
                ArchivePath &= "Documents\"
              End If

              Dim FileName As Long = IIf(m_Document.DocPtr <> 0, m_Document.DocPtr, m_Document.ID)
              Dim strItemArchive As String = String.Empty

              strItemArchive = ArchivePath & FileName.ToString.Trim.PadLeft(8, CChar("0")).Substring(0, 5) & "000\" & (FileName.ToString) & "." & m_Document.Extension

              If My.Computer.FileSystem.FileExists(strItemArchive) Then
                m_LastArchiveLoc = ArchivePath
                m_LastArchiveID = m_Document.ArchiveID
                ArchivePath = strItemArchive
              Else
                If My.Computer.FileSystem.FileExists(ArchivePath & "Data\" & m_Document.DocumentID & "." & m_Document.Extension) Then
                  m_LastArchiveLoc = ArchivePath & "Data\"
                  m_LastArchiveID = m_Document.ArchiveID
                  ArchivePath = m_LastArchiveLoc & (m_Document.DocumentID) & "." & m_Document.Extension
                End If
              End If
            End If
          End If

          If ArchivePath = String.Empty OrElse Not My.Computer.FileSystem.FileExists(ArchivePath) Then
          End If

          If ArchivePath <> String.Empty AndAlso My.Computer.FileSystem.FileExists(ArchivePath) Then

            ' A document tied to a non-web eform gets its binary data from merging the eform with
            ' its file and document, not from the archive file. Other documents read the archive
            ' file only when they hold no binary data yet, and a load error is reported and not
            ' rethrown.
            If Not m_Document.IsWebEform AndAlso m_Document.EformID <> 0 Then
              'Are we dealing with an Eform?
              Dim _business As JalneVan.Business.Standard = CType(m_Document.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
              If Not _business Is Nothing Then
                Dim _file As File = CType(m_Document.FindParent(FBEnumerations.ObjectType.File), File)
                Dim _eform As Eform = CType(_business.GetObjectItem(FBEnumerations.ObjectType.Eform, m_Document.EformID), Eform)
                Dim _doc As Document = _business.MergeEform(_file, m_Document, _eform)

                m_Document.BinaryData = _doc.BinaryData
              End If
            ElseIf m_Document.BinaryData Is Nothing Then
              Try
                m_Document.LoadFromDisk(ArchivePath, True)
              Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.Resources.Document_Viewer_String8, MessageBoxButtons.OK, MessageBoxIcon.Error)
              End Try
            End If

            ' The view is asked to show the document only when the resolved path exists; otherwise
            ' the user gets an information message and nothing is displayed.
            m_CurrentDocView.ShowData()
          Else
            MessageBox.Show(My.Resources.Resources.Document_Viewer_String7, My.Resources.Resources.Document_Viewer_String8, MessageBoxButtons.OK, MessageBoxIcon.Information)
          End If
          ' tmrShowData is started whether or not the archived file was found.
          tmrShowData.Interval = IIf(m_DownloadTimeout = 0, 256, (m_DownloadTimeout * 1024))
          tmrShowData.Start()

        Else

          ' The overlay button and its separator appear only for text documents, and the view
          ' takes its overlay state from that button's checked state.
          If m_Document.IsText Then
            btnShowHideOverlay.Visible = True
            ToolStripSeparator8.Visible = True
          Else
            btnShowHideOverlay.Visible = False
            ToolStripSeparator8.Visible = False
          End If
          m_CurrentDocView.ShowOverlay = btnShowHideOverlay.Checked
          m_CurrentDocView.Project = m_Project
          ' Non-archived documents are displayed through tmrShowDoc rather than by calling the
          ' view here.
          tmrShowDoc.Start()

        End If
      Else
        m_CurrentDocView.ShowData()
        tmrShowData.Start()
      End If

      ' With the zoom bar option on, image documents get the zoom panel, with its track bar set to
      ' 50.
      If m_ZoomBar AndAlso Not m_Document Is Nothing AndAlso m_Document.IsImage Then
        m_CurrentDocPanel.Visible = True
        m_CurrentDocTrackBar.Value = 50
      End If

      If Not m_Project Is Nothing AndAlso Not m_FBBusiness Is Nothing Then
        ' This uses the Project, Document and FBBusiness properties rather than the m_ fields, and
        ' the guard checks only the project and the business.
        _isReadOnlyDocument = FBFunctions.IsReadOnlyDocument(Project, Document, FBBusiness.GetAppliedGroup(FBBusiness.LoggedInUser.UserID, m_Project.ProjectID))
      End If
      Dim docusignHelper = New DocuSign.Helpers.FBHelper
      ' When the integration is enabled for the project, the panel gets the business, project,
      ' document and view. The panel is read-only if the document is read-only for the user;
      ' otherwise it is read-only if the document is locked by anyone (LockedBy ≠ 0). With no
      ' document and no read-only flag, the panel's flag is left unchanged.
      If Not IsNothing(m_Project) AndAlso docusignHelper.IntegrationEnabled(m_FBBusiness, m_Project.ProjectID) Then
        m_DocuSignEnabled = True

        docuSignPanel.Business = m_FBBusiness
        docuSignPanel.Project = m_Project
        docuSignPanel.Document = m_Document
        docuSignPanel.CurrentDocView = m_CurrentDocView
        'Set ReadOnly Flag
        If _isReadOnlyDocument Then
          docuSignPanel.IsReadOnlyOrLockedDocument = _isReadOnlyDocument
        ElseIf Not m_Document Is Nothing Then
          docuSignPanel.IsReadOnlyOrLockedDocument = m_Document.LockedBy <> 0
        End If
        docuSignPanel.Reload()
      End If

      Dim helloSignHelper = New FBHelloSign.Helpers.FBHelper
      ' A second integration check fills the same panel with the same values when its helper
      ' reports the integration enabled.
      If Not IsNothing(m_Project) AndAlso helloSignHelper.IntegrationEnabled(m_FBBusiness, m_Project.ProjectID) Then
        m_HelloSignEnabled = True

        docuSignPanel.Business = m_FBBusiness
        docuSignPanel.Project = m_Project
        docuSignPanel.Document = m_Document
        docuSignPanel.CurrentDocView = m_CurrentDocView
        'Set ReadOnly Flag
        If _isReadOnlyDocument Then
          docuSignPanel.IsReadOnlyOrLockedDocument = _isReadOnlyDocument
        ElseIf Not m_Document Is Nothing Then
          docuSignPanel.IsReadOnlyOrLockedDocument = m_Document.LockedBy <> 0
        End If
        docuSignPanel.Reload()
      End If

      ' The form is shown before the view mode is reset, and annotation mode always starts off.
      Show()
      btnViewModeAnnotation.Checked = False
      AnnotationToolStrip.Visible = False
      SetViewMode()

      ' Users are filled if needed so that a lock holder's display name can be found below.
      If Not FBBusiness.Users.Filled Then FBBusiness.Users.Fill()

      Dim lockedbyUserID As Long = 0
      ' A file lock takes precedence over a document lock; only a positive LockedBy counts as
      ' locked. The message depends on the project's locking rights, and other locking modes show
      ' nothing.
      If (Not m_File Is Nothing) AndAlso (m_File.LockedBy > 0) Then
        lockedbyUserID = m_File.LockedBy
      ElseIf (Not m_Document Is Nothing) AndAlso (m_Document.LockedBy > 0) Then
        lockedbyUserID = m_Document.LockedBy
      End If

      If lockedbyUserID > 0 Then
        Select Case m_Project.LockingRights
          Case FBEnumerations.LockingRights.FileLock
            MessageBox.Show(String.Format(My.Resources.Resources.Doc_View_FileLocked, FBBusiness.Users.FindUser(lockedbyUserID).DisplayName), My.Resources.Resources.Doc_View_FileLockedCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
          Case FBEnumerations.LockingRights.FullDocumentLock
            MessageBox.Show(String.Format(My.Resources.Resources.Doc_View_FullDocumentLocked, FBBusiness.Users.FindUser(lockedbyUserID).DisplayName), My.Resources.Resources.Doc_View_String24, MessageBoxButtons.OK, MessageBoxIcon.Information)
          Case FBEnumerations.LockingRights.PartialDocumentLock
            MessageBox.Show(String.Format(My.Resources.Resources.Doc_View_PartialDocumentLocked, FBBusiness.Users.FindUser(lockedbyUserID).DisplayName), My.Resources.Resources.Doc_View_String24, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
      End If

      ' Listeners are told that loading finished, whichever branch displayed the data.
      Dim ev As New JalneVan.FBEventArgs.ViewerEventArgs("Viewer Load Complete", Nothing)
      RaiseEvent FB_ViewerEvent(ev)

      Return True
    End Function
#End Region

    ''' <summary>
    ''' Does nothing when no view has been created.
    ''' </summary>
    Public Sub CloseDocument() Implements Interfaces.Viewers.iDocumentViewer.CloseDocument
      If m_CurrentDocView IsNot Nothing Then
        m_CurrentDocView.CloseDocument()
      End If
    End Sub

#Region " Refresh Document Info "
    ''' <summary>
    ''' Refreshes document details, plugins and stamps, then clears the status. Its log entry closes
    ''' the "Main ShowData - Start" entry written by ShowData.
    ''' </summary>
    Public Sub RefreshDocumentInfo() Implements Interfaces.Viewers.iDocumentViewer.RefreshDocumentInfo
      SetDocStuff(False)

      SetPlugins()
      SetStamps()

      ShowStatus(String.Empty)

      LogPoint_Int("Main ShowData - End")
    End Sub
#End Region

#Region " Zoom "
    ''' <summary>
    ''' This and the other view commands below do nothing without a view, and they discard any
    ''' exception the view throws.
    ''' </summary>
    Public Sub ZoomIn() Implements Interfaces.Viewers.iDocumentViewer.ZoomIn
      Try
        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.ZoomIn()
        End If
      Catch ex As Exception

      End Try
    End Sub
    ''' <summary>
    ''' Returns the current view's result, True when it zoomed; with no view or on error, False.
    ''' </summary>
    Public Function ZoomTo(ByVal factor As Single) As Boolean Implements Interfaces.Viewers.iDocumentViewer.ZoomTo

      Try
        If Not m_CurrentDocView Is Nothing Then
          Return m_CurrentDocView.ZoomTo(factor)
        End If
      Catch ex As Exception

      End Try
    End Function
    Public Sub ZoomOut() Implements Interfaces.Viewers.iDocumentViewer.ZoomOut
      Try
        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.ZoomOut()
        End If
      Catch ex As Exception

      End Try
    End Sub

    ''' <summary>
    ''' Stores the zoom choice on both document views and in the user registry value ("1" for width,
    ''' "0" for height), so the choice applies when a view switches and after a restart, then zooms
    ''' the current view.
    ''' </summary>
    Public Sub ZoomToWidth() Implements Interfaces.Viewers.iDocumentViewer.ZoomToWidth
      Try
        m_InitZoomToWidth = True
        m_DocView1.InitZoomToWidth = m_InitZoomToWidth
        m_DocView2.InitZoomToWidth = m_InitZoomToWidth
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-InitZoomToWidth", "1")


        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.ZoomToWidth()
        End If
      Catch ex As Exception

      End Try

    End Sub
    Public Sub ZoomToHeight() Implements Interfaces.Viewers.iDocumentViewer.ZoomToHeight
      Try
        m_InitZoomToWidth = False
        m_DocView1.InitZoomToWidth = m_InitZoomToWidth
        m_DocView2.InitZoomToWidth = m_InitZoomToWidth
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-InitZoomToWidth", "0")

        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.ZoomToHeight()
        End If
      Catch ex As Exception

      End Try
    End Sub
#End Region

#Region " Rotate "
    Public Overridable Sub RotateLeft() Implements Interfaces.Viewers.iDocumentViewer.RotateLeft
      Try
        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.RotateLeft()
        End If
      Catch ex As Exception

      End Try
    End Sub
    Public Overridable Sub RotateRight() Implements Interfaces.Viewers.iDocumentViewer.RotateRight
      Try
        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.RotateRight()
        End If
      Catch ex As Exception

      End Try
    End Sub
#End Region

#Region " Scroll "
    ''' <summary>
    ''' Delta is passed unchanged to the view, which decides the scroll direction and amount.
    ''' </summary>
    Public Sub ScrollDoc(ByVal Delta As Integer) Implements Interfaces.Viewers.iDocumentViewer.ScrollDoc
      Try
        If Not m_CurrentDocView Is Nothing Then
          m_CurrentDocView.ScrollDoc(Delta)
        End If
      Catch ex As Exception

      End Try
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Returns an empty string when no view exists yet.
    ''' </summary>
    Public Function GetDocTempPath() As String Implements Interfaces.Viewers.iDocumentViewer.GetDocTempPath
      If Not m_CurrentDocView Is Nothing Then
        Return m_CurrentDocView.GetDocTempPath
      Else
        Return String.Empty
      End If
    End Function
#End Region

#Region " Document Manipulation "

#Region " Shell "
    ''' <summary>
    ''' Without a document, an error message is shown and nothing is opened. Otherwise
    ''' FB_ShellDocument_Before and FB_ShellDocument_After bracket the view's shell call. A failure
    ''' is reported with its message, and if the view throws, the After event is not raised.
    ''' </summary>
    Public Overridable Sub ShellDocument() Implements Interfaces.Viewers.iDocumentViewer.ShellDocument
      If m_Document Is Nothing Then
        MessageBox.Show(My.Resources.Resources.Document_Viewer_String9, My.Resources.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
        Try
          If Not m_CurrentDocView Is Nothing Then

            RaiseEvent FB_ShellDocument_Before(m_CurrentDocView.Document)
            m_CurrentDocView.ShellDocument()
            RaiseEvent FB_ShellDocument_After(m_CurrentDocView.Document)

          End If
        Catch ex As Exception
          MessageBox.Show(My.Resources.Resources.Document_Viewer_String11 & " - " & ex.Message, My.Resources.Resources.Document_Viewer_String12, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      End If
    End Sub
#End Region

#Region " Print "
    ''' <summary>
    ''' The overloads chain, each filling one default. The success message defaults to "##", the job
    ''' name to empty, the dialog and the print status each to True, and the annotation choice to
    ''' the current state of the show/hide annotation button.
    ''' </summary>
    Public Overridable Sub Print() Implements Interfaces.Viewers.iDocumentViewer.Print
      Print("##")
    End Sub
    Public Overridable Sub Print(ByVal SuccessMessage As String) Implements Interfaces.Viewers.iDocumentViewer.Print
      Print(SuccessMessage, String.Empty)
    End Sub
    Public Overridable Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String) Implements Interfaces.Viewers.iDocumentViewer.Print
      Print(SuccessMessage, PrintJobName, True)
    End Sub
    Public Overridable Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean) Implements Interfaces.Viewers.iDocumentViewer.Print
      Print(SuccessMessage, PrintJobName, ShowDialog, True)
    End Sub
    Public Overridable Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean) Implements Interfaces.Viewers.iDocumentViewer.Print
      Print(SuccessMessage, PrintJobName, ShowDialog, ShowPrintStatus, btnShowHideAnnotation.Checked)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' A field initializer, so the stopwatch starts when the viewer instance is constructed.
    ''' </summary>
    Dim sw As Stopwatch = Stopwatch.StartNew()
    Public ProjectLinkIsOpen As Boolean = False

  End Class

End Namespace
