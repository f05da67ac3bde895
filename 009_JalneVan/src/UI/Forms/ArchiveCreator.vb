' A user control that estimates how large an archive will be, lets the user pick a destination
' folder, checks that drive's free space and then writes the archive there. Becoming visible runs
' Calculate, which fills the folder, document and size counts, and cmdCreate_Click later reuses
' the size estimate for its free-space check. While Create runs, the archive's CreateStatus and
' CreateProgress events are passed on through this control's own Status and Progress events. Once
' Create returns or throws, the handlers are detached and NewArchive, if set, supplies the next
' archive.
Imports System.IO

Namespace UI.Forms
Public Class ArchiveCreator
    Inherits BaseControl

#Region "Variables and Properties"


    ''' <summary>
    ''' Calculate and cmdCreate_Click both call into this without a null check, so it needs to be
    ''' assigned before the control is shown.
    ''' </summary>
    Private m_Archive As JalneVan.Archive = Nothing

    ''' <summary>
    ''' Calculate passes these three to EstimateUsage and then displays them; m_TotalSizeInKB is
    ''' also the estimate cmdCreate_Click compares with the drive's free space.
    ''' </summary>
    Private m_NumFolders As Long = 0
    Private m_NumDocuments As Long = 0
    Private m_TotalSizeInKB As Long = 0

    Public Property Archive() As JalneVan.Archive
        Get
            Return m_Archive
        End Get
        Set(ByVal Value As JalneVan.Archive)
            m_Archive = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, makes the next archive after each Create, done or failed: a Create spends its
    ''' archive (ArchiveCreation disposes each document once written), so a second Create needs a new one.
    ''' </summary>
    Public Property NewArchive As Func(Of JalneVan.Archive)

#End Region

