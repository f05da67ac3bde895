Imports JalneVan.Interfaces.Viewers

Namespace Viewers

    ''' <summary>
    ''' Report viewer (frmMainReportViewer): the pages of one file (FileID or File) read in order,
    ''' one page at a time in a document viewer, with first/previous/next/last page buttons, print,
    ''' e-mail and export.
    ''' </summary>
    Public Class ReportViewer
        Inherits BaseViewer
        Implements iReportViewer

        ''' <summary>
        ''' FB_DocSelected is raised with Reload False after every page change. Most other events
        ''' here only pass on the matching events of DocumentViewer1 to the host.
        ''' </summary>
        Public Event FB_DocSelected(Document As Document, Reload As Boolean) Implements iReportViewer.FB_DocSelected
        Public Event FB_Fields_Before(Project As Project, ByRef Handled As Boolean) Implements iReportViewer.FB_Fields_Before
        Public Event FB_Fields_After(Project As Project) Implements iReportViewer.FB_Fields_After
        Public Event FB_SetToolbar(MainToolbar As ToolStrip) Implements iReportViewer.FB_SetToolbar
        Public Event FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long) Implements iReportViewer.FB_RunPlugin
        Public Event FB_ShowDocumentStart() Implements iReportViewer.FB_ShowDocumentStart
        Public Event FB_ShowDocumentComplete() Implements iReportViewer.FB_ShowDocumentComplete
        Public Event FB_ShowDocumentError(Ex As Exception) Implements iReportViewer.FB_ShowDocumentError
        Public Event FB_SaveDocument(Document As Document, ByRef Cancel As Boolean) Implements iReportViewer.FB_SaveDocument
        Public Event FB_DocumentViewer_SetRights(AppliedGroup As Group) Implements iReportViewer.FB_DocumentViewer_SetRights
        Public Event FB_GetArchivePath(ByRef ArchivePath As String) Implements iReportViewer.FB_GetArchivePath
        Public Event FB_PrintDocument(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean) Implements iReportViewer.FB_PrintDocument
        Public Event FB_DocumentClosing(Document As Document) Implements iReportViewer.FB_DocumentClosing
        Public Event FB_PopulateDocument_Before(Document As Document) Implements iReportViewer.FB_PopulateDocument_Before
        Public Event FB_PopulateDocument_After(Document As Document) Implements iReportViewer.FB_PopulateDocument_After
        Public Event FB_LoadCustomSettings(m_ViewerSettingsPlugins As List(Of iViewerSettings)) Implements iReportViewer.FB_LoadCustomSettings

        Private WithEvents DocumentViewer1 As New DocumentViewer
        Private ToolStrip1 As New ToolStrip
        Private WithEvents btnFirst As New ToolStripButton("|<")
        Private WithEvents btnPrevious As New ToolStripButton("<")
        Private lblPage As New ToolStripLabel
        Private WithEvents btnNext As New ToolStripButton(">")
        Private WithEvents btnLast As New ToolStripButton(">|")
        Private m_File As File
        ''' <summary>
        ''' Zero-based index into m_File.Documents. It stays -1 until the first GotoPage, and while
        ''' it is -1 the Document property returns Nothing.
        ''' </summary>
        Private m_PageIndex As Integer = -1

        Public Property FileID As Long Implements iReportViewer.FileID
        Public Property Fields As FieldCollection Implements iReportViewer.Fields
        Public Property FullTextDocumentIDs As New ArrayList Implements iReportViewer.FullTextDocumentIDs
        ''' <summary>
        ''' Copied to DocumentViewer1 only in ShowData, so a change made afterwards reaches the
        ''' viewer only when ShowData runs again.
        ''' </summary>
        Public Property FullTextTerms As String = String.Empty Implements iReportViewer.FullTextTerms

        Public Sub New()
            ToolStrip1.Items.AddRange(New ToolStripItem() {btnFirst, btnPrevious, lblPage, btnNext, btnLast})
            DocumentViewer1.Dock = DockStyle.Fill
            ' The Fill viewer is added before the toolstrip. WinForms then lays out the toolstrip
            ' (docked at the top by default) first, and the viewer fills only the space left below
            ' it. In the other order the viewer would run under the toolstrip.
            Me.Controls.Add(DocumentViewer1)
            Me.Controls.Add(ToolStrip1)
        End Sub

        Public Property File As File Implements iReportViewer.File
            Get
                Return m_File
            End Get
            Set(value As File)
                m_File = value
                ' Setting Nothing leaves FileID as it was, so a later ShowData reloads the file by
                ' that old ID.
                If value IsNot Nothing Then FileID = value.FileID
            End Set
        End Property

        Public ReadOnly Property Document As Document Implements iReportViewer.Document
            Get
                ' Returns Nothing when there is no file, before any page is shown, or when the
                ' index is past the end because the page list got shorter.
                If m_File Is Nothing OrElse m_PageIndex < 0 OrElse m_PageIndex >= m_File.Documents.Count Then Return Nothing
                Return m_File.Documents(m_PageIndex)
            End Get
        End Property

        Public ReadOnly Property DocumentViewer As iDocumentViewer Implements iReportViewer.DocumentViewer
            Get
                Return DocumentViewer1
            End Get
        End Property

        Public Overrides Function ShowData() As Boolean
            ' Steps run in this order: connection, project, file, fields, pages, viewer setup,
            ' toolbar, first page. It returns False only when the connection fails or no file can
            ' be found.
            If Not SetupConnection() Then Return False
            SetupProject()
            ' A File set directly wins; the lookup by FileID runs only when none was set.
            If m_File Is Nothing AndAlso FileID <> 0 Then m_File = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, FileID), File)
            If m_File Is Nothing Then Return False
            If m_Project IsNot Nothing Then
                Dim Handled As Boolean = False
                ' A handler can set Handled to True to supply the fields itself. FB_Fields_After
                ' is raised either way.
                RaiseEvent FB_Fields_Before(m_Project, Handled)
                ' Fill runs only when the fields are not yet Filled, so calling ShowData again
                ' does not fetch them a second time.
                If Not Handled AndAlso Not m_Project.Fields.Filled Then m_Project.Fields.Fill()
                RaiseEvent FB_Fields_After(m_Project)
            End If
            m_File.Documents.Fill()
            ' Pages are ordered by SortOrder, with DocumentID breaking ties. Scanning numbers
            ' SortOrder 1..n in scan order, so a scanned batch reads back in the order it was
            ' scanned.
            m_File.Documents.Sort("SortOrder,DocumentID")
            ' The viewer needs these before GotoFirstPage, because GotoPage calls
            ' DocumentViewer1.ShowData right away.
            DocumentViewer1.FBBusiness = m_FBBusiness
            DocumentViewer1.Project = m_Project
            DocumentViewer1.AppliedGroup = m_AppliedGroup
            DocumentViewer1.FullTextTerms = FullTextTerms
            ' Raised before the first page is shown, so the host can add to or change the toolbar
            ' first.
            RaiseEvent FB_SetToolbar(ToolStrip1)
            GotoFirstPage()
            Return True
        End Function

        ''' <summary>
        ''' PageNumber is one-based and is clamped to the pages that exist. An empty file exits
        ''' without changing the index or the label.
        ''' </summary>
        Public Sub GotoPage(PageNumber As Long) Implements iReportViewer.GotoPage
            If m_File Is Nothing OrElse m_File.Documents.Count = 0 Then Exit Sub
            ' Example with 5 pages: 0 becomes Max(1, Min(0, 5)) = 1, giving index 0; 9 becomes
            ' Max(1, 5) = 5, giving index 4 and the label "5 / 5". Clamping before CInt keeps a
            ' large Long within Integer range.
            m_PageIndex = CInt(Math.Max(1, Math.Min(PageNumber, m_File.Documents.Count))) - 1
            lblPage.Text = String.Format("{0} / {1}", m_PageIndex + 1, m_File.Documents.Count)
            Dim Doc As Document = Document
            ' The page is always reloaded, even when it is the page already shown. The order is
            ' FB_PopulateDocument_Before, then the viewer shows it, then
            ' FB_PopulateDocument_After, then FB_DocSelected.
            RaiseEvent FB_PopulateDocument_Before(Doc)
            DocumentViewer1.Document = Doc
            DocumentViewer1.ShowData()
            RaiseEvent FB_PopulateDocument_After(Doc)
            RaiseEvent FB_DocSelected(Doc, False)
        End Sub

        Public Sub GotoFirstPage() Implements iReportViewer.GotoFirstPage
            GotoPage(1)
        End Sub

        Public Sub GotoLastPage() Implements iReportViewer.GotoLastPage
            ' Does nothing when there is no file. An empty file is then handled by GotoPage.
            If m_File IsNot Nothing Then GotoPage(m_File.Documents.Count)
        End Sub

        Public Sub GotoNextPage() Implements iReportViewer.GotoNextPage
            ' The index plus 2 is the one-based number of the next page: index 2 (page 3) goes to
            ' page 4. On the last page the clamp keeps it there and reloads it. Before any page is
            ' shown, -1 + 2 goes to page 1.
            GotoPage(m_PageIndex + 2)
        End Sub

        Public Sub GotoPreviousPage() Implements iReportViewer.GotoPreviousPage
            ' The zero-based index equals the one-based number of the page before it: index 3
            ' (page 4) goes to page 3. On the first page, 0 is clamped to 1, so that page is
            ' reloaded.
            GotoPage(m_PageIndex)
        End Sub

        Private Sub btnFirst_Click(sender As Object, e As System.EventArgs) Handles btnFirst.Click
            GotoFirstPage()
        End Sub

        Private Sub btnPrevious_Click(sender As Object, e As System.EventArgs) Handles btnPrevious.Click
            GotoPreviousPage()
        End Sub

        Private Sub btnNext_Click(sender As Object, e As System.EventArgs) Handles btnNext.Click
            GotoNextPage()
        End Sub

        Private Sub btnLast_Click(sender As Object, e As System.EventArgs) Handles btnLast.Click
            GotoLastPage()
        End Sub

        Public Sub ShowStatus(StatusText As String) Implements iReportViewer.ShowStatus
            ' Status text goes only to the inner document viewer.
            DocumentViewer1.ShowStatus(StatusText)
        End Sub

        ''' <summary>
        ''' Prints the whole report (every page of the file).
        ''' </summary>
        Public Sub Print() Implements iReportViewer.Print
            If m_File Is Nothing Then Exit Sub
            ' Every page of the file is printed, not just the page shown.
            Dim Docs As DocumentCollection = m_File.Documents
            Dim JobName As String = m_File.KeyVisualValue
            Dim ShowDialog As Boolean = True
            Dim ShowStatus As Boolean = True
            ' All four arguments are ByRef, so handlers can swap the pages, job name or flags.
            ' Printing still goes ahead with whatever they leave, since this event has no cancel
            ' flag.
            RaiseEvent FB_PrintDocument(Docs, JobName, ShowDialog, ShowStatus)
            UI.Viewers.UIFunctions.Print(Docs, JobName, ShowDialog, ShowStatus)
        End Sub

        Public Sub Email() Implements iReportViewer.Email
            If m_File Is Nothing Then Exit Sub
            Dim Files As New FileCollection
            ' The file is wrapped in a single-item collection and sent with all its pages, using
            ' its key visual value as the name.
            Files.Add(m_File, False)
            EMailDocuments(m_Project, Files, m_File.Documents, m_File.KeyVisualValue, String.Empty, True, True, False)
        End Sub

        ''' <summary>
        ''' Saves the report's pages, zipped, into a folder the user picks.
        ''' </summary>
        Public Sub Export() Implements iReportViewer.Export
            If m_File Is Nothing Then Exit Sub
            Using Dlg As New FolderBrowserDialog
                ' Cancelling the folder dialog exports nothing. The Using block disposes the
                ' dialog on every path.
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Dim Files As New FileCollection
                Files.Add(m_File, False)
                Dim Pages() As String = FBFunctions.PackagePages(m_Project, Files, m_File.Documents, True)
                For x As Integer = 1 To UBound(Pages)
                    ' Only paths that exist are copied. A file of the same name in the chosen
                    ' folder is overwritten.
                    If System.IO.File.Exists(Pages(x)) Then System.IO.File.Copy(Pages(x), System.IO.Path.Combine(Dlg.SelectedPath, System.IO.Path.GetFileName(Pages(x))), True)
                Next
            End Using
        End Sub

        Private Sub DocumentViewer1_FB_ShowDocumentStart() Handles DocumentViewer1.FB_ShowDocumentStart
            RaiseEvent FB_ShowDocumentStart()
        End Sub

        Private Sub DocumentViewer1_FB_ShowDocumentComplete() Handles DocumentViewer1.FB_ShowDocumentComplete
            RaiseEvent FB_ShowDocumentComplete()
        End Sub

        Private Sub DocumentViewer1_FB_ShowDocumentError(Ex As Exception) Handles DocumentViewer1.FB_ShowDocumentError
            RaiseEvent FB_ShowDocumentError(Ex)
        End Sub

        Private Sub DocumentViewer1_FB_SaveDocument(Document As Document, ByRef Cancel As Boolean) Handles DocumentViewer1.FB_SaveDocument
            RaiseEvent FB_SaveDocument(Document, Cancel)
        End Sub

        Private Sub DocumentViewer1_FB_SetRights(AppliedGroup As Group) Handles DocumentViewer1.FB_SetRights
            RaiseEvent FB_DocumentViewer_SetRights(AppliedGroup)
        End Sub

        Private Sub DocumentViewer1_FB_GetArchivePath(ByRef ArchivePath As String) Handles DocumentViewer1.FB_GetArchivePath
            RaiseEvent FB_GetArchivePath(ArchivePath)
        End Sub

        Private Sub DocumentViewer1_FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long) Handles DocumentViewer1.FB_RunPlugin
            RaiseEvent FB_RunPlugin(PluginID, PluginType, FileID, DocumentID, RoutedID)
        End Sub

        Private Sub DocumentViewer1_FB_DocumentClosing(Document As Document) Handles DocumentViewer1.FB_DocumentClosing
            RaiseEvent FB_DocumentClosing(Document)
        End Sub

        Private Sub DocumentViewer1_FB_LogEvent(Message As String, Tick As Integer) Handles DocumentViewer1.FB_LogEvent
            ' Only the message is logged; Tick is dropped.
            LogPoint(Message)
        End Sub

    End Class

End Namespace
