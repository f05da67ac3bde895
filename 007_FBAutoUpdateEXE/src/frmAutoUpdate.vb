' Runs a saved update command list from the application folder and then closes. On load the
' previous log is deleted. When the form is shown, the command file is read, deleted, and its
' commands are run in order, each retried every 512 ms until its CommandTimeout. A failure that is
' not marked IgnoreErrors is logged, shown in a message box and ends the process at once.
' ShowStatus writes each step to both the log file and the status label.
Imports System.IO

Public Class frmAutoUpdate
    Private m_LogFile As String = ""

    Private Sub frmAutoUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Deleting the old log means every run's log holds only that run's steps, since ShowStatus
        ' only appends.
        m_LogFile = Path.Combine(Application.StartupPath, "FBAutoUpdate.log")
        If File.Exists(m_LogFile) Then
            Try
                File.Delete(m_LogFile)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub frmAutoUpdate_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim CommandFile As String = Path.Combine(Application.StartupPath, "FBAutoUpdate.exc")

        ShowStatus(CommandFile)

        ' End stops the process right away with no message, so starting the program without a
        ' command file does nothing visible.
        If Not File.Exists(CommandFile) Then
            'If command file is missing then end app
            End
        End If

        ShowStatus("Loading command list")

        Dim Commands As New AutoUpdateCommandCollection

        Try
            'Load the command file
            Commands = Functions.Deserialize(File.ReadAllBytes(CommandFile), Commands.GetType)
        Catch ex As Exception
            ShowStatus("Error loading command list - " & ex.Message)
            End
        End Try

        ' Removing the file after a successful load means a later launch finds no file and ends
        ' immediately instead of running the same commands again.
        Try
            File.Delete(CommandFile)
        Catch ex As exception
            'Why not?!
        End Try

        ShowStatus("Processing command list")

        ' Commands run strictly in list order, so a delete placed before a copy can clear the
        ' destination first.
        For Each i as AutoUpdateCommand in Commands
            Dim CommandStart As DateTime = Date.Now
            Dim ErrMsg As String = ""
            If TryCast(i, AutoUpdateFileDelete) IsNot Nothing Then
                'Delete
                Dim File_Delete As AutoUpdateFileDelete = CType(i, AutoUpdateFileDelete)
                ShowStatus("Deleting " & file_delete.SourceFile)
                ' The loop body always runs at least once, so a CommandTimeout of 0 still gets a
                ' single attempt. After each failure it sleeps 512 ms and tries again while fewer
                ' than CommandTimeout whole seconds have passed since CommandStart. ErrMsg keeps
                ' only the last failure's message and is cleared on success.
                Do
                    'Attempt to delete, wait and try again is needed
                    Try
                        File.Delete(File_Delete.SourceFile)
                        ErrMsg = ""
                        Exit Do
                    Catch ex As Exception
                        ErrMsg = ex.Message
                    End Try
                    System.Threading.Thread.Sleep(512)
                Loop While DateDiff(DateInterval.Second, CommandStart, Date.Now) < File_Delete.CommandTimeout
                If Not String.IsNullOrEmpty(ErrMsg) Then
                    If File_Delete.IgnoreErrors = False Then
                        ShowStatus("Could not delete file - " & ErrMsg)
                        MessageBox.Show("Could not delete file - " & ErrMsg, "Auto-Update Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End
                    End If
                End If
            ElseIf TryCast(i, AutoUpdateFileCopy) IsNot Nothing Then
                'Copy
                Dim File_Copy As AutoUpdateFileCopy = CType(i, AutoUpdateFileCopy)
                ShowStatus("Copy " & file_copy.SourceFile & " to " & file_copy.DestinationFile)
                Do
                    'Attempt to copy, wait and try again is needed
                    Try
                        ' No overwrite argument is passed, so an existing destination file makes
                        ' every attempt fail until the timeout.
                        File.Copy(File_Copy.SourceFile, File_Copy.DestinationFile)
                        ErrMsg = ""
                        Exit Do
                    Catch ex As Exception
                        ErrMsg = ex.Message
                    End Try
                    System.Threading.Thread.Sleep(512)
                Loop While DateDiff(DateInterval.Second, CommandStart, Date.Now) < File_Copy.CommandTimeout
                If Not String.IsNullOrEmpty(ErrMsg) Then
                    If File_Copy.IgnoreErrors = False Then
                        ShowStatus("Could not copy file - " & ErrMsg)
                        MessageBox.Show("Could not copy file - " & ErrMsg, "Auto-Update Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End
                    End If
                End If
            ElseIf TryCast(i, AutoUpdateAppStart) IsNot Nothing Then
                'Start app
                Dim App_Start As AutoUpdateAppStart = CType(i, AutoUpdateAppStart)
                ShowStatus("Starting " & App_Start.AppToStart & " with " & App_Start.AppCommandLine)
                Do
                    Try
                        Process.Start(App_Start.AppToStart, App_Start.AppCommandLine)
                        ErrMsg = ""
                        Exit Do
                    Catch ex As Exception
                        ErrMsg = ex.Message
                    End Try
                    System.Threading.Thread.Sleep(512)
                Loop While DateDiff(DateInterval.Second, CommandStart, Date.Now) < App_Start.CommandTimeout
                If Not String.IsNullOrEmpty(ErrMsg) Then
                    If App_Start.IgnoreErrors = False Then
                        ShowStatus("Could not start application - " & ErrMsg)
                        MessageBox.Show("Could not start application - " & ErrMsg, "Auto-Update Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End
                    End If
                End If
            End If
        Next

        ' Reached only when every command either succeeded or failed with IgnoreErrors set.
        Application.Exit()
    End Sub

    Private Sub ShowStatus(ByVal InText As String)
        Try
            File.AppendAllText(m_LogFile, InText & vbCrLf)
        Catch ex As Exception

        End Try

        lblStatus.Text = InText
        ' The commands run on the UI thread inside the Shown handler, so DoEvents is needed for
        ' the label to repaint between steps.
        Application.DoEvents()
    End Sub
End Class