#Region "Public Events"

    ''' <summary>
    ''' The host subscribes to these two events to show status text and a progress bar.
    ''' </summary>
    Public Event Status(ByVal InStatus As String)
    Public Event Progress(ByVal InPercent As Integer)

#End Region

#Region "Private Methods"

    Private Sub ShowStatus(ByVal InStatus As String)

        RaiseEvent Status(InStatus)

    End Sub

    Private Sub ShowProgress(ByVal InPercent As Integer)

        RaiseEvent Progress(InPercent)

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The inputs stay disabled while estimating, so Create cannot start before the counts and size
    ''' estimate are filled in.
    ''' </summary>
    Public Sub Calculate()

        txtLocation.Enabled = False
        cmdBrowse.Enabled = False
        cmdCreate.Enabled = False

        'Show calculating processing...
        ShowStatus(My.Resources.Archive_Creator_String5)

        'Estimate size
        m_Archive.EstimateUsage(m_NumFolders, m_NumDocuments, m_TotalSizeInKB)
        txtFolders.Text = m_NumFolders.ToString
        txtDocuments.Text = m_NumDocuments.ToString
        ' Size is shown in MB with CInt rounding, which rounds halves to even: 1500 KB gives 1.46,
        ' shown as 1; 1536 KB gives 1.5, shown as 2; 512 KB gives 0.5, which rounds to 0 and is
        ' shown as "< 1".
        If CInt(m_TotalSizeInKB / 1024) > 0 Then
            txtSize.Text = CInt(m_TotalSizeInKB / 1024).ToString + " " + My.Resources.Archive_Creator_String1
        Else
            txtSize.Text = "< 1 " + My.Resources.Archive_Creator_String1
        End If

        'Reset status text
        ShowStatus(String.Empty)

        txtLocation.Enabled = True
        cmdBrowse.Enabled = True
        cmdCreate.Enabled = True

    End Sub

#End Region

#Region "Routine Events"

    ''' <summary>
    ''' Every early exit below re-enables the location box and both buttons, which are disabled
    ''' while this runs.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click

        Dim strPath As String
        Dim strIOPath As String

        txtLocation.Enabled = False
        cmdBrowse.Enabled = False
        cmdCreate.Enabled = False

        'Check that we should overwrite or create any files
        strPath = txtLocation.Text.Trim()

        If strPath <> String.Empty Then
            ' The trailing backslash lets strPath + "ArchiveViewer.exe" below form a path inside
            ' the folder.
            If Not strPath.EndsWith("\") Then strPath += "\"
        End If

        If strPath = String.Empty Then
            txtLocation.Enabled = True
            cmdBrowse.Enabled = True
            cmdCreate.Enabled = True
            FBFunctions.HandleError(My.Resources.Archive_Creator_String2)
            Exit Sub
        End If

        'Show creation starting
        ShowStatus(My.Resources.Archive_Creator_String6)

        'Get free disk
        Try
            ' GetPathRoot turns "C:\Out\" into "C:\". If no DriveInfo can be built from the root,
            ' the catch asks whether to go on without the space check.
            strIOPath = Path.GetPathRoot(strPath)
            Dim ioDisk As New IO.DriveInfo(strIOPath)
            ShowStatus(My.Resources.Archive_Creator_String8 + "=" + CInt(ioDisk.TotalFreeSpace / 1024 / 1024).ToString + My.Resources.Archive_Creator_String7 + "=" + CInt(m_TotalSizeInKB / 1024).ToString + My.Resources.Archive_Creator_String1)
            'If we Not enough space
            If ioDisk.TotalFreeSpace <= (m_TotalSizeInKB * 1024) Then
                If MessageBox.Show(My.Resources.Archive_Creator_String3, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    txtLocation.Enabled = True
                    cmdBrowse.Enabled = True
                    cmdCreate.Enabled = True
                    Exit Sub
                End If
            End If

        Catch exPath As Exception
            ' Answering Yes skips the space check and goes on to the folder step.
            If MessageBox.Show(My.Resources.Archive_Creator_String4, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                txtLocation.Enabled = True
                cmdBrowse.Enabled = True
                cmdCreate.Enabled = True
                Exit Sub
            End If

        End Try

        ' The user chooses whether a missing folder is created; declining returns without changes.
        If Not Directory.Exists(strPath) Then
            'Should We create the path
            If MessageBox.Show(My.Resources.Archive_Creator_String9, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Me.Cursor = Cursors.Default
                txtLocation.Enabled = True
                cmdBrowse.Enabled = True
                cmdCreate.Enabled = True
                Exit Sub
            End If

            'Create dir
            Try
                Directory.CreateDirectory(strPath)

            Catch exPath As Exception
                ' After a failed CreateDirectory the method returns whatever the answer is.
                MessageBox.Show(String.Format(My.Resources.Archive_Creator_String10, exPath.Message), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                Me.Cursor = Cursors.Default
                txtLocation.Enabled = True
                cmdBrowse.Enabled = True
                cmdCreate.Enabled = True
                Exit Sub
            End Try

        End If

        'Export it
        If Directory.Exists(strPath) Then
            ' The handlers are attached for each Create and removed on both the failure and
            ' success paths, so repeated clicks do not stack duplicates on the same archive.
            AddHandler m_Archive.CreateProgress, AddressOf CreateProgress_Int
            AddHandler m_Archive.CreateStatus, AddressOf CreateStatus_Int

            Try
                m_Archive.Create(strPath)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.Archive_Creator_String11, ex.Message), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmdCreate.Enabled = True
                txtLocation.Enabled = True
                cmdBrowse.Enabled = True
                cmdCreate.Enabled = True

                RemoveHandler m_Archive.CreateStatus, AddressOf CreateStatus_Int
                RemoveHandler m_Archive.CreateProgress, AddressOf CreateProgress_Int
                ' The handlers are removed before the swap because they belong to the archive that
                ' was just used.
                If NewArchive IsNot Nothing Then m_Archive = NewArchive.Invoke()
                Exit Sub
            End Try

            RemoveHandler m_Archive.CreateStatus, AddressOf CreateStatus_Int
            RemoveHandler m_Archive.CreateProgress, AddressOf CreateProgress_Int
            If NewArchive IsNot Nothing Then m_Archive = NewArchive.Invoke()
        End If

        'Reset status/progress bars
        ShowProgress(0)

        ' The buttons are re-enabled only after progress is reset to 0.
        txtLocation.Enabled = True
        cmdBrowse.Enabled = True
        cmdCreate.Enabled = True

        Me.Cursor = Cursors.Default
        ' If the user agrees, the viewer copied into the folder is opened when present; otherwise
        ' the folder itself is opened.
        If (MessageBox.Show(My.Resources.Archive_Creator_String12, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
            If System.IO.File.Exists(strPath + "ArchiveViewer.exe") Then
                Process.Start(strPath + "ArchiveViewer.exe")
            Else
                Process.Start(strPath)
            End If

        End If


    End Sub

    'Creation status for communication with the main app. Passes the text through :)
    Private Sub CreateStatus_Int(ByVal InText As String)
        ShowStatus(InText)

    End Sub

    'Creation progress. Sends % to the main app so can show on the progressbar :)
    Private Sub CreateProgress_Int(ByVal Percent As Integer)
        ShowProgress(Percent)

    End Sub


    ''' <summary>
    ''' The dialog starts at the current location text only when that folder already exists.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        Dim BrowseFolder As New FolderBrowserDialog
        BrowseFolder.Description = My.Resources.Archive_Creator_String13
        BrowseFolder.RootFolder = Environment.SpecialFolder.MyComputer

        If txtLocation.Text <> String.Empty AndAlso Directory.Exists(txtLocation.Text) Then
            BrowseFolder.SelectedPath = txtLocation.Text
        End If

        BrowseFolder.ShowNewFolderButton = True

        If BrowseFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = BrowseFolder.SelectedPath
        End If

        'Release the resource
        BrowseFolder.Dispose()

    End Sub

#End Region
    ''' <summary>
    ''' The caret goes to the end of the folder count, so no text is highlighted when the control
    ''' loads.
    ''' </summary>
    Private Sub ArchiveCreator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Set focus
        Me.ActiveControl = txtFolders
        txtFolders.Select(txtFolders.TextLength, txtFolders.TextLength)

    End Sub

    ''' <summary>
    ''' The estimate is recalculated each time the control is shown, so it matches whatever archive
    ''' m_Archive holds at that moment, including one supplied by NewArchive.
    ''' </summary>
    Private Sub ArchiveCreator_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        If Me.Visible = True Then
            Me.Calculate()
        End If

    End Sub

End Class
End Namespace
