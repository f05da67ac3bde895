' Builds and checks the tree of one file's separators, dividers and documents, and tracks which of
' them the current user may see. GetAssignedSeparatorsAndDividers fills and sorts m_Dividers and
' m_Separators, and the other methods read those lists, so they have to be filled first.
' CheckForAvailableSepDiv narrows them to the names the file's documents actually use.
' CheckForLoadingFile swaps a file's placeholder child for real nodes, adds missing required nodes
' marked red, then adds the documents. SetObjects derives the current file, separator, divider and
' document from a node, and the selection helpers collect documents from the checked or selected
' nodes.
Imports JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Friend Class FileViewer_TreeView
    Inherits System.Windows.Forms.UserControl
    Implements iFileViewerPanel

#Region " Private "

    ''' <summary>
    ''' Collects the distinct divider and separator names used by the file's documents and resolves
    ''' each one through m_Dividers or m_Separators. Names that don't resolve are dropped, and so
    ''' are master-sheet dividers. The surviving names go into m_AvailableDividers and
    ''' m_AvailableSeparators. For a Nothing file both lists keep their previous contents.
    ''' </summary>
    Friend Sub CheckForAvailableSepDiv(ByVal [File] As File)
        If [File] IsNot Nothing Then
            Dim DocLstTmp As New List(Of String)
            Dim SepLstTmp As New List(Of String)
            'get available dividers to document level
            For Each Doc As Document In [File].Documents
                Dim DivName As String = Doc.Divider
                Dim SepName As String = Doc.Separator

                If Not String.IsNullOrEmpty(DivName) Then
                    ' Names are stored uppercased so the duplicate check ignores case: documents
                    ' with dividers "Invoices", "INVOICES" and "" give a single entry "INVOICES",
                    ' and the empty name is skipped.
                    If Not DocLstTmp.Contains(DivName.ToUpper) Then DocLstTmp.Add(DivName.ToUpper)
                End If
                If Not String.IsNullOrEmpty(SepName) Then
                    If Not SepLstTmp.Contains(SepName.ToUpper) Then SepLstTmp.Add(SepName.ToUpper)
                End If
            Next

            Dim Divs As New List(Of Divider)

            ' The list is rebuilt on every call, so names from a previously checked file do not
            ' carry over.
            m_AvailableDividers = New List(Of String)

            For Each Item In DocLstTmp
                Dim Div As Divider = m_Dividers.FindDivider(Item)

                ' A name missing from m_Dividers, for example one the user's groups don't grant,
                ' is dropped without notice.
                If Div Is Nothing Then Continue For

                'dont want master sheets
                If Not Div.MasterSheet Then
                    Divs.Add(Div)
                End If
            Next

            If Divs.Count > 0 Then
                'get divider list for optems
                m_AvailableDividers.AddRange((From p In Divs Order By p.SortOrder, p.Name Select p.Name))
            End If

            'CODE BELOW GETS A LIST OF DOCUMENT SEPARATORS SO THEY CAN BE LOADED INTO OPTEMS

            Dim Seps As New List(Of Separator)
            m_AvailableSeparators = New List(Of String)
            For Each Item In SepLstTmp
                Dim Sep As Separator = m_Separators.FindSeparator(Item)

                If Sep Is Nothing Then Continue For

                ' Unlike dividers, separators get no master-sheet filter.
                Seps.Add(Sep)
            Next

            If Seps.Count > 0 Then
                m_AvailableSeparators.AddRange((From p In Seps Order By p.SortOrder, p.Name Select p.Name))
            End If

        End If
    End Sub
    ''' <summary>
    ''' Admins get the full project lists. For other users, each kind whose security flag is off
    ''' gets the full list. When either flag is on, items from the user's groups are appended to
    ''' m_Dividers and m_Separators. For a kind whose flag is on, the field is not reassigned here,
    ''' so group items are added to whatever list it already holds.
    ''' </summary>
    Private Sub GetAssignedSeparatorsAndDividers()
        Dim Buis As JalneVan.Business.Standard = m_Project.FindParent(FBEnumerations.ObjectType.Business)

        If Me.m_Project.EnableSeparatorMemory Then m_Project.Separators.Filter.Cache = False

        If Buis.LoggedInUser.Admin Then
            m_Project.Dividers.Fill()
            m_Dividers = m_Project.Dividers

            m_Project.Separators.Fill()
            m_Separators = m_Project.Separators

        Else
            If Not m_Project.EnableSeparatorSecurity Then
                m_Project.Separators.Fill()
                m_Separators = m_Project.Separators
            End If


            If Not m_Project.EnableDividerSecurity Then
                m_Project.Dividers.Fill()
                m_Dividers = m_Project.Dividers
            End If

            If m_Project.EnableSeparatorSecurity Or m_Project.EnableDividerSecurity Then
                'user has divider security - get only divs assigned to groups
                Dim Gps As New GroupCollection
                Gps.Filter.UserID = Buis.LoggedInUser.UserID
                Buis.WireCollection(Gps)
                Gps.Fill()
                If Gps.Count > 0 Then
                    For Each Gp As Group In Gps
                        Gp.Dividers.Fill()
                        For Each Div As Divider In Gp.Dividers
                            ' Matching on name keeps an item shared by several groups from being
                            ' added twice, and the ProjectID test keeps other projects' items out.
                            If m_Dividers.FindDivider(Div.Name) Is Nothing Then
                                If m_Project.ProjectID = Div.ProjectID Then m_Dividers.Add(Div)
                            End If
                        Next

                        Gp.Separators.Fill()
                        For Each Sep As Separator In Gp.Separators
                            If m_Separators.FindSeparator(Sep.Name) Is Nothing Then
                                If m_Project.ProjectID = Sep.ProjectID Then m_Separators.Add(Sep)
                            End If
                        Next

                    Next
                End If
            End If
        End If


        ' Builds a sort string such as "SortOrder desc,Name desc"; both keys always share one
        ' direction.
        Dim Direction As String = If(m_Project.SortDividers = FBEnumerations.SortOrder.Descending, "desc", "asc")
        m_Dividers.Sort("SortOrder " & Direction & ",Name " & Direction)

        Direction = If(m_Project.SortSeparators = FBEnumerations.SortOrder.Descending, "desc", "asc")
        m_Separators.Sort("SortOrder " & Direction & ",Name " & Direction)
    End Sub


    ''' <summary>
    ''' Makes sure the file shows every required separator and divider. Required items missing from
    ''' the file are added as red nodes so the user can see what is lacking. Returns at once when
    ''' neither list has a required item.
    ''' </summary>
    Private Sub iFileViewerPanel_CheckForRequiredSepDiv(ByVal [File] As File) Implements iFileViewerPanel.CheckForRequiredSepDiv
        CheckForAvailableSepDiv([File])

        Dim HasRequiredSep As Boolean = False
        Dim HasRequiredDiv As Boolean = False

        'enure that file has required divider and sep
        HasRequiredSep = m_Separators.Cast(Of Separator).Any(Function(x) x.Required)
        HasRequiredDiv = m_Dividers.Cast(Of Divider).Any(Function(x) x.Required)

        ' Example: if no separator or divider is marked Required, nothing is added and DoEvents
        ' below is never reached.
        If Not HasRequiredSep And Not HasRequiredDiv Then Exit Sub 'no reason to validate file

        ' With separators enabled, dividers are checked under each separator; otherwise they hang
        ' directly off the file.
        If m_Project.EnableSeparators Then
            'find the required sep and div for the file
            For Each Sep As Separator In m_Separators
                Dim AllowDivCheck As Boolean = True
                Dim SepNode As TreeNode = Nothing
                Dim DivNode As TreeNode = Nothing

                If Not m_AvailableSeparators.Contains(Sep.Name, StringComparer.CurrentCultureIgnoreCase) AndAlso Sep.Required Then
                    'separator doesnt exist in the file, need to create it with the dividers (if satisfied)
                    SepNode = AddSeparator_Int([File], Sep.Name) 'sep needed to be added to file
                    ' Red marks a required separator that no document in the file uses.
                    SepNode.BackColor = System.Drawing.Color.Red 'temp mark until divider check is completed
                ElseIf m_AvailableSeparators.Contains(Sep.Name, StringComparer.CurrentCultureIgnoreCase) AndAlso Sep.Required Then
                    ' A required separator the file already uses still goes through
                    ' AddSeparator_Int so its node can be cleared to transparent.
                    SepNode = AddSeparator_Int([File], Sep.Name)
                    SepNode.BackColor = System.Drawing.Color.Transparent
                Else
                    If SepNode IsNot Nothing Then SepNode.BackColor = System.Drawing.Color.Transparent
                End If


                'required separator exists in file, does the divider as well?
                'find any required dividers that exist for this separator and validate that they are in the file
                For Each Div As Divider In m_Dividers
                    DivNode = Nothing
                    ' A divider with an empty Separator belongs under every separator. Both sides
                    ' are trimmed and uppercased, so "Tax " matches "TAX".
                    If Sep.Name.ToUpper.Trim = Div.Separator.ToUpper.Trim Or String.IsNullOrEmpty(Div.Separator.Trim) Then
                        'present in this seperator
                        If Not m_AvailableDividers.Contains(Div.Name, StringComparer.CurrentCultureIgnoreCase) AndAlso Div.Required Then
                            DivNode = AddDivider_Int([File], Sep.Name, Div.Name)
                            ' A divider node without children holds no documents, so it is flagged
                            ' red.
                            If DivNode.Nodes.Count = 0 Then
                                'needs to be added to file
                                DivNode.BackColor = System.Drawing.Color.Red
                                'mark separator as not done
                                AllowDivCheck = False
                            End If
                        Else
                            If DivNode IsNot Nothing Then DivNode.BackColor = System.Drawing.Color.Transparent
                        End If

                    End If
                Next
            Next
        Else
            For Each Div As Divider In m_Dividers
                Dim DivNode As TreeNode = Nothing

                ' Without separators, a required divider missing from the file is created under an
                ' empty separator name.
                If Not m_AvailableDividers.Contains(Div.Name, StringComparer.CurrentCultureIgnoreCase) AndAlso Div.Required Then
                    'divider doesnt exist in the file, need to create it
                    DivNode = AddDivider_Int([File], String.Empty, Div.Name)
                    If DivNode.Nodes.Count = 0 Then DivNode.BackColor = System.Drawing.Color.Red
                Else
                    If DivNode IsNot Nothing Then DivNode.BackColor = System.Drawing.Color.Transparent
                End If
            Next
        End If
        ' Processes pending window messages so the tree repaints with the new colours before
        ' control returns.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Runs the required check only for nodes tagged with a File; any other node is ignored.
    ''' </summary>
    Private Sub CheckForRequiredSepDiv(ByVal Node As TreeNode)
        If TypeOf (Node.Tag) Is File Then
            Dim File As File = Node.Tag
            Me.iFileViewerPanel_CheckForRequiredSepDiv(File)
        End If
    End Sub
    ''' <summary>
    ''' Lazily loads a file node. It counts as unloaded while its only child carries the placeholder
    ''' text, and clearing that child makes any later call do nothing.
    ''' </summary>
    Private Sub CheckForLoadingFile(ByVal Node As TreeNode)

        If TypeOf (Node.Tag) Is File Then
            'only load if it hasnt been loaded yet, that is it only has the "loading" node
            If Node.Nodes.Count = 1 Then
                If Node.Nodes(0).Text = My.Resources.FileViewer_TreeView_String2 Then
                    Dim File As File = Node.Tag

                    ' Raised synchronously before File.Documents is read below, so any handler has
                    ' run by then.
                    RaiseEvent FB_DocumentsRequested(File)

                    'delete child
                    Node.Nodes.Clear()

                    ' Master-sheet divider nodes are added in both display modes.
                    For Each Div As Divider In m_Dividers
                        If Div.MasterSheet Then
                            AddMasterSheet_Int(File, Div)
                        End If
                    Next

                    ' When m_ShowAllSepDiv is set, every permitted separator and divider is shown.
                    ' Otherwise only the names in the m_Available lists appear. Those lists come
                    ' from the latest CheckForAvailableSepDiv call, which runs again inside
                    ' CheckForRequiredSepDiv below.
                    If m_ShowAllSepDiv Then
                        If m_Project.EnableSeparators Then
                            For Each Sep As Separator In m_Separators
                                AddSeparator_Int(File, Sep.Name)

                                For Each Div As Divider In m_Dividers
                                    ' Same rule as the required check: a divider with no separator
                                    ' goes under every separator.
                                    If Div.Separator.ToUpper.Equals(Sep.Name.ToUpper) Or String.IsNullOrEmpty(Div.Separator.Trim) Then
                                        AddDivider_Int(File, Sep.Name, Div.Name)
                                    End If
                                Next
                            Next
                        Else
                            For Each Div As Divider In m_Dividers
                                AddDivider_Int(File, String.Empty, Div.Name)
                            Next
                        End If
                    Else
                        'add separators
                        If m_Project.EnableSeparators Then
                            For Each Item In m_AvailableSeparators
                                AddSeparator_Int(File, Item)

                                For Each DivItem In m_AvailableDividers
                                    'add dividers to the sep
                                    Dim Div As Divider = m_Dividers.FindDivider(DivItem)
                                    ' A divider configured for this separator goes straight under
                                    ' it. Otherwise it is added once for each document carrying
                                    ' that divider name that passes the security check.
                                    If Div IsNot Nothing AndAlso Div.Separator.ToUpper.Equals(Item.ToUpper) Then
                                        'confirm that they tie with what separator we think we are adding them to...
                                        AddDivider_Int(File, Item, DivItem)
                                    Else
                                        For Each Doc As Document In File.Documents.OfType(Of Document).Where(Function(p) p.Divider = DivItem)
                                            If CheckForSeparatorDividerSecurity(Doc) Then
                                                AddDivider_Int(File, Item, DivItem)
                                            End If
                                        Next
                                    End If
                                Next
                            Next

                        Else
                            'remove separator from structure
                            For Each DivItem In m_AvailableDividers
                                ' Without separators, dividers go directly under the file with an
                                ' empty separator name.
                                AddDivider_Int(File, String.Empty, DivItem)
                            Next
                        End If

                    End If

                    'check to see if all required separators and dividers are there
                    CheckForRequiredSepDiv(Node)

                    For Each Doc As Document In File.Documents
                        ' Documents flagged for deletion and those failing the security check are
                        ' never added to the tree.
                        If Doc.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete AndAlso CheckForSeparatorDividerSecurity(Doc) Then AddDocument(File, Doc, False)
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Admins always pass. With divider security on, the document's divider must be in m_Dividers.
    ''' With separators and separator security on, its separator must be in m_Separators unless the
    ''' document's Extension is "MSHEET". Example: a non-admin with divider security and a document
    ''' whose divider isn't assigned gets False, so the document stays hidden.
    ''' </summary>
    Private Function CheckForSeparatorDividerSecurity(ByVal Doc As Document) As Boolean
        Dim Bus As Business.Standard = m_Project.FindParent(FBEnumerations.ObjectType.Business)

        If Bus.LoggedInUser.Admin Then Return True

        If m_Project.EnableDividerSecurity Then
            Dim Div As Divider = m_Dividers.FindDivider(Doc.Divider)
            If Div Is Nothing Then Return False
        End If

        If m_Project.EnableSeparators AndAlso m_Project.EnableSeparatorSecurity Then
            Dim Sep As Separator = m_Separators.FindSeparator(Doc.Separator)
            If Sep Is Nothing AndAlso Doc.Extension <> "MSHEET" Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Derives the current objects from a node. It descends along first children to a leaf, then
    ''' walks back up, keeping the nearest separator and divider found. For a file node both are
    ''' preset to empty instances, and for a separator node the divider is, so the walk cannot pick
    ''' them up from children. Example: selecting separator "Tax" reaches its first document and
    ''' yields that document, its divider and "Tax".
    ''' </summary>
    Private Sub SetObjects(ByRef Node As TreeNode)
        Dim CurNode As TreeNode = Node
        'I has to be confirmed that the file has all the required sep/div 
        'this has been broken out into a seperate function and has been replace with CheckForRequiredSepDiv

        Dim oTmp As Object

        m_Separator = Nothing
        m_Divider = Nothing
        m_Document = Nothing

        ' For the node named by that resource, the fields stay cleared and no event is raised.
        If CurNode.Name = My.Resources.FileViewer_TreeView_String1 Then Exit Sub

        oTmp = CurNode.Tag

        If TypeOf oTmp Is File Then
            m_Separator = New Separator_Int
            m_Divider = New Divider_Int
        ElseIf TypeOf oTmp Is Separator_Int Then
            m_Divider = New Divider_Int
        End If

        Do While CurNode.Nodes.Count <> 0
            CurNode = CurNode.Nodes(0)
        Loop

        ' The walk stops at level 0 without reading that node's tag, so m_File is only updated
        ' from file nodes at level 1 or deeper.
        Do While CurNode.Level <> 0
            oTmp = CurNode.Tag
            If TypeOf oTmp Is File Then
                If m_File IsNot Nothing Then
                    ' FB_FileSelected fires only when switching between two files with different
                    ' IDs, never when m_File was still Nothing.
                    If m_File.ID <> CType(oTmp, File).ID Then RaiseEvent FB_FileSelected(CType(oTmp, File))
                End If
                m_File = CType(oTmp, File)
                CurNode.Expand()
            ElseIf TypeOf oTmp Is Separator_Int Then
                If m_Separator Is Nothing Then m_Separator = CType(oTmp, Separator_Int)
            ElseIf TypeOf oTmp Is Divider_Int Then
                If m_Divider Is Nothing Then m_Divider = CType(oTmp, Divider_Int)
            ElseIf TypeOf oTmp Is Document Then
                m_Document = CType(oTmp, Document)
            End If

            CurNode = CurNode.Parent
        Loop

        ' Guarantees the .Text reads in the final event never meet Nothing.
        If m_Separator Is Nothing Then m_Separator = New Separator_Int
        If m_Divider Is Nothing Then m_Divider = New Divider_Int

        'bypass for selecting first doc of a divider then return...
        'the return is important because if it chnages the seperator to a diivider node then it 
        'cancels the document select, as a result once the div is selected it does a setobjects and 
        'returns the first document of the divider in question...

        If m_Document Is Nothing AndAlso m_ShowFirstDoc Then
            ' Searches the current file's children for the first one whose leftmost leaf is a
            ' document. If none is found, CurNode ends on the last child's leaf.
            Dim FileNode = FindNode(Me.TreeView1.Nodes(0), m_File.ID)
            If TypeOf (FileNode.Tag) Is File Then
                For FileCount As Integer = 0 To FileNode.Nodes.Count - 1
                    CurNode = FileNode.Nodes(FileCount)
                    Do While CurNode.Nodes.Count <> 0
                        CurNode = CurNode.Nodes(0)
                    Loop
                    If TypeOf (CurNode.Tag) Is Document Then Exit For
                Next
            End If

            ' m_Separator and m_Divider were already filled above, so this second walk can only
            ' change m_File and m_Document.
            Do While CurNode.Level <> 0
                oTmp = CurNode.Tag
                If TypeOf oTmp Is File Then
                    If m_File IsNot Nothing Then
                        If m_File.ID <> CType(oTmp, File).ID Then RaiseEvent FB_FileSelected(CType(oTmp, File))
                    End If
                    m_File = CType(oTmp, File)
                    CurNode.Expand()
                ElseIf TypeOf oTmp Is Separator_Int Then
                    If m_Separator Is Nothing Then m_Separator = CType(oTmp, Separator_Int)
                ElseIf TypeOf oTmp Is Divider_Int Then
                    If m_Divider Is Nothing Then m_Divider = CType(oTmp, Divider_Int)
                ElseIf TypeOf oTmp Is Document Then
                    m_Document = CType(oTmp, Document)
                End If

                CurNode = CurNode.Parent
            Loop

            'if there is a first document, make sure it has the right divider assigned in case
            'this is being fired from the documentsloaded event as first child - then the
            'firstchild->parent object would show as the divider for the file instead of the doc
            'div...
            If m_Document IsNot Nothing Then
                ' Drops a document whose divider differs from the chosen divider text, so a
                ' document is never paired with the wrong divider.
                If m_Document.Divider <> m_Divider.Text Then
                    m_Document = Nothing

                End If
            End If
        End If

        ' Handlers receive separator and divider names as text, not objects.
        RaiseEvent FB_SetCurrentObjects(m_File, m_Document, m_Separator.Text, m_Divider.Text)


    End Sub
    ''' <summary>
    ''' Loads a file node before touching its children so the placeholder is replaced first, then
    ''' sets Checked on every descendant recursively.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean)
        CheckForLoadingFile(treeNode)
        For Each node As TreeNode In treeNode.Nodes
            node.Checked = nodeChecked
            If node.Nodes.Count > 0 Then
                Me.CheckAllChildNodes(node, nodeChecked)
            End If
        Next
    End Sub
    Private Function SetCurrentFile_Int() As Boolean
        Try
            ' Any exception, such as an empty tree or a failed lookup, is reported as False.
            Dim Node = FindNode(Me.TreeView1.Nodes(0), m_FileID)
            SetObjects(Node)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub DocSelected_Int(ByRef Document As Document)
        ' A Static local in an instance method keeps its value between calls for this control
        ' instance.
        Static LastDocID As Long
        m_LoadingDocument = True

        If Document Is Nothing Then
            LastDocID = 0
            RaiseEvent FB_DocumentSelected(Document, False)
        Else
            ' Repeats are suppressed: selecting document 42 twice raises the event once. A
            ' document with ID 0 raises it whenever the last ID was also 0.
            If Not LastDocID = Document.DocumentID Or (LastDocID = 0 And Document.DocumentID = 0) Then
                LastDocID = Document.DocumentID
                RaiseEvent FB_DocumentSelected(Document, False)
            End If
        End If
        m_LoadingDocument = False
    End Sub
    ''' <summary>
    ''' Depth-first, in parent-before-child order. A file node's Checked state is read before it is
    ''' lazily loaded, so its documents exist when its children are visited.
    ''' </summary>
    Private Function GetCheckedNodes(ByVal node As TreeNodeCollection) As List(Of TreeNode)
        Dim CheckedNodes As New List(Of TreeNode)
        For Each tn As TreeNode In node
            If tn.Checked Then CheckedNodes.Add(tn)

            If TypeOf (tn.Tag) Is File Then
                CheckForLoadingFile(tn)
            End If

            CheckedNodes.AddRange(GetCheckedNodes(tn.Nodes))

        Next
        Return CheckedNodes
    End Function
    ''' <summary>
    ''' Fills Docs with the documents to act on. A cancelling FB_GetSelectedDocuments_Before skips
    ''' everything, including the After event.
    ''' </summary>
    Private Sub GetSelectedDocuments_Int(ByRef Docs As DocumentCollection)
        Dim Cancel As Boolean = False
        RaiseEvent FB_GetSelectedDocuments_Before(Docs, Cancel)

        If Cancel Then Exit Sub

        Me.SuspendLayout()
        Dim WasCheckBoxOn As Boolean = False

        ' When a non-document node with children is selected in single-select mode, checkboxes are
        ' switched on for the call and its subtree is checked, so both modes share the collection
        ' path below.
        If Me.TreeView1.CheckBoxes = False Then
            If Me.TreeView1.SelectedNode IsNot Nothing Then
                If Me.TreeView1.SelectedNode.Nodes.Count <> 0 Then
                    If Not TypeOf Me.TreeView1.SelectedNode.Tag Is Document Then
                        ' The Nodes lookup by key compares the selected node with the top-level
                        ' node named by that resource, which is excluded.
                        If Not Me.TreeView1.SelectedNode Is Me.TreeView1.Nodes(My.Resources.FileViewer_TreeView_String1) Then
                            WasCheckBoxOn = True
                            Me.TreeView1.CheckBoxes = True
                            RaiseEvent FB_MultiSelectChanged(Me.TreeView1.CheckBoxes)
                            Me.CheckAllChildNodes(Me.TreeView1.SelectedNode, True)
                        End If
                    End If
                End If
            End If
        End If

        If Me.TreeView1.CheckBoxes Then

            'IF THE USER HAS TURNED ON MULTI SELECT WITH CHECKBOXES, RETURN ALL CHECKED FILES
            Dim CheckedNodes As List(Of TreeNode) = Nothing

            CheckedNodes = GetCheckedNodes(Me.TreeView1.Nodes)

            ' Only Document tags are collected; checked files and dividers contribute through
            ' their checked document descendants.
            For Each tn In CheckedNodes
                If TypeOf tn.Tag Is Document Then
                    Docs.Add(tn.Tag, False)
                End If
            Next
        Else
            If Me.TreeView1.SelectedNode IsNot Nothing Then
                If TypeOf Me.TreeView1.SelectedNode.Tag Is Document Then
                    Docs.Add(Me.TreeView1.SelectedNode.Tag, False)
                End If
            End If
        End If

        ' Restores the tree only when this call switched checkboxes on; checks the user set
        ' earlier in multi-select mode are left alone.
        If WasCheckBoxOn Then
            Me.CheckAllChildNodes(Me.TreeView1.SelectedNode, False)
            Me.TreeView1.CheckBoxes = False
            RaiseEvent FB_MultiSelectChanged(Me.TreeView1.CheckBoxes)
        End If

        ' Passing False resumes layout without forcing an immediate layout pass.
        Me.ResumeLayout(False)
        RaiseEvent FB_GetSelectedDocuments_After(Docs)

    End Sub
#End Region

End Class
End Namespace
