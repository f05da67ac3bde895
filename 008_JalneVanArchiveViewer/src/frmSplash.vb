Public NotInheritable Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information.  

        ' Format the version information using the text set into the Version control at design time as the
        '  formatting string.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)

        ' Copyright info
        Copyright.Text = My.Application.Info.Copyright
        LoadSplashImage()
    End Sub
    ''' <summary>
    ''' Uses the first file matching splash.* in the startup folder. Any failure, such as a file
    ''' that is not an image, leaves the designed background in place.
    ''' </summary>
    Private Sub LoadSplashImage()
        Try
            Dim StartupFolder As IO.DirectoryInfo = New IO.DirectoryInfo(Application.StartupPath)
            Dim FIs() As IO.FileInfo = StartupFolder.GetFiles("splash.*")
            If FIs.Length > 0 Then
                Me.MainLayoutPanel.BackgroundImage = Image.FromFile(Application.StartupPath & "\" & FIs(0).Name)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
