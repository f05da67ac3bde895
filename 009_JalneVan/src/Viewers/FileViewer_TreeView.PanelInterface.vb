Imports JalneVan.FBSecurity
Namespace Viewers
Partial Friend Class FileViewer_TreeView
    Implements JalneVan.Interfaces.Viewers.iFileViewerPanel

#Region "Member Varibles"

    'Private member vars

#End Region

#Region "Properties"

    'Properties
    Public Property AppliedGroup() As Group Implements Interfaces.Viewers.iFileViewerPanel.AppliedGroup
        Set(ByVal value As Group)
            m_AppliedGroup = value
        End Set
        Get
            Return m_AppliedGroup
        End Get
    End Property

    Public Property Project() As Project Implements Interfaces.Viewers.iFileViewerPanel.Project
        Get
            Return m_Project
        End Get
        Set(ByVal value As Project)
            m_Project = value
        End Set
    End Property

    Public Property Files() As FileCollection Implements Interfaces.Viewers.iFileViewerPanel.Files
        Get
            Return m_Files
        End Get
        Set(ByVal value As FileCollection)
            m_Files = value
        End Set
    End Property

    Public Property FileID() As Long Implements Interfaces.Viewers.iFileViewerPanel.FileID
        Get
            Return m_FileID
        End Get
        Set(ByVal value As Long)
            m_FileID = value
        End Set
    End Property

    Public Property DocumentID() As Long Implements Interfaces.Viewers.iFileViewerPanel.DocumentID
        Get
            Return m_DocumentID
        End Get
        Set(ByVal value As Long)
            m_DocumentID = value
        End Set
    End Property

    Public Property ExpandFilesOnShowData() As Boolean Implements Interfaces.Viewers.iFileViewerPanel.ExpandFilesOnShowData
        Get
            Return m_ExpandFilesOnShowData
        End Get
        Set(ByVal value As Boolean)
            m_ExpandFilesOnShowData = value
        End Set
    End Property

    Public Property ExpandAllOnShowData() As Boolean Implements Interfaces.Viewers.iFileViewerPanel.ExpandAllOnShowData
        Get
            Return m_ExpandAllOnShowData
        End Get
        Set(ByVal value As Boolean)
            m_ExpandAllOnShowData = value
        End Set
    End Property

    Public Property ShowAllSepDiv() As Boolean Implements Interfaces.Viewers.iFileViewerPanel.ShowAllSepDiv
        Get
            Return m_ShowAllSepDiv
        End Get
        Set(ByVal value As Boolean)
            m_ShowAllSepDiv = value
        End Set
    End Property

    Public Property ShowFirstDoc() As Boolean Implements Interfaces.Viewers.iFileViewerPanel.ShowFirstDoc
        Get
            Return m_ShowFirstDoc
        End Get
        Set(ByVal value As Boolean)
            m_ShowFirstDoc = value
        End Set
    End Property

    Public Property FullTextDocumentIDs() As ArrayList Implements Interfaces.Viewers.iFileViewerPanel.FullTextDocumentIDs
        Get
            Return m_FullTextDocumentIDs
        End Get
        Set(ByVal value As ArrayList)
            m_FullTextDocumentIDs = value
        End Set
    End Property

    Public Property FileFilter() As Filter.FileFilter Implements Interfaces.Viewers.iFileViewerPanel.FileFilter
        Get
            Return m_FileFilter
        End Get
        Set(ByVal value As Filter.FileFilter)
            m_FileFilter = value
        End Set
    End Property

    Public ReadOnly Property DisplayContainer As Object Implements Interfaces.Viewers.iFileViewerPanel.DisplayContainer
        Get
            ' Callers receive the TreeView itself and must cast it from Object.
            Return TreeView1
        End Get
    End Property

    Public ReadOnly Property Separator As String Implements Interfaces.Viewers.iFileViewerPanel.Separator
        Get
            ' m_Separator must be set before this is read, or reading Text throws.
            Return m_Separator.Text
        End Get

    End Property

    Public ReadOnly Property Divider As String Implements Interfaces.Viewers.iFileViewerPanel.Divider
        Get
            ' m_Divider must be set before this is read, or reading Text throws.
            Return m_Divider.Text
        End Get
    End Property

    Public ReadOnly Property Document As Document Implements Interfaces.Viewers.iFileViewerPanel.Document
        Get
            Return m_Document
        End Get
    End Property

    Public Property AVailableDividers As List(Of String) Implements Interfaces.Viewers.iFileViewerPanel.AVailableDividers
        Get
            Return m_AvailableDividers
        End Get

        Set(value As List(Of String))
            m_AvailableDividers = value
        End Set
    End Property

    Public Property AvailableSeparators As List(Of String) Implements Interfaces.Viewers.iFileViewerPanel.AvailableSeparators
        Get
            Return m_AvailableSeparators
        End Get
        Set(value As List(Of String))
            m_AvailableSeparators = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Clearing the nodes makes the next ShowData a new load. DocumentID and the other settings are
    ''' kept.
    ''' </summary>
    Public Sub ClearData() Implements Interfaces.Viewers.iFileViewerPanel.ClearData
        'Clear the Treeview Control.
        Me.TreeView1.Nodes.Clear()
        m_Files = Nothing
        m_FileID = 0
    End Sub

    Public Sub ShowData() Implements Interfaces.Viewers.iFileViewerPanel.ShowData
        'Set the Private member variable.
        m_Files = Files

        'Start loading the TreeView Control.
        Me.LogPoint_Int("Treeview Load- Start")

        Dim NewLoad As Boolean = False
        Dim FilesNode As TreeNode = Nothing
        Dim DocumentSelected As Boolean

        'Check for the Root node and get it if it exists.
        Try
            ' The root is looked up by its Name, so the Name set below must stay equal to this
            ' resource string. Otherwise every call builds a new root and reloads all files.
            FilesNode = Me.TreeView1.Nodes(My.Resources.FileViewer_TreeView_String1)
        Catch ex As Exception

        End Try

        'If no Root node then create one.
        If FilesNode Is Nothing Then
            'New Load
            NewLoad = True
            FilesNode = New TreeNode(My.Resources.FileViewer_TreeView_String1)

            'Set the name of the Root Node.
            FilesNode.Name = My.Resources.FileViewer_TreeView_String1
        End If

        'Set the Tag.
        FilesNode.Tag = "ROOT"

        Dim cancelMe As Boolean

        ' Any exception, including m_Files or m_Project being Nothing, ends the loop silently.
        ' Files already added stay, later files are skipped, and the selection code below still
        ' runs.
        Try
            'Cancel Property being set with the event args.
            cancelMe = False

            'Raise the Before Field Fill event so that use can control their own fields.
            RaiseEvent FB_Fields_Before(m_Project, cancelMe)

            'If Not Cancelled then Fill the Fields of the Project Object.
            If Not cancelMe Then
                'Start logging the Process.
                LogPoint_Int("Filling Fields - Start")

                'Fill the Project's Fields.
                m_Project.Fields.Fill()

                'Log the the Fields have been filled.
                LogPoint_Int("Filling Fields - End")
            End If

            'Raise the After Field variable.
            RaiseEvent FB_Fields_After(m_Project)

            GetAssignedSeparatorsAndDividers()

            'Start of the For Loop to populate all the files in the TreeView.
            For Each CurrentFile As File In m_Files
                'Get the File Node for the current File from the namespace list 
                'and see if already populated.
                Debug.Write("ShowData - Test Node: " & "F" & CurrentFile.FileID.ToString)
                Dim FileNode As TreeNode = Nothing
                Try
                    ' File nodes are keyed "F" & FileID, the same key used when selecting and in
                    ' ShowDocument. On a reload, files that already have a node keep their text,
                    ' colour and children, and only missing files are added. Nodes for files no
                    ' longer in m_Files are not removed here.
                    FileNode = FilesNode.Nodes("F" & CurrentFile.FileID.ToString)
                Catch ex As Exception
                End Try
                Debug.WriteLine("   RESULT: " & CurrentFile.FileID.ToString)

                If FileNode Is Nothing Then
                    'Create a new file node and add the file object as the tag.
                    'Start with the assumption that the KVV is good and update it if need be.
                    Dim FileKeyValue As String = String.Empty
                    ' Order of the key value: KeyVisualMask via the file, then Mask applied to
                    ' KeyVisualValue, then the raw KeyVisualValue. The text is passed to
                    ' FB_SetFileVisualValue before the node is built.
                    If Me.m_Project.Fields.KeyVisualField IsNot Nothing AndAlso
                       Me.m_Project.Fields.KeyVisualField.KeyVisualMask <> String.Empty Then
                        FileKeyValue = CurrentFile.GetKeyVisualMaskValue
                    Else
                        If Me.m_Project.Fields.KeyVisualField IsNot Nothing AndAlso
                          Me.m_Project.Fields.KeyVisualField.Mask <> String.Empty Then
                            FileKeyValue = FBFunctions.MaskValue(CurrentFile.KeyVisualValue,
                                                           Me.m_Project.Fields.KeyVisualField.Mask)
                        Else
                            FileKeyValue = CurrentFile.KeyVisualValue
                        End If
                    End If

                    RaiseEvent FB_SetFileVisualValue(m_Project, CurrentFile, FileKeyValue)

                    FileNode = New TreeNode(FileKeyValue)

                    FileNode.Name = "F" & CurrentFile.FileID.ToString
                    FileNode.Tag = CurrentFile

                    ' Tag is typed Object, so LockedBy is read late-bound. Any nonzero value marks
                    ' the file as locked.
                    If FileNode.Tag.LockedBy <> 0 Then
                        FileNode.BackColor = Color.Orange
                    Else
                        FileNode.BackColor = Color.White
                    End If

                    Dim tmpTempNode As TreeNode = Nothing

                    ' The placeholder child gives the file node an expand button before any of its
                    ' own content is added.
                    tmpTempNode = New TreeNode(My.Resources.FileViewer_TreeView_String2)
                    FileNode.Nodes.Add(tmpTempNode)

                    'Add the File item to the parent node.
                    FilesNode.Nodes.Add(FileNode)

                    'Expand each File node if ExpandFilesOnShowData property is True.
                    If m_ExpandFilesOnShowData Then
                        FileNode.Expand()
                        ' DoEvents processes pending messages after each expand, so other handlers
                        ' on this control can run in the middle of the load.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
            Next CurrentFile
        Catch EX2 As Exception
            'Error Handling.
        End Try

        'If the NODE doesn't exist then Set the FileID to the first one on the list.
        If m_FileID = 0 And NewLoad Then
            'If the Files loaded load then
            If FilesNode.Nodes.Count > 0 Then
                If TypeOf FilesNode.Nodes(0).Tag Is File Then
                    m_FileID = CType(FilesNode.Nodes(0).Tag, File).FileID
                End If
            End If
        End If

        If m_DocumentID = 0 Then DocumentSelected = False _
                Else DocumentSelected = True

        ' On a new load the root is filled off-screen and added in one step. ExpandAll must come
        ' after the add because it acts on the TreeView's nodes.
        If NewLoad Then
            'If so then clear the old root from the TreeView and add the new one.
            TreeView1.Nodes.Clear()

            'Expand Folder 1 tree node and add it to the treeview.
            FilesNode.Expand()
            TreeView1.Nodes.Add(FilesNode)

            'Expand the folders and sub folders to show the files
            If m_ExpandAllOnShowData = True Then
                TreeView1.ExpandAll()
            End If
        End If

        'Only Select a node if there were files in the folder.
        If m_FileID <> 0 Then

            'Set the FIle object for the File passed into this subroutine.
            SetCurrentFile_Int()

            'Select the document in the treeview if DocumentSelected is True and the 
            'ShowFirstDoc is set.
            If m_DocumentID <> 0 And DocumentSelected = True And m_ShowFirstDoc Then
                ' Set the Document property and now raise the event
                m_Document = m_File.Documents.FindDocument(m_DocumentID)
                ' Master sheets are never shown directly from a stored DocumentID.
                If m_Document IsNot Nothing Then
                    If Not m_Document.IsMasterSheet Then
                        ShowDocument(m_Document, False)
                    End If
                End If
            Else
                ' Reached when there is no stored DocumentID, or when ShowFirstDoc is off.
                If m_ShowFirstDoc Then
                    'Select the First Document.
                    SelectFirstDocument()
                Else
                    'Select the file.
                    m_LoadingDocument = True
                    Me.TreeView1.SelectedNode = FilesNode.Nodes("F" & m_FileID.ToString)
                    m_LoadingDocument = False

                    If Not m_ShowFirstDoc Then
                        Dim d As Document = Nothing
                        'Raise the event Document Selected.
                        Me.DocSelected_Int(d)
                    End If
                End If
            End If
        End If

        'Log the entry for treeview load.
        Me.LogPoint_Int("Treeview Load - End")
    End Sub

    Private Sub SelectFirstDocument()
        Dim RootLevel As TreeNode
        Dim FirstDocument As TreeNode = Nothing

        'Get the first Document - if master sheet then first document.
        RootLevel = Me.TreeView1.Nodes(0)
        ' Only the current file's node (m_FileID, the file m_File holds) is searched. The tree must
        ' hold a root and that file's node, or this throws.
        FirstDocument = RootLevel.Nodes("F" & m_FileID.ToString) 'File level

        For Each node As TreeNode In FirstDocument.Nodes
            ' A master-sheet node is chosen only if it has children and the current file has an
            ' MSHEET document with DocumentSize > 0. Otherwise the same node falls through to the
            ' "P" check below.
            If node.Name.EndsWith("|MSHEET") Then
                Dim msheet As TreeNode

                msheet = node
                'Check to see if has any children.
                If msheet.Nodes.Count > 0 Then
                    Dim firstNode As TreeNode
                    firstNode = msheet.Nodes(0)

                    'Make sure that master sheet has children.
                    If Me.m_File.Documents.Cast(Of Document).
                        Any(Function(d) d.Extension.Equals("MSHEET") And d.DocumentSize > 0) Then
                        SelectNode(firstNode)
                        Exit Sub
                    End If
                End If
            End If

            ' Nodes named with a "P" prefix are searched at three depths under the file. The first
            ' one found in tree order is selected.
            If node.Name.StartsWith("P") Then
                SelectNode(node)
                Exit Sub
            Else
                'does node have children
                If node.Nodes.Count > 0 Then
                    For Each ChildNode As TreeNode In node.Nodes
                        If ChildNode.Name.StartsWith("P") Then
                            SelectNode(ChildNode)
                            Exit Sub
                        Else
                            'second level children.
                            If ChildNode.Nodes.Count > 0 Then
                                For Each GrandChildNode As TreeNode In ChildNode.Nodes
                                    If GrandChildNode.Name.StartsWith("P") Then
                                        SelectNode(GrandChildNode)
                                        Exit Sub
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    Public Sub ShowFile(File As File) Implements Interfaces.Viewers.iFileViewerPanel.ShowFile
        'Find the File Node that corresponds to the File passed into this subroutine.
        Dim FileNode As TreeNode
        ' Nodes(0) throws if the tree has no root, so ShowData must have run first.
        FileNode = FindNode(TreeView1.Nodes(0), File)

        ' Cleared so that if the file node is not found, no earlier document stays current.
        m_Document = Nothing
        If FileNode IsNot Nothing Then
            'If the Node is found then mark it as selected in the treeview.
            SelectNode(FileNode)
        Else
            Dim d As Document = Nothing
            'Raise the event Document Selected.
            Me.DocSelected_Int(d)
        End If

        iFileViewerPanel_CheckForRequiredSepDiv(File)
    End Sub

    Public Sub ShowDocument(Doc As Document, Reload As Boolean) Implements Interfaces.Viewers.iFileViewerPanel.ShowDocument
        Dim DocNode As TreeNode

        ' A Nothing document does nothing: no selection change and no event.
        If Doc Is Nothing Then Exit Sub

        'Find corresponding Treeview Node for the Document object.
        DocNode = FindNode(Me.TreeView1.Nodes(0), Doc)

        If DocNode IsNot Nothing Then
            'Select the Document.
            SelectNode(DocNode)
            DocNode.EnsureVisible()
        Else
            Dim d As Document = Nothing
            'Raise the event Document Selected.
            Me.DocSelected_Int(d)
        End If

        'Check to see if there is a need to build default divider and sep nodes.
        Dim FileNode As TreeNode
        ' Looked up by key directly under the root. The check runs whether or not the document
        ' node was found.
        FileNode = TreeView1.Nodes(0).Nodes("F" & Doc.FileID.ToString)
        If FileNode IsNot Nothing Then CheckForRequiredSepDiv(FileNode.Tag)
    End Sub

    Public Sub SetCurrentFile() Implements Interfaces.Viewers.iFileViewerPanel.SetCurrentFile
        Me.SetCurrentFile_Int()
    End Sub

