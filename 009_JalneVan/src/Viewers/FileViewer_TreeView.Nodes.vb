Imports JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Friend Class FileViewer_TreeView

#Region " Node building "

    ' Node names under a file node: separators "S|NAME", dividers "D|SEP|NAME", master sheets
    ' "M|NAME|MSHEET", subdividers "SD" & ID and documents "P" & DocumentID (SelectFirstDocument
    ' looks for the "P" and "|MSHEET" names).

    ''' <summary>
    ''' The file current in the tree (set as nodes are chosen).
    ''' </summary>
    Public ReadOnly Property File As File Implements Interfaces.Viewers.iFileViewerPanel.File
        Get
            Return m_File
        End Get
    End Property

    ''' <summary>
    ''' Every message is prefixed with "TreeView" and a tab before FB_LogPoint is raised, so each
    ''' log line names this viewer.
    ''' </summary>
    Private Sub LogPoint_Int(ByVal Message As String)
        RaiseEvent FB_LogPoint("TreeView" & vbTab & Message)
    End Sub

    ''' <summary>
    ''' File nodes sit only directly under the root, Nodes(0), keyed "F" &amp; FileID. The string
    ''' indexer returns Nothing when no child has that key, so a file without a node gives Nothing
    ''' rather than an error.
    ''' </summary>
    Private Function FindFileNode(ByVal File As File) As TreeNode
        If File Is Nothing OrElse Me.TreeView1.Nodes.Count = 0 Then Return Nothing
        Return Me.TreeView1.Nodes(0).Nodes("F" & File.FileID.ToString)
    End Function

    ''' <summary>
    ''' Adds Node among its siblings in the order NodeSorter gives nodes of its kind (the project's
    ''' separator and divider sort); otherwise after the last one.
    ''' </summary>
    Private Sub InsertNode(ByVal Nodes As TreeNodeCollection, ByVal Node As TreeNode)
        ' Only siblings whose Tag has the same type as the new node's are compared, so nodes of
        ' other kinds are skipped. Node.Tag must be set before the call. For example, with
        ' separator siblings "A" and "C" and a new "B", B goes in at C's index if the sorter ranks
        ' C after B.
        Dim Sorter As New NodeSorter(m_Project)
        For i As Integer = 0 To Nodes.Count - 1
            If Nodes(i).Tag IsNot Nothing AndAlso Nodes(i).Tag.GetType Is Node.Tag.GetType AndAlso Sorter.Compare(Nodes(i), Node) > 0 Then
                Nodes.Insert(i, Node)
                Exit Sub
            End If
        Next
        ' When no same-kind sibling sorts after the new node, including when the collection is
        ' empty, the node is appended after any nodes of other kinds.
        Nodes.Add(Node)
    End Sub

    Private Function AddSeparator_Int(ByVal File As File, ByVal Separator As String) As TreeNode
        Dim FileNode As TreeNode = FindFileNode(File)
        If FileNode Is Nothing Then Return Nothing
        ' The key is upper-cased, so "Tax" and "TAX" share one node, and the text first used stays
        ' on display.
        Dim Key As String = "S|" & Separator.ToUpper
        Dim SepNode As TreeNode = FileNode.Nodes(Key)
        ' An existing node is returned without raising either event.
        If SepNode IsNot Nothing Then Return SepNode

        Dim e As New FBEventArgs.SepAddedEventArgs
        e.Separator = Separator
        ' During the Before event the display element is the file node the separator will go
        ' under. During the After event it is the new node.
        e.SepDisplayElement = FileNode
        RaiseEvent FB_SepAddedToContainer_Before(e)
        ' A cancelled add returns Nothing. AddDivider_Int and AddDocument_Int then have no parent
        ' and add nothing beneath it.
        If e.Cancel Then Return Nothing

        SepNode = New TreeNode(Separator)
        SepNode.Name = Key
        SepNode.Tag = New Separator_Int With {.Text = Separator, .File = File}
        ' When a handler sets Handled, the node is still built, returned and passed to the After
        ' event, but it is not put in the tree here.
        If Not e.Handled Then InsertNode(FileNode.Nodes, SepNode)
        e.SepDisplayElement = SepNode
        RaiseEvent FB_SepAddedToContainer_After(e)
        Return SepNode
    End Function

    ''' <summary>
    ''' The divider goes under its separator when separators are on, else under the file.
    ''' </summary>
    Private Function AddDivider_Int(ByVal File As File, ByVal Separator As String, ByVal Divider As String) As TreeNode
        Dim ParentNode As TreeNode
        ' With separators off or no separator given, the separator is cleared, so the key and tag
        ' carry an empty one. For example, separator "Tax" and divider "Forms" give "D|TAX|FORMS"
        ' under "S|TAX" when separators are on, or "D||FORMS" directly under the file when they
        ' are off.
        If m_Project IsNot Nothing AndAlso m_Project.EnableSeparators AndAlso Not String.IsNullOrEmpty(Separator) Then
            ParentNode = AddSeparator_Int(File, Separator)
        Else
            Separator = String.Empty
            ParentNode = FindFileNode(File)
        End If
        If ParentNode Is Nothing Then Return Nothing
        Dim Key As String = "D|" & Separator.ToUpper & "|" & Divider.ToUpper
        Dim DivNode As TreeNode = ParentNode.Nodes(Key)
        ' As with separators, an existing divider is returned without raising events.
        If DivNode IsNot Nothing Then Return DivNode

        Dim e As New FBEventArgs.DivAddedEventArgs
        e.Divider = Divider
        e.DivDisplayElement = ParentNode
        RaiseEvent FB_DivAddedToContainer_Before(e)
        If e.Cancel Then Return Nothing

        DivNode = New TreeNode(Divider)
        DivNode.Name = Key
        DivNode.Tag = New Divider_Int With {.Text = Divider, .Separator = Separator, .File = File}
        If Not e.Handled Then InsertNode(ParentNode.Nodes, DivNode)
        e.DivDisplayElement = DivNode
        RaiseEvent FB_DivAddedToContainer_After(e)
        Return DivNode
    End Function

    ''' <summary>
    ''' Master sheet dividers sit first under the file.
    ''' </summary>
    Private Function AddMasterSheet_Int(ByVal File As File, ByVal Div As Divider) As TreeNode
        Dim FileNode As TreeNode = FindFileNode(File)
        If FileNode Is Nothing Then Return Nothing
        ' Master-sheet nodes bypass InsertNode and the add events. Each new one goes to index 0,
        ' so the one added last sits first.
        Dim Key As String = "M|" & Div.Name.ToUpper & "|MSHEET"
        Dim MsNode As TreeNode = FileNode.Nodes(Key)
        If MsNode Is Nothing Then
            MsNode = New TreeNode(Div.Name)
            MsNode.Name = Key
            ' The Divider_Int tag lets AddDocument_Int put subdividers under a master sheet, and
            ' it makes RightClick raise the divider event for it.
            MsNode.Tag = New Divider_Int With {.Text = Div.Name, .Separator = Div.Separator, .File = File, .IsMasterSheet = True}
            FileNode.Nodes.Insert(0, MsNode)
        End If
        Return MsNode
    End Function

    Private Function AddDocument_Int(ByVal File As File, ByVal Doc As Document) As TreeNode
        Dim FileNode As TreeNode = FindFileNode(File)
        If FileNode Is Nothing OrElse Doc Is Nothing Then Return Nothing

        ' An unloaded file is loaded first (that adds its documents, this one included).
        CheckForLoadingFile(FileNode)

        Dim ParentNode As TreeNode = Nothing
        ' The parent is chosen in this order: the master-sheet node, when the document is a master
        ' sheet and m_Dividers finds its divider; then its divider; then its separator, only when
        ' separators are on; then the file node. A master sheet whose divider is not found falls
        ' back to an ordinary divider node.
        If Doc.IsMasterSheet Then
            Dim Div As Divider = m_Dividers.FindDivider(Doc.Divider)
            If Div IsNot Nothing Then ParentNode = AddMasterSheet_Int(File, Div)
        End If
        If ParentNode Is Nothing Then
            If Not String.IsNullOrEmpty(Doc.Divider) Then
                ParentNode = AddDivider_Int(File, Doc.Separator, Doc.Divider)
            ElseIf m_Project IsNot Nothing AndAlso m_Project.EnableSeparators AndAlso Not String.IsNullOrEmpty(Doc.Separator) Then
                ParentNode = AddSeparator_Int(File, Doc.Separator)
            Else
                ParentNode = FileNode
            End If
        End If
        ' Nothing here means a Before handler cancelled the separator or divider this document
        ' needed.
        If ParentNode Is Nothing Then Return Nothing

        ' Subdivider nodes are made only under divider-tagged parents, master sheets included.
        ' Under a separator or file node, SubDividerID is ignored.
        If Doc.SubDividerID <> 0 AndAlso TypeOf ParentNode.Tag Is Divider_Int Then
            ' The key uses the ID alone, so the first document's SubDividerName becomes the node
            ' text. Subdivider nodes are appended, not sorted.
            Dim SubKey As String = "SD" & Doc.SubDividerID.ToString
            Dim SubNode As TreeNode = ParentNode.Nodes(SubKey)
            If SubNode Is Nothing Then
                Dim Div As Divider_Int = CType(ParentNode.Tag, Divider_Int)
                Dim SD As New SubDivider
                SD.SubDividerId = Doc.SubDividerID
                SD.FileId = File.FileID
                SD.Separator = Div.Separator
                SD.Divider = Div.Text
                SubNode = New TreeNode(Doc.SubDividerName)
                SubNode.Name = SubKey
                SubNode.Tag = New Subdivider_Int With {.subDivider = SD, .Text = Doc.SubDividerName, .Separator = Div.Separator, .Divider = Div.Text, .File = File}
                ParentNode.Nodes.Add(SubNode)
            End If
            ParentNode = SubNode
        End If

        Dim e As New FBEventArgs.DocAddedEventArgs
        e.Document = Doc
        e.DocDisplayElement = ParentNode
        ' Before handlers see the container node (file, separator, divider or subdivider) in
        ' DocDisplayElement.
        RaiseEvent FB_DocAddedToContainer_Before(e)
        If e.Cancel Then Return Nothing

        Dim Key As String = "P" & Doc.DocumentID.ToString
        ' Adding a document that already has a node refreshes that node's text, tag and colour
        ' instead of creating a duplicate.
        Dim DocNode As TreeNode = ParentNode.Nodes(Key)
        If DocNode Is Nothing Then
            DocNode = New TreeNode(Doc.Name)
            DocNode.Name = Key
            ' A Handled add leaves the node out of the tree, but it is still configured and
            ' returned.
            If Not e.Handled Then ParentNode.Nodes.Add(DocNode)
        Else
            DocNode.Text = Doc.Name
        End If
        DocNode.Tag = Doc
        ' Any nonzero LockedBy shows the document in orange, the same rule ShowData uses for file
        ' nodes.
        DocNode.BackColor = If(Doc.LockedBy <> 0, Color.Orange, Color.White)
        If m_FullTextDocumentIDs IsNot Nothing AndAlso m_FullTextDocumentIDs.Contains(Doc.DocumentID) Then
            DocNode.NodeFont = New Font(Me.TreeView1.Font, FontStyle.Bold)
        End If
        e.DocDisplayElement = DocNode
        RaiseEvent FB_DocAddedToContainer_After(e)
        Return DocNode
    End Function

    ''' <summary>
    ''' Moves the document's node to where its (possibly changed) separator and divider now put it.
    ''' </summary>
    Private Sub ChangeDocument_Int(ByVal File As File, ByVal Doc As Document)
        Dim FileNode As TreeNode = FindFileNode(File)
        If FileNode Is Nothing OrElse Doc Is Nothing Then Exit Sub
        ' FindNode searches the whole file subtree by DocumentID, so the old node is found
        ' wherever the old separator or divider placed it.
        Dim OldNode As TreeNode = FindNode(FileNode, Doc)
        Dim WasSelected As Boolean = OldNode IsNot Nothing AndAlso OldNode Is Me.TreeView1.SelectedNode
        ' Removing and then re-adding lets AddDocument_Int place the node under its new parent and
        ' create any separator, divider or subdivider it now needs. RemoveNode drops a subdivider
        ' left empty.
        If OldNode IsNot Nothing Then RemoveNode(OldNode)
        Dim NewNode As TreeNode = AddDocument_Int(File, Doc)
        If WasSelected AndAlso NewNode IsNot Nothing Then
            ' The flag keeps AfterSelect from loading again the document that was already current.
            m_LoadingDocument = True
            Me.TreeView1.SelectedNode = NewNode
            m_LoadingDocument = False
        End If
    End Sub

    Private Sub RemoveDocument_Int(ByVal File As File, ByVal Doc As Document)
        Dim FileNode As TreeNode = FindFileNode(File)
        If FileNode Is Nothing OrElse Doc Is Nothing Then Exit Sub
        Dim DocNode As TreeNode = FindNode(FileNode, Doc)
        If DocNode IsNot Nothing Then RemoveNode(DocNode)
    End Sub

    ''' <summary>
    ''' Removes a document node and the subdivider node it leaves empty; separators and dividers
    ''' stay (the project's required ones are shown even when empty).
    ''' </summary>
    Private Sub RemoveNode(ByVal Node As TreeNode)
        ' The parent is read before Remove, because a removed node no longer has one.
        Dim ParentNode As TreeNode = Node.Parent
        Node.Remove()
        If ParentNode IsNot Nothing AndAlso TypeOf ParentNode.Tag Is Subdivider_Int AndAlso ParentNode.Nodes.Count = 0 Then ParentNode.Remove()
    End Sub

    Private Sub RemoveFile_Int(ByVal File As File)
        Dim FileNode As TreeNode = FindFileNode(File)
        ' Removing the file node also removes every separator, divider and document node beneath
        ' it.
        If FileNode IsNot Nothing Then FileNode.Remove()
    End Sub

#End Region

#Region " TreeView events "

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' An unloaded file is loaded before its node opens, so the node opens on the file's
        ' documents.
        CheckForLoadingFile(e.Node)
    End Sub

    ''' <summary>
    ''' A node chosen by the user, with the mouse or the keyboard (Mono reports a keyboard move as
    ''' TreeViewAction.Unknown), becomes the current file, separator, divider and document; code
    ''' selecting nodes (SelectNode) does this itself and sets m_LoadingDocument meanwhile.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Selections made by code while the flag is set are skipped, because that code sets the
        ' current objects itself.
        If m_LoadingDocument Then Exit Sub
        CheckForLoadingFile(e.Node)
        SetObjects(e.Node)
        ' DocSelected_Int receives m_Document exactly as SetObjects left it for the chosen node.
        DocSelected_Int(m_Document)
    End Sub

    ''' <summary>
    ''' Checking a node checks everything under it (multi-select).
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Checks set from code, such as CheckPage's, arrive with Action Unknown and do not
        ' cascade. Only checks made through the control reach CheckAllChildNodes.
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        CheckAllChildNodes(e.Node, e.Node.Checked)
    End Sub

    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeView1.MouseUp
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' e.Location is in client coordinates, as GetNodeAt expects. The menu event gets the point
        ' converted to screen coordinates.
        Dim Node As TreeNode = Me.TreeView1.GetNodeAt(e.Location)
        If Node Is Nothing Then Exit Sub
        ' Selecting first makes the current file, divider and document match the clicked node
        ' before the menu event. SelectNode also waits one second when that node leaves no
        ' document.
        If Node IsNot Me.TreeView1.SelectedNode Then SelectNode(Node)
        RightClick(Node, Me.TreeView1.PointToScreen(e.Location))
    End Sub

    ''' <summary>
    ''' The context-menu key opens the selected node's menu as a right click does.
    ''' </summary>
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TreeView1.KeyDown
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub
        ' Keys.Apps is the context-menu key, and Shift+F10 is the other usual shortcut for the
        ' same menu.
        If e.KeyCode = Keys.Apps OrElse (e.KeyCode = Keys.F10 AndAlso e.Shift) Then
            Dim Bounds As Rectangle = Me.TreeView1.SelectedNode.Bounds
            ' The menu opens at the node's bottom-left corner, converted from client to screen
            ' coordinates.
            RightClick(Me.TreeView1.SelectedNode, Me.TreeView1.PointToScreen(New Point(Bounds.Left, Bounds.Bottom)))
            ' Setting Handled stops the TreeView from processing the key further.
            e.Handled = True
        End If
    End Sub

    Private Sub RightClick(ByVal Node As TreeNode, ByVal ClickPoint As Point)
        Dim Tag As Object = Node.Tag
        ' The level test comes first, so the root raises the top event whatever its tag holds.
        If Node.Level = 0 Then
            RaiseEvent FB_RightClick_Top(ClickPoint)
        ElseIf TypeOf Tag Is File Then
            RaiseEvent FB_RightClick_File(CType(Tag, File), ClickPoint)
        ElseIf TypeOf Tag Is Separator_Int Then
            ' Separator nodes pass their file and the separator text stored in their tag.
            RaiseEvent FB_RightClick_Separator(CType(Tag, Separator_Int).File, CType(Tag, Separator_Int).Text, ClickPoint)
        ElseIf TypeOf Tag Is Divider_Int Then
            Dim Div As Divider_Int = CType(Tag, Divider_Int)
            RaiseEvent FB_RightClick_Divider(Div.File, Div.Separator, Div.Text, ClickPoint)
        ElseIf TypeOf Tag Is Subdivider_Int Then
            Dim SD As Subdivider_Int = CType(Tag, Subdivider_Int)
            ' The subdivider event carries the SubDivider object built in AddDocument_Int, with
            ' the separator and divider names it was filed under.
            RaiseEvent FB_RightClick_Subdivider(SD.subDivider, SD.Separator, SD.Divider, ClickPoint)
        ElseIf TypeOf Tag Is Document Then
            ' A node with no tag or any other tag type, such as the untagged placeholder child,
            ' matches no branch and raises no event.
            RaiseEvent FB_RightClick_Document(CType(Tag, Document), ClickPoint)
        End If
    End Sub

#End Region

End Class
End Namespace
