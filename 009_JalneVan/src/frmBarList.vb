' Renders each string in StringCollection through Creator_39 into a numbered GIF in a temp folder.
' It then writes an HTML page that shows each string above its image, and displays that page in
' web_barList for printing. Load builds everything once, so callers must fill StringCollection
' before calling ShowData. The folder is wiped before building and again when the form closes.
Imports JalneVan.Barcode

Public Class frmBarList

    Private m_tempPath As String
    Private m_inc As Integer
    Public Property StringCollection As New Collection

    Public Sub ShowData()
        ShowDialog()
    End Sub

    Private Sub frmBarList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_tempPath = System.IO.Path.GetTempPath() & "JalneVanBarList_Temp"
        ' Removing any leftover folder first means the Exists check below normally fails, so the
        ' build runs. If the delete fails, the folder survives and the else branch shows a message
        ' instead.
        clearTemps(m_tempPath)
        If System.IO.Directory.Exists(m_tempPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(m_tempPath)

                Dim barCreator As New Creator_39
                Dim bitMap As System.Drawing.Bitmap
                ' Both loops start numbering at 1 and walk the same collection in order, so the
                ' third string's image is GIF3.GIF and the page's third img tag points to it. The
                ' two counters must stay in step.
                m_inc = 1
                barCreator.BarHeight = 25

                For Each value As String In StringCollection
                    bitMap = barCreator.GetBarcode(value)
                    bitMap.Save(m_tempPath & "\JalneVanBarList_GIF" & m_inc.ToString & ".GIF", Drawing.Imaging.ImageFormat.Gif)
                    bitMap.Dispose()
                    m_inc += 1
                Next

                Dim inc As Integer = 1
                Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(m_tempPath & "\JalneVanBarList_HTML.html")
                sw.WriteLine("<html>")
                sw.WriteLine("<head></head>")
                sw.WriteLine("<body>")
                For Each value As String In StringCollection
                    sw.WriteLine("<center>" & value & "</center>")
                    sw.WriteLine("<center><img src=" & Chr(34) & m_tempPath & "\JalneVanBarList_GIF" & inc.ToString & ".GIF" & Chr(34) & " /></center>")
                    inc += 1
                Next
                sw.WriteLine("</body>")
                sw.WriteLine("</html>")
                sw.Close()
                web_barList.Navigate(m_tempPath & "\JalneVanBarList_HTML.html")
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        Else
            MessageBox.Show(My.Resources.Forms_Bar_List_String1)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the files, then recurses into subfolders, then deletes the folder itself. Errors are
    ''' swallowed, so anything left behind makes the final delete fail quietly and keeps the folder.
    ''' </summary>
    Private Sub clearTemps(dirpath As String)
        If System.IO.Directory.Exists(dirpath) = True Then
            Dim di As New System.IO.DirectoryInfo(dirpath)
            For Each fi As System.IO.FileInfo In di.GetFiles
                Try
                    System.IO.File.Delete(fi.FullName)
                Catch ex As Exception

                End Try
            Next
            For Each dinfo As System.IO.DirectoryInfo In di.GetDirectories
                clearTemps(dinfo.FullName)
            Next
            Try
                System.IO.Directory.Delete(dirpath)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub frmBarList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If System.IO.Directory.Exists(m_tempPath) Then
            ' Leaves the generated page before its files are deleted.
            web_barList.Navigate("about:blank")
            clearTemps(m_tempPath)
        End If
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            ' Prints whatever document the browser currently shows, which is normally the
            ' generated list.
            web_barList.ShowPrintDialog()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
