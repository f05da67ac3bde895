' Starts the archive viewer from the form's Load handler and never shows this form itself. A
' splash screen is shown first, and the archive folder is taken from the first command-line
' argument or the startup folder. The folder browser is shown again until the chosen folder holds
' user.fba or archive.fba. The code then opens the data, logs in, loads the first project's fields
' and a first page of files, and passes them to a viewer form. While the viewer works, its status
' and log events are relayed to the splash label through the shared frmS.
Imports JalneVan.WinForm.Viewers
Imports JalneVan.Data.Enums
Imports JalneVan.Business

Public Class frmMain
    ''' <summary>
    ''' Load creates this splash before any status text is written, and every handler below writes
    ''' to its label, so they depend on Load having assigned it.
    ''' </summary>
    Private frmS As frmSplash
    Private m_CustomAssemblies As New ArrayList


#Region "Plugin Structs"
    Private Structure SettingsPluginStruct
        Public DLLPath As String
        Public ClassName As String
    End Structure

    Private Structure DocViewPluginStruct
        Public DLLPath As String
        Public ClassName As String
        Public FileTypes As ArrayList
    End Structure
#End Region

    Private m_DocViewPluginStructs As New ArrayList
    Private m_SetttingsPluginStructs As New ArrayList

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        frmS = New frmSplash
        frmS.Cursor = Cursors.WaitCursor
        frmS.Show()
        ' Lets the splash paint before the blocking work that follows.
        Application.DoEvents()

        Dim ArchivePath As String = Application.StartupPath

        If My.Application.CommandLineArgs.Count >= 1 Then
            If System.IO.Directory.Exists(My.Application.CommandLineArgs(0)) Then
                ArchivePath = My.Application.CommandLineArgs(0)
            End If
        End If

        If Not ArchivePath.EndsWith("\") Then
            ArchivePath &= "\"
        End If

        ' Either marker file ends the loop. Cancel ends the process at once with End, which skips
        ' the splash cleanup at the bottom of Load.
        While Not (IO.File.Exists(ArchivePath & "user.fba") Or IO.File.Exists(ArchivePath & "archive.fba"))
            Dim BrowseDialog As New FolderBrowserDialog

            BrowseDialog.Description = "Select Location or Existing Archive"
            BrowseDialog.RootFolder = Environment.SpecialFolder.MyComputer
            If System.IO.Directory.Exists(ArchivePath) Then
                BrowseDialog.SelectedPath = ArchivePath
            End If
            BrowseDialog.ShowNewFolderButton = False

            If (BrowseDialog.ShowDialog() = DialogResult.Cancel) Then
                End
            Else
                ArchivePath = BrowseDialog.SelectedPath
            End If

            If Not ArchivePath.EndsWith("\") Then
                ArchivePath &= "\"
            End If

        End While

        Application.DoEvents()

        Dim FBData = FBFunctions.AutoData("", ArchivePath)

        Dim FBBusiness As New JalneVan.Business.Standard(FBData)
        Dim SortFieldName As String = String.Empty

        FB_StatusChanged("Opening Archive")
        FBData.OpenConnection()
        FBBusiness.Login("", "")
        FBBusiness.Projects = FBBusiness.LoggedInUser.Projects
        Dim CountDisplay As Integer = 200
        If FBBusiness.Projects.Count > 0 Then
            FB_StatusChanged("Loading Fields")
            FBBusiness.Projects(0).Fields.Fill()

            ' Only the first field flagged as a sort field is used, so a Number of 3 gives
            ' "Field3". With no flagged field, the filter's sort is left as it was.
            For Each FClass As Field In FBBusiness.Projects(0).Fields
                If FClass.SortField Then
                    SortFieldName = "Field" & FClass.Number.ToString
                    Exit For
                End If
            Next

            FB_StatusChanged("Loading Files")
            ' The first Fill is limited to records 1 to 200, and TotalCount then shows whether
            ' more records exist.
            FBBusiness.Projects(0).Files.Filter.RangeBegin = 1
            FBBusiness.Projects(0).Files.Filter.RangeLength = CountDisplay
            If SortFieldName <> String.Empty Then
                FBBusiness.Projects(0).Files.Filter.Sort = SortFieldName
            End If
            FBBusiness.Projects(0).Files.Fill()

            ' The splash is hidden so it cannot cover the question. Yes reports a new status and
            ' calls Fill a second time, while No keeps the first page.
            If FBBusiness.Projects(0).Files.TotalCount > CountDisplay Then
                frmS.Hide()
                If MessageBox.Show("There are " & FBBusiness.Projects(0).Files.TotalCount.ToString & " Files on this Archive.  Loading them all may take a lot of time." & vbCrLf & vbCrLf & "Do you want to load them all at this time?  You can always use the Find Files option on the toolbar for finding any Files you want.", "Archive - Large File Count", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    frmS.Show()
                    FB_StatusChanged("Loading All Files")
                    FBBusiness.Projects(0).Files.Fill()
                Else
                    frmS.Show()
                End If
            End If

            Dim ViewerForm As New JalneVan.Viewers.Forms.frmMainViewer
            ' If reading the caption setting fails, the viewer keeps its own caption.
            Try
                ViewerForm.Text = My.Settings.ProgramCaption
            Catch ex As Exception
            End Try

            With ViewerForm.FullViewer
                .FBBusiness = FBBusiness
                .Project = FBBusiness.Projects(0)
                .Fields = FBBusiness.Projects(0).Fields
                .Files = FBBusiness.Projects(0).Files
                .ShowFileViewer = True
                FB_StatusChanged("Loading Viewer")
                ' These handlers are attached only around the ShowData call and detached right
                ' after it, so viewer events reach the splash only while that call runs.
                AddHandler .FB_LogEvent, AddressOf FB_LogEvent
                AddHandler .FB_StatusChanged, AddressOf FB_StatusChanged
                AddHandler .FB_ShowFilesComplete, AddressOf FB_ShowFilesComplete
                ViewerForm.ShowData(True)
                RemoveHandler .FB_ShowFilesComplete, AddressOf FB_ShowFilesComplete
                RemoveHandler .FB_StatusChanged, AddressOf FB_StatusChanged
                RemoveHandler .FB_LogEvent, AddressOf FB_LogEvent
            End With
        Else
            MessageBox.Show("This is not a valid archive", "Archive Not Valid", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Try
            frmS.Close()
            frmS.Dispose()
        Catch ex As Exception

        End Try
        ' Reached after the viewer call returns or after the invalid-archive message, and it ends
        ' the application from inside Load.
        Application.Exit()
    End Sub
    ''' <summary>
    ''' When the viewer reports that its files are shown, the splash is hidden.
    ''' </summary>
    Private Sub FB_ShowFilesComplete(FileViewer As JalneVan.Interfaces.Viewers.iFileViewer)
        frmS.Hide()
    End Sub
    Private Sub FB_LogEvent(InText As String, Tick As Integer)
        ' Tab-separated log text shows only the part after the last tab, so "a" & vbTab &
        ' "Loading" displays "Loading". Tick is not used.
        If InText.Contains(vbTab) Then
            frmS.lblStatus.Text = InText.Substring(InText.LastIndexOf(vbTab) + 1)
        Else
            frmS.lblStatus.Text = InText
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub FB_StatusChanged(InText As String)
        frmS.lblStatus.Text = InText
        ' Pumps messages so the label repaints during long synchronous loads.
        System.Windows.Forms.Application.DoEvents()
    End Sub


End Class
