Namespace Viewers
Partial Public Class FileViewer

    ''' <summary>
    ''' End of the Find File search (FileCollection.BeginFill): the files found join the tree,
    ''' on the viewer's thread.
    ''' </summary>
    Private Sub SearchFiles(ByVal Result As IAsyncResult)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New AsyncCallback(AddressOf SearchFiles), Result)
            Exit Sub
        End If
        LogPoint_Int("Find File - End")
        Dim Found As FileCollection = TryCast(Result.AsyncState, FileCollection)
        If Found Is Nothing OrElse Found.Count = 0 Then
            ShowStatus(My.Resources.File_Viewer_NoFilesFound)
            Exit Sub
        End If
        ' Files were found, so an earlier search's "no files" message goes.
        ShowStatus(String.Empty)
        ' With more than one file found the user picks the ones to open; Cancel opens none.
        If Found.Count > 1 Then
            Using Results As New frmSearchResults
                Results.Project = m_Project
                Results.Files = Found
                Results.Business = m_FBBusiness
                If Results.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            End Using
        End If
        For Each F As File In Found
            If m_Files.FindFile(F.FileID) Is Nothing Then m_Files.Add(F)
        Next
        m_File = Found(0)
        ' The panel is given the found file first, so ShowData selects it rather than its old one.
        m_FileViewerPanel.FileID = m_File.FileID
        m_FileViewerPanel.ShowData()
        m_FileViewerPanel.ShowFile(m_File)
    End Sub

    ''' <summary>
    ''' File through which a browser page hands back a file to re-index (written by
    ''' Integration.JalneVan.ReindexInBrowser, read on tmrReindex).
    ''' </summary>
    Private Function GetReIndexFileName() As String
        Dim TempFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        If Not TempFolder.EndsWith("\") Then TempFolder += "\"
        Return TempFolder & "fbztemp.cmd"
    End Function

    ''' <summary>
    ''' Runs one of the repository's reports by name with the parameters given as
    ''' "&amp;Name=Value" pairs and shows its rows.
    ''' </summary>
    Private Sub RunReport(ByVal ReportName As String, ByVal Parameters As String)
        Dim Reports As New ReportCollection
        m_FBBusiness.WireCollection(Reports)
        Reports.Fill()
        Dim Rpt As Report = Nothing
        For Each R As Report In Reports
            If String.Equals(R.Name, ReportName, StringComparison.OrdinalIgnoreCase) Then Rpt = R
        Next
        If Rpt Is Nothing Then
            MessageBox.Show(String.Format(My.Resources.File_Viewer_ReportNotFound, ReportName), My.Resources.File_Viewer_String121, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        For Each Pair As String In Parameters.Split("&"c)
            Dim i As Integer = Pair.IndexOf("="c)
            If i <= 0 Then Continue For
            For Each Parm As ReportParm In Rpt.ReportParms
                If String.Equals(Parm.Name, Pair.Substring(0, i), StringComparison.OrdinalIgnoreCase) Then Parm.Value = Pair.Substring(i + 1)
            Next
        Next
        Me.UseWaitCursor = True
        Try
            Rpt.Run()
        Finally
            Me.UseWaitCursor = False
        End Try
        If Rpt.DataSet Is Nothing OrElse Rpt.DataSet.Tables.Count = 0 Then Exit Sub
        Dim Frm As New Form
        Frm.Text = ReportName
        Frm.Size = New Size(800, 500)
        Frm.StartPosition = FormStartPosition.CenterParent
        Dim Grid As New DataGridView
        Grid.Dock = DockStyle.Fill
        Grid.ReadOnly = True
        Grid.DataSource = Rpt.DataSet.Tables(0)
        Frm.Controls.Add(Grid)
        Frm.Show(Me)
    End Sub

End Class
End Namespace