#Region "Multi-select Changed"
    Public Sub MultiSelectChange(MultiSelect As Boolean) Implements Interfaces.Viewers.iFileViewerPanel.MultiSelectChange

        Dim CheckBoxesOrig As Boolean
        CheckBoxesOrig = Me.TreeView1.CheckBoxes

        Dim NodeSave As String = String.Empty

        If CheckBoxesOrig Then
            NodeSave = SaveTreeViewState(Me.TreeView1.Nodes.Item(My.Resources.FileViewer_TreeView_String1), String.Empty)

        End If

        ' Changing CheckBoxes on a live TreeView can rebuild the native control and lose
        ' expansion, so expanded names are saved first and re-expanded after. This only happens
        ' when checkboxes were already on.
        Me.TreeView1.CheckBoxes = MultiSelect

        If CheckBoxesOrig Then
            Me.RestoreTreeViewState(Me.TreeView1.Nodes.Item(My.Resources.FileViewer_TreeView_String1), NodeSave)
        End If

    End Sub

    ''' <summary>
    ''' Walks only into expanded nodes and appends "|" &amp; Name for each one. For example, an
    ''' expanded F12 with an expanded child S1 gives "|F12|S1". Nodes is passed ByRef so nested
    ''' calls add to the same string.
    ''' </summary>
    Private Function SaveTreeViewState(Node As TreeNode, ByRef Nodes As String) As String
        For Each subNode As TreeNode In Node.Nodes
            If subNode.IsExpanded Then
                Nodes = Nodes & "|" & subNode.Name

                SaveTreeViewState(subNode, Nodes)
            End If

        Next
        Return Nodes
    End Function

    Private Sub RestoreTreeViewState(Node As TreeNode, Nodes As String)

        For Each subNode As TreeNode In Node.Nodes
            ' A node counts as saved when "|" & its Name & "|" appears in the saved string with a
            ' closing "|" appended, ignoring case, so "F1" does not match a saved "|F12".
            ' Collapsed nodes are still searched, because the recursion visits every child.
            If InStr(Nodes & "|", "|" & subNode.Name & "|", CompareMethod.Text) > 0 Then
                subNode.Expand()
            End If
            RestoreTreeViewState(subNode, Nodes)
        Next
    End Sub

#End Region

    Public Sub SetSelectedItemText(InText As String) Implements Interfaces.Viewers.iFileViewerPanel.SetSelectedItemText
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub
        ' Separators, dividers and subdividers get the new text on their tagged object as well.
        ' Any other tag only changes the displayed node text.
        If TypeOf Me.TreeView1.SelectedNode.Tag Is Separator_Int Then
            CType(Me.TreeView1.SelectedNode.Tag, Separator_Int).Text = InText
        ElseIf TypeOf Me.TreeView1.SelectedNode.Tag Is Divider_Int Then
            CType(Me.TreeView1.SelectedNode.Tag, Divider_Int).Text = InText
        ElseIf TypeOf Me.TreeView1.SelectedNode.Tag Is Subdivider_Int Then
            CType(Me.TreeView1.SelectedNode.Tag, Subdivider_Int).Text = InText
        End If
        Me.TreeView1.SelectedNode.Text = InText
    End Sub

    Public Function GetSelectedItemChildCount() As Long Implements Interfaces.Viewers.iFileViewerPanel.GetSelectedItemChildCount
        If Me.TreeView1.SelectedNode Is Nothing Then Return 0
        ' Untagged nodes, such as the placeholder child, report 0 even when they have children.
        If Me.TreeView1.SelectedNode.Tag Is Nothing Then Return 0
        Return Me.TreeView1.SelectedNode.Nodes.Count
    End Function

    Public Function GetSelectedItem() As Object Implements Interfaces.Viewers.iFileViewerPanel.GetSelectedItem
        If Me.TreeView1.SelectedNode Is Nothing Then Return Nothing
        If Me.TreeView1.SelectedNode.Tag Is Nothing Then Return Nothing
        Return Me.TreeView1.SelectedNode.Tag
    End Function

    Public Sub GetSelectedDocuments(ByVal Docs As DocumentCollection) Implements Interfaces.Viewers.iFileViewerPanel.GetSelectedDocuments
        GetSelectedDocuments_Int(Docs)
    End Sub

    Public Function GetTextForSelectedDocument(Document As Document) As String Implements Interfaces.Viewers.iFileViewerPanel.GetTextForSelectedDocument
        ' Only checked nodes are searched, so an unchecked document returns String.Empty. Document
        ' must not be Nothing.
        Dim _docs = GetCheckedNodes(Me.TreeView1.Nodes)

        For i As Integer = 0 To _docs.Count - 1
            If TypeOf _docs(i).Tag Is Document AndAlso
               CType(_docs(i).Tag, Document).DocumentID = Document.DocumentID Then
                Return _docs(i).Text
            End If
        Next
        Return String.Empty
    End Function

    Public Function CheckPage(Doc As Document, Checked As Boolean) As Boolean Implements Interfaces.Viewers.iFileViewerPanel.CheckPage
        ' Exit Function here returns the default False.
        If Doc Is Nothing Then Exit Function

        Dim nodeToCheck As TreeNode
        nodeToCheck = FindNode(Me.TreeView1.Nodes(0), Doc)
        If nodeToCheck IsNot Nothing Then
            LogPoint_Int("Page Checked - " & Doc.ID.ToString)
            nodeToCheck.Checked = Checked
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub PageUp() Implements Interfaces.Viewers.iFileViewerPanel.PageUp
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub

        ' Moves to the previous sibling itself, not into its children. At the first child it
        ' climbs to the nearest ancestor that has a previous sibling, then descends through
        ' LastNode to a leaf. If no ancestor qualifies, the selection stays put. Parents are never
        ' selected on the way up.
        If Me.TreeView1.SelectedNode.PrevNode IsNot Nothing Then
            Me.TreeView1.SelectedNode = Me.TreeView1.SelectedNode.PrevNode
        Else
            'Top of the group - now go up the list.
            Dim ParentNode As TreeNode
            ParentNode = Me.TreeView1.SelectedNode.Parent
            Do Until ParentNode Is Nothing

                If ParentNode.PrevNode IsNot Nothing Then

                    'Grab the last node.
                    ParentNode = ParentNode.PrevNode

                    ' LastNode is non-null whenever Nodes.Count > 0, so this loop only ends
                    ' through Exit Do at a leaf.
                    Do
                        'Get the last node on the parent object.
                        If ParentNode.Nodes.Count > 0 Then

                            'Get the last node from the parent.
                            ParentNode = ParentNode.LastNode

                        Else
                            'No childs
                            Exit Do
                        End If
                    Loop Until ParentNode Is Nothing

                    Me.TreeView1.SelectedNode = ParentNode
                    Exit Do
                Else
                    ParentNode = ParentNode.Parent
                End If
            Loop

        End If
    End Sub

    Public Sub PageDown() Implements Interfaces.Viewers.iFileViewerPanel.PageDown
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub

        ' Steps into the first child even when the node is collapsed, which includes placeholder
        ' children.
        If Me.TreeView1.SelectedNode.Nodes.Count > 0 Then
            'If the Node has child nodes then select the first child.
            Me.TreeView1.SelectedNode = Me.TreeView1.SelectedNode.Nodes.Item(0)
        ElseIf Me.TreeView1.SelectedNode.NextNode IsNot Nothing Then
            'If the node has other nodes after then select the next one.
            Me.TreeView1.SelectedNode = Me.TreeView1.SelectedNode.NextNode
        Else
            'If end of parent node then go up the list to see what's below.
            Dim ParentNode As TreeNode
            ParentNode = Me.TreeView1.SelectedNode.Parent
            Do Until ParentNode Is Nothing

                If ParentNode.NextNode IsNot Nothing Then

                    ParentNode = ParentNode.NextNode

                    ' Descends through FirstNode to a leaf. This loop only ends through Exit Do.
                    Do
                        If ParentNode.Nodes.Count > 0 Then

                            'Get the 1st node from the parent.
                            ParentNode = ParentNode.FirstNode

                        Else
                            'No childs
                            Exit Do
                        End If
                    Loop Until ParentNode Is Nothing

                    Me.TreeView1.SelectedNode = ParentNode
                    Exit Do
                Else
                    ParentNode = ParentNode.Parent
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' SelectedNode must be set, and BeginEdit throws unless the TreeView's LabelEdit is True.
    ''' </summary>
    Public Sub EditCurrentItem() Implements Interfaces.Viewers.iFileViewerPanel.EditCurrentItem
        'Enter edit mode for the current treeview item.
        Me.TreeView1.SelectedNode.BeginEdit()
    End Sub

    Public Sub RemoveFile(File As File) Implements Interfaces.Viewers.iFileViewerPanel.RemoveFile

        'Turn off the Treeview Control before updating the view in the treeview.
        Me.TreeView1.Enabled = False

        'Update the Files in the treeview.
        Me.RemoveFile_Int(File)

        Me.TreeView1.Enabled = True
    End Sub

    Public Sub AddDocument(File As File, Doc As Document, ShowDoc As Boolean) Implements Interfaces.Viewers.iFileViewerPanel.AddDocument
        Dim DocNode As TreeNode = Nothing

        'Addd the Doc in the treeview.
        DocNode = AddDocument_Int(File, Doc)

        'Set the DocNode as the selected Node in the treeview if ShowDoc is True.
        If ShowDoc Then
            Me.TreeView1.SelectedNode = DocNode
            DocNode.EnsureVisible()
        End If
    End Sub

    Public Sub AddSeparator(File As File, Separator As String) Implements Interfaces.Viewers.iFileViewerPanel.AddSeparator
        AddSeparator_Int(File, Separator)
    End Sub

    Public Sub AddDivider(File As File, Separator As String, Divider As String) Implements Interfaces.Viewers.iFileViewerPanel.AddDivider
        AddDivider_Int(File, Separator, Divider)
    End Sub

    Public Sub ChangeDocument(File As File, Doc As Document) Implements Interfaces.Viewers.iFileViewerPanel.ChangeDocument

        'Update the Document of the Document object.
        ChangeDocument_Int(File, Doc)
    End Sub

    Public Sub RemoveDocument(File As File, Doc As Document) Implements Interfaces.Viewers.iFileViewerPanel.RemoveDocument

        'Remove the Document into the treeview.
        RemoveDocument_Int(File, Doc)
    End Sub

    Private Function FindNode(ParentNode As TreeNode, SearchVal As Object) As TreeNode
        'Private function to find the tree node that relates to the file and/or document
        'passed in
        Dim Node As TreeNode

        ' CheckForLoadingFile runs on every node visited, except when searching for a File.
        If Not TypeOf SearchVal Is File Then
            CheckForLoadingFile(ParentNode)
        End If

        ' Strings match node Text case-insensitively, a Long matches a File tag's FileID, and a
        ' Document matches by DocumentID. Any other type never matches, so the whole tree is
        ' walked and Nothing is returned.
        If TypeOf SearchVal Is String Then
            If ParentNode.Text.ToUpper = SearchVal.ToString.ToUpper Then
                Return ParentNode
            End If
        ElseIf TypeOf SearchVal Is File Then
            If TypeOf ParentNode.Tag Is File Then
                If CType(ParentNode.Tag, File).FileID = CType(SearchVal, File).FileID Then
                    Return ParentNode
                End If
            End If
        ElseIf TypeOf SearchVal Is Long Then
            If TypeOf ParentNode.Tag Is File Then
                If CType(ParentNode.Tag, File).FileID = CType(SearchVal, Long) Then
                    Return ParentNode
                End If
            End If
        ElseIf TypeOf SearchVal Is Document Then
            If TypeOf ParentNode.Tag Is Document Then
                If CType(ParentNode.Tag, Document).DocumentID = CType(SearchVal, Document).DocumentID Then
                    Return ParentNode
                End If
            End If
        End If

        'If we get to this point, we still haven't found what we're searching for
        'so call this method recursively on the children
        For Each Node In ParentNode.Nodes
            Dim ResultNode = FindNode(Node, SearchVal)
            If ResultNode IsNot Nothing Then
                Return ResultNode
            End If
        Next

        Return Nothing
    End Function

    Private Sub SelectNode(ByRef Node As TreeNode)
        ' Selection requests are ignored entirely while a document is loading.
        If Not m_LoadingDocument Then
            ' The flag keeps AfterSelect from loading again what this selection loads below.
            m_LoadingDocument = True
            Me.TreeView1.SelectedNode = Node
            m_LoadingDocument = False
            Node.Expand()

            SetObjects(Node)
            ' When SetObjects leaves no document, the calling thread blocks for one second before
            ' DocSelected_Int runs.
            If m_Document Is Nothing Then System.Threading.Thread.Sleep(1000)
            DocSelected_Int(m_Document)
        End If
    End Sub
End Class

Partial Class FileViewer_TreeView
    Inherits System.Windows.Forms.UserControl

    Public Event FB_GetSelectedDocuments_Before As Interfaces.Viewers.iFileViewerPanel.FB_GetSelectedDocuments_BeforeEventHandler Implements Interfaces.Viewers.iFileViewerPanel.FB_GetSelectedDocuments_Before
    Public Event FB_GetSelectedDocuments_After As Interfaces.Viewers.iFileViewerPanel.FB_GetSelectedDocuments_AfterEventHandler Implements Interfaces.Viewers.iFileViewerPanel.FB_GetSelectedDocuments_After
    Public Event FB_UnindexedDocumentAssign_Before As Interfaces.Viewers.iFileViewerPanel.FB_UnindexedDocumentAssign_BeforeEventHandler Implements Interfaces.Viewers.iFileViewerPanel.FB_UnindexedDocumentAssign_Before
    Public Event FB_UnindexedDocumentAssign_After As Interfaces.Viewers.iFileViewerPanel.FB_UnindexedDocumentAssign_AfterEventHandler Implements Interfaces.Viewers.iFileViewerPanel.FB_UnindexedDocumentAssign_After

End Class


End Namespace
