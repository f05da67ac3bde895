Imports JalneVan.Interfaces.Viewers

Namespace Viewers

    ''' <summary>
    ''' Batch scan station (hosted by frmScanViewer): scans pages into a batch shown as a list,
    ''' then saves the batch as documents of FileID (or a new file of the project) under
    ''' Separator and Divider, or cancels it.
    ''' </summary>
    Public Class Scanning
        Inherits BaseViewer
        Implements iScanViewer

        Public Event FB_BatchSaving(Documents As DocumentCollection, ByRef Cancel As Boolean) Implements iScanViewer.FB_BatchSaving
        Public Event FB_BatchSaved(Documents As DocumentCollection) Implements iScanViewer.FB_BatchSaved
        Public Event FB_BatchComplete() Implements iScanViewer.FB_BatchComplete
        Public Event FB_BatchCancelled() Implements iScanViewer.FB_BatchCancelled
        Public Event FB_Options() Implements iScanViewer.FB_Options
        Public Event FB_PageScanned_BMP(Document As Document, bmp As System.Drawing.Bitmap, ByRef Cancel As Boolean) Implements iScanViewer.FB_PageScanned_BMP
        Public Event FB_PageScanned(Document As Document, ByRef Cancel As Boolean) Implements iScanViewer.FB_PageScanned

        ''' <summary>
        ''' Zero means Save Batch creates a new file in the current project.
        ''' </summary>
        Public Property FileID As Long
        ''' <summary>
        ''' Separator and Divider are copied onto each page when it is scanned, so changing them
        ''' affects only pages scanned afterwards.
        ''' </summary>
        Public Property Separator As String
        Public Property Divider As String
        ''' <summary>
        ''' Scan without saving: the batch stays with the host (FB_BatchSaving/Saved).
        ''' </summary>
        Public Property Disconnected As Boolean

        Private ToolStrip1 As New ToolStrip
        Private WithEvents btnScan As New ToolStripButton("Scan")
        Private WithEvents btnSave As New ToolStripButton("Save Batch")
        Private WithEvents btnCancel As New ToolStripButton("Cancel Batch")
        Private WithEvents btnOptions As New ToolStripButton("Options")
        Private lstPages As New ListView
        Private WithEvents m_Scanner As JalneVan.Scanning.TWAIN
        ''' <summary>
        ''' Pages scanned but not yet filed. Save and cancel replace the collection instead of
        ''' clearing it, so the one passed to FB_BatchSaved stays intact for the host.
        ''' </summary>
        Private m_Batch As New DocumentCollection

        Public Sub New()
            ToolStrip1.Items.AddRange(New ToolStripItem() {btnScan, btnSave, btnCancel, btnOptions})
            lstPages.Dock = DockStyle.Fill
            lstPages.View = View.Details
            lstPages.Columns.Add("Page", 80)
            lstPages.Columns.Add("Size", 120)
            Me.Controls.Add(lstPages)
            Me.Controls.Add(ToolStrip1)
        End Sub

        Public Property ShowOptionsButton As Boolean
            Get
                Return btnOptions.Visible
            End Get
            Set(value As Boolean)
                btnOptions.Visible = value
            End Set
        End Property

        Public ReadOnly Property Batch As DocumentCollection
            Get
                Return m_Batch
            End Get
        End Property

        Public Overrides Function ShowData() As Boolean Implements iScanViewer.ShowData
            ' In Disconnected mode no connection or project is set up, and saving only hands the
            ' batch on.
            If Not Disconnected Then
                If Not SetupConnection() Then Return False
                SetupProject()
            End If
            ' The scanner is created once and set up with this control's window handle. Later
            ' calls to ShowData reuse it.
            If m_Scanner Is Nothing Then
                m_Scanner = New JalneVan.Scanning.TWAIN
                m_Scanner.Init(Me.Handle)
            End If
            UpdateButtons()
            Return True
        End Function

        Private Sub UpdateButtons()
            ' Save and cancel are enabled only while the batch holds at least one page.
            btnSave.Enabled = m_Batch.Count > 0
            btnCancel.Enabled = m_Batch.Count > 0
        End Sub

        Private Sub btnScan_Click(sender As Object, e As System.EventArgs) Handles btnScan.Click
            ' Scanning before ShowData sets things up here first; the result of ShowData is not
            ' checked.
            If m_Scanner Is Nothing Then ShowData()
            m_Scanner.ScanPages(True)
        End Sub

        ''' <summary>
        ''' Each scanned page becomes a TIFF document of the batch unless a handler takes it.
        ''' </summary>
        Private Sub m_Scanner_PageScanned(ByVal ScannedPage As Bitmap) Handles m_Scanner.PageScanned
            ' Each page passes two cancellable events: the first gets the raw bitmap before the
            ' document holds it, the second comes after SetBITMAP. A cancel at either step drops
            ' the page and adds no list row.
            Dim Doc As New Document
            Doc.Separator = Separator
            Doc.Divider = Divider
            Doc.Extension = "TIF"
            Dim Cancel As Boolean = False
            RaiseEvent FB_PageScanned_BMP(Doc, ScannedPage, Cancel)
            If Cancel Then Exit Sub
            Doc.SetBITMAP(ScannedPage)
            RaiseEvent FB_PageScanned(Doc, Cancel)
            If Cancel Then Exit Sub
            m_Batch.Add(Doc, False)
            ' The row number is the batch count after adding, so rows read 1..n. The size is width
            ' by height in pixels, for example "2480 x 3508".
            lstPages.Items.Add(New ListViewItem(New String() {m_Batch.Count.ToString, ScannedPage.Width.ToString & " x " & ScannedPage.Height.ToString}))
            UpdateButtons()
        End Sub

        Private Sub m_Scanner_BatchComplete() Handles m_Scanner.BatchComplete
            RaiseEvent FB_BatchComplete()
        End Sub

        Private Sub m_Scanner_ScanError(ByVal ErrorString As String) Handles m_Scanner.ScanError
            MessageBox.Show(ErrorString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>
        ''' Files the batch: into FileID, or into a new file of the project when there is none.
        ''' </summary>
        Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
            Dim Cancel As Boolean = False
            RaiseEvent FB_BatchSaving(m_Batch, Cancel)
            ' A cancel from a handler keeps the batch and its list unchanged.
            If Cancel Then Exit Sub
            If Not Disconnected Then
                Dim TargetFile As File
                If FileID <> 0 Then
                    TargetFile = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, FileID), File)
                Else
                    ' The new file is saved before any page, so each page gets a real FileID. This
                    ' path depends on m_Project having been set by ShowData.
                    TargetFile = New File
                    m_FBBusiness.WireObject(TargetFile)
                    TargetFile.ProjectID = m_Project.ID
                    TargetFile.Save()
                End If
                ' SortOrder runs 1..n in batch order, which is the order ReportViewer sorts pages
                ' by.
                Dim Order As Integer = 0
                For Each Doc As Document In m_Batch
                    Order += 1
                    Doc.FileID = TargetFile.FileID
                    Doc.SortOrder = Order
                    TargetFile.Documents.Add(Doc)
                    Doc.Save()
                Next
            End If
            ' The batch is handed on whether or not it was written, so a Disconnected host gets
            ' the unsaved pages here.
            Dim Saved As DocumentCollection = m_Batch
            m_Batch = New DocumentCollection
            lstPages.Items.Clear()
            UpdateButtons()
            RaiseEvent FB_BatchSaved(Saved)
        End Sub

        Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
            ' Cancelling discards the batch without asking, and the host is told only afterwards.
            m_Batch = New DocumentCollection
            lstPages.Items.Clear()
            UpdateButtons()
            RaiseEvent FB_BatchCancelled()
        End Sub

        Private Sub btnOptions_Click(sender As Object, e As System.EventArgs) Handles btnOptions.Click
            RaiseEvent FB_Options()
        End Sub

    End Class

End Namespace
