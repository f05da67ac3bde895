Namespace Viewers.Forms

    ''' <summary>
    ''' The admin tree's menus of its items and lists: New and Delete.
    ''' </summary>
    Partial Public Class AdminViewer

        ''' <summary>
        ''' The viewer's own items of a node's menu, added before the host's event is raised: New on a
        ''' list whose items have an editor that takes a new one, Delete on an item of such a list,
        ''' and New on a project's templates (a zonal OCR template or a document type).
        ''' </summary>
        Private Sub AddItemMenuItems(ByVal Menu As ContextMenuStrip, ByVal Node As TreeNode)
            If Node Is Nothing Then Exit Sub
            If TypeOf Node.Tag Is TemplateCollection Then
                AddMenuItem(Menu, "New", AddressOf mnuNewTemplate_Click)
                AddMenuItem(Menu, "New Document Type", AddressOf mnuNewDocumentType_Click)
            ElseIf TakesNew(Node.Tag) Then
                AddMenuItem(Menu, "New", AddressOf mnuNew_Click)
            ElseIf TypeOf Node.Tag Is Base AndAlso Node.Parent IsNot Nothing AndAlso TakesNew(Node.Parent.Tag) Then
                AddMenuItem(Menu, "Delete", AddressOf mnuDelete_Click)
            End If
        End Sub

        ''' <summary>
        ''' Adds an item with its click handler to a tree menu; every item of the viewer's menus is added here.
        ''' </summary>
        Friend Sub AddMenuItem(ByVal Menu As ContextMenuStrip, ByVal Text As String, ByVal Click As EventHandler)
            Menu.Items.Add(Text, Nothing, Click)
        End Sub

        ''' <summary>
        ''' The lists whose items have an editor that takes a new item (routes, revisions, automation
        ''' processes and server groups are served by the process menus).
        ''' </summary>
        Private Function TakesNew(ByVal Items As Object) As Boolean
            Return TypeOf Items Is ProjectCollection OrElse TypeOf Items Is FieldCollection OrElse TypeOf Items Is SeparatorCollection OrElse
                TypeOf Items Is DividerCollection OrElse TypeOf Items Is LabelCollection OrElse TypeOf Items Is EformCollection OrElse
                TypeOf Items Is EFormGroupCollection OrElse TypeOf Items Is EformProcessCollection OrElse TypeOf Items Is EformProcessStepCollection OrElse
                TypeOf Items Is ChecklistDefCollection OrElse TypeOf Items Is ReasonCollection OrElse TypeOf Items Is PluginCollection OrElse
                TypeOf Items Is UserCollection OrElse TypeOf Items Is GroupCollection OrElse TypeOf Items Is VendorCollection OrElse
                TypeOf Items Is WidgetCollection OrElse TypeOf Items Is ServerCollection
        End Function

        ''' <summary>
        ''' A right click acts on the node clicked: it is selected when the button goes down, before
        ''' its menu opens (Mono opens the menu before it raises NodeMouseClick).
        ''' </summary>
        Private Sub Tree_MouseDown(sender As Object, e As MouseEventArgs) Handles Tree.MouseDown
            If e.Button = MouseButtons.Right AndAlso Tree.GetNodeAt(e.Location) IsNot Nothing Then Tree.SelectedNode = Tree.GetNodeAt(e.Location)
        End Sub

        ''' <summary>
        ''' A new item of the list (its collection's AddNew, which gives it its owner's ID); its node is
        ''' selected, so its editor opens and Save saves it. A new project opens the project designer.
        ''' </summary>
        Private Sub mnuNew_Click(sender As Object, e As System.EventArgs)
            Dim Branch As TreeNode = Tree.SelectedNode
            If TypeOf Branch.Tag Is ProjectCollection Then
                NewProject(Branch)
                Exit Sub
            End If
            Dim Items As Object = Branch.Tag
            Dim Item As Base = Items.AddNew()
            If Item Is Nothing Then Exit Sub
            Branch.Expand()
            Dim Node As TreeNode = AddItemNode(Branch, Item)
            ' A new item has no name yet: its node reads as the menu item until Save names it.
            If Node.Text = String.Empty Then Node.Text = CType(sender, ToolStripItem).Text
            Tree.SelectedNode = Node
        End Sub

        ''' <summary>
        ''' A new project named, given its fields and saved with them in the project designer; once
        ''' saved it joins the branch, otherwise it leaves the list.
        ''' </summary>
        Private Sub NewProject(ByVal Branch As TreeNode)
            Dim P As Project = CType(Branch.Tag, ProjectCollection).AddNew()
            If P Is Nothing Then Exit Sub
            ' A project not yet saved has no fields (a fill by project ID 0 would list every project's).
            P.Fields.SetFilled(True)
            Dim Designer As New Designers.ProjectDesigner With {.Project = P, .Dock = DockStyle.Fill}
            Using Frm As New Form
                Frm.Text = "New Project"
                Frm.Size = New Size(540, 420)
                Frm.StartPosition = FormStartPosition.CenterParent
                Frm.Controls.Add(Designer)
                Designer.ShowData()
                Frm.ShowDialog(Me)
            End Using
            If P.ID = 0 Then
                CType(Branch.Tag, ProjectCollection).Remove(P)
            Else
                Tree.SelectedNode = AddItemNode(Branch, P)
            End If
        End Sub

        ''' <summary>
        ''' An item's node in its list, with the empty branches of the lists it holds.
        ''' </summary>
        Private Function AddItemNode(ByVal Branch As TreeNode, ByVal Item As Base) As TreeNode
            Dim Node As TreeNode = Branch.Nodes.Add(NodeText(Item))
            Node.Tag = Item
            Dim Lists As Object() = Branches(Item)
            For i As Integer = 0 To Lists.Length - 1 Step 2
                Node.Nodes.Add(New TreeNode(CStr(Lists(i))) With {.Tag = Lists(i + 1)})
            Next
            Return Node
        End Function

        ''' <summary>
        ''' Deletes the item through the business object once the user agrees; an item never saved
        ''' only leaves its list. A refusal (a read-only archive) is shown and the item stays.
        ''' </summary>
        Private Sub mnuDelete_Click(sender As Object, e As System.EventArgs)
            Dim Node As TreeNode = Tree.SelectedNode
            Dim Item As Base = CType(Node.Tag, Base)
            If MessageBox.Show(String.Format(My.Resources.Admin_Viewer_DeleteItem_Msg, Node.Text), My.Resources.Admin_Viewer_DeleteItem_Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Try
                If Item.ID <> 0 AndAlso Not Item.Delete() Then
                    MessageBox.Show(My.Resources.Admin_Viewer_DeleteItem_Failed, My.Resources.Admin_Viewer_DeleteItem_Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.Admin_Viewer_DeleteItem_Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            CType(Node.Parent.Tag, BaseCollection).Remove(Item)
            Node.Remove()
        End Sub

        Private Sub mnuNewTemplate_Click(sender As Object, e As System.EventArgs)
            NewTemplate(Tree.SelectedNode, False)
        End Sub

        Private Sub mnuNewDocumentType_Click(sender As Object, e As System.EventArgs)
            NewTemplate(Tree.SelectedNode, True)
        End Sub

        ''' <summary>
        ''' A new zonal OCR template or document type of the branch's project, in the template editor.
        ''' </summary>
        Private Sub NewTemplate(ByVal Branch As TreeNode, ByVal IsDocumentType As Boolean)
            TemplateSetup(CType(Branch.Parent.Tag, Project), New Template With {.IsDocumentType = IsDocumentType}, FBEnumerations.Operation.Add).ShowDialog(Me)
        End Sub

    End Class

End Namespace
