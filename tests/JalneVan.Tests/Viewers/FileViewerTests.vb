Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The file viewer (Viewers.FileViewer and its tree panel) inside the archive viewer's window, over a
''' small folder archive. Run under Mono with Xvfb and MONO_IOMAP=all.
''' </summary>
Public Class FileViewerTests

    Private Shared Function Tiff() As Byte()
        Using bmp As New Bitmap(200, 100), ms As New MemoryStream()
            Graphics.FromImage(bmp).Clear(Color.White)
            bmp.Save(ms, Imaging.ImageFormat.Tiff)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>A read-write folder archive with file A-100 and its pages 7 and 9, each with a
    ''' description.</summary>
    Private Shared Function NewArchive() As String
        ' A GUID in the folder name gives each call its own archive folder, so tests never share
        ' data; the trailing backslash matters because the paths below are built by plain
        ' concatenation, as in dir & "archive.fba".
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvfile" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        ' archive.fba is written before DataArchive is constructed over the folder, so the archive
        ' file is already in place when the connection opens.
        System.IO.File.WriteAllText(dir & "archive.fba", "Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        Dim w As New JalneVan.Data.DataArchive("", dir)
        w.OpenConnection()
        ' The projects are read before any save, and every object saved below refers to project ID
        ' 1.
        w.GetCollection_Projects(New JalneVan.ProjectCollection())
        w.SaveObjectItem_Field(New JalneVan.Field With {.Name = "Policy", .Number = 1, .ProjectID = 1})
        Dim fil As New JalneVan.File With {.ProjectID = 1}
        ' Field(1) holds the file's value for the field numbered 1 ("Policy"), which is the text
        ' its tree node shows, "A-100".
        fil.Field(1) = "A-100"
        ' The ID returned by the save ties both pages to this file.
        Dim fileID As Long = w.SaveObjectItem_File(fil)
        ' The pages get fixed DocumentIDs 7 and 9, the values the description test sorts by; each
        ' gets its own TIFF array from a separate Tiff() call.
        For Each id As Long In {7L, 9L}
            w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = id, .FileID = fileID, .Name = "Page " & id, .Description = "Desc " & id, .Extension = "TIF", .BinaryData = Tiff()})
        Next
        ' The connection is closed before returning, so the viewer opens the archive through its
        ' own login.
        w.CloseConnection()
        Return dir
    End Function

    ''' <summary>
    ''' Depth-first walk below the given node (the node itself is not tested) that collects every
    ''' node tagged with a Document at any depth; it returns an empty list when there is none.
    ''' </summary>
    Private Shared Function PageNodes(node As TreeNode) As List(Of TreeNode)
        Dim pages As New List(Of TreeNode)
        For Each n As TreeNode In node.Nodes
            If TypeOf n.Tag Is JalneVan.Document Then pages.Add(n)
            pages.AddRange(PageNodes(n))
        Next
        Return pages
    End Function

    ''' <summary>Renaming two checked pages (Properties) leaves each page's own description.</summary>
    <Fact>
    Public Sub RenamingPagesKeepsTheirDescriptions()
        Dim frm = ViewerTests.OpenViewer(NewArchive())
        Try
            Dim fv = frm.FullViewer.FileViewer
            Dim tree = CType(fv.DisplayContainer, TreeView)
            fv.MultiSelect = True
            ' Pages are gathered from under the top node, so both of A-100's pages, 7 and 9, end
            ' up checked.
            Dim pages = PageNodes(tree.Nodes(0))
            pages.ForEach(Sub(p) p.Checked = True)
            ' ChangePages blocks on a modal form, so a Timer on the UI thread polls every 200 ms
            ' for the frmMain that holds a txtName box; it stops before clicking AcceptButton so
            ' it answers only once.
            Dim ok As New Timer With {.Interval = 200}
            AddHandler ok.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms
                        If TypeOf f Is JalneVan.UI.Forms.frmMain AndAlso f.Controls.Find("txtName", True).Length > 0 Then
                            ok.Stop()
                            CType(f.AcceptButton, Button).PerformClick()
                            Exit For
                        End If
                    Next
                End Sub
            ok.Start()
            ' ChangePages is private and is invoked by reflection with (False, True); it returns
            ' only after the dialog above is accepted.
            fv.GetType().GetMethod("ChangePages", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fv, New Object() {False, True})
            ' Stopped again here in case the dialog never appeared and the timer is still running.
            ok.Stop()
            ' The Documents are read back from the node tags and ordered by DocumentID, so tree
            ' order doesn't matter; page 9 must still read "Desc 9" and not page 7's description.
            Dim descriptions = pages.Select(Function(p) CType(p.Tag, JalneVan.Document)).OrderBy(Function(d) d.DocumentID).Select(Function(d) d.Description)
            Assert.Equal({"Desc 7", "Desc 9"}, descriptions)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>With checkboxes off, a selected file's pages are returned through checkboxes that
    ''' are on only for the call; the viewer hears them go off again.</summary>
    <Fact>
    Public Sub SelectedDocumentsOfAFileLeaveMultiSelectOff()
        Dim frm = ViewerTests.OpenViewer(NewArchive())
        Try
            Dim fv = frm.FullViewer.FileViewer
            Dim tree = CType(fv.DisplayContainer, TreeView)
            ' Only the file node is selected; it is the first child of the top node, and the
            ' checkboxes stay off.
            tree.SelectedNode = tree.Nodes(0).Nodes(0)
            Dim docs As New JalneVan.DocumentCollection
            ' GetSelectedDocuments is reached through the panel that hosts the tree, via the
            ' iFileViewerPanel interface.
            CType(tree.Parent, JalneVan.Interfaces.Viewers.iFileViewerPanel).GetSelectedDocuments(docs)
            ' Two documents means the whole file came back, pages 7 and 9, even though only the
            ' file node was selected.
            Assert.Equal(2, docs.Count)
            ' After the call, both CheckBoxes and MultiSelect must be back off.
            Assert.False(tree.CheckBoxes)
            Assert.False(fv.MultiSelect)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
