Imports JalneVan.Interfaces.Viewers

Namespace Viewers.Forms

    ''' <summary>
    ''' Central administration (hosted by frmMainAdminViewer): a tree of the repository's projects
    ''' (with their fields, separators, dividers and routes), users, groups, servers, vendors,
    ''' widgets and system settings. Choosing an item opens its editor from UI.Forms on the right;
    ''' Save writes it back.
    ''' </summary>
    Public Class AdminViewer
        Inherits BaseViewer
        Implements iAdminViewer

        Public Event FB_ProjectMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ProjectMenuOpening
        Public Event FB_ProjectsMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ProjectsMenuOpening
        Public Event FB_ArchiveMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ArchiveMenuOpening
        Public Event FB_RoutesMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_RoutesMenuOpening
        Public Event FB_FieldMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_FieldMenuOpening
        Public Event FB_EformMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_EformMenuOpening
        Public Event FB_EformProcessMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_EformProcessMenuOpening
        Public Event FB_RouteMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_RouteMenuOpening
        Public Event FB_RevisionMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_RevisionMenuOpening
        Public Event FB_EformProcessStepMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_EformProcessStepMenuOpening
        Public Event FB_ChecklistDefMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ChecklistDefMenuOpening
        Public Event FB_OverlayMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_OverlayMenuOpening
        Public Event FB_BatchMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_BatchMenuOpening
        Public Event FB_VendorMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_VendorMenuOpening
        Public Event FB_RouteStepMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_RouteStepMenuOpening
        Public Event FB_SeparatorMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_SeparatorMenuOpening
        Public Event FB_DividerMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_DividerMenuOpening
        Public Event FB_LabelMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_LabelMenuOpening
        Public Event FB_PluginMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_PluginMenuOpening
        Public Event FB_GroupMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_GroupMenuOpening
        Public Event FB_WidgetMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_WidgetMenuOpening
        Public Event FB_UserMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_UserMenuOpening
        Public Event FB_ProjectGridMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ProjectGridMenuOpening
        Public Event FB_ReasonMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_ReasonMenuOpening
        Public Event FB_MainOptionsMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_MainOptionsMenuOpening
        Public Event FB_EformProcessGridMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_EformProcessGridMenuOpening
        Public Event FB_AutomationServerMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_AutomationServerMenuOpening
        Public Event FB_AutomationServerGroupMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_AutomationServerGroupMenuOpening
        Public Event FB_AutomationMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_AutomationMenuOpening
        Public Event FB_IndexingQueueMenuOpening(ByVal Menu As ContextMenuStrip) Implements iAdminViewer.FB_IndexingQueueMenuOpening

        ''' <summary>
        ''' Set when the viewer is opened from the web administration for a single screen.
        ''' </summary>
        Public Property FromWebAdmin As Boolean

        Private Split As New SplitContainer
        Private WithEvents Tree As New System.Windows.Forms.TreeView
        Private Grid As New System.Windows.Forms.DataGridView
        Private ToolStrip1 As New ToolStrip
        Private WithEvents btnSave As New ToolStripButton("Save")
        Private WithEvents mnuTree As New ContextMenuStrip
        Private m_Editor As UI.Forms.BaseControl

        Public Sub New()
            Split.Dock = DockStyle.Fill
            Split.SplitterDistance = 250
            Tree.Dock = DockStyle.Fill
            Tree.HideSelection = False
            Tree.ContextMenuStrip = mnuTree
            Grid.Dock = DockStyle.Fill
            Grid.ReadOnly = True
            Grid.Visible = False
            Split.Panel1.Controls.Add(Tree)
            Split.Panel2.Controls.Add(Grid)
            ToolStrip1.Items.Add(btnSave)
            Me.Controls.Add(Split)
            Me.Controls.Add(ToolStrip1)
        End Sub

        Public ReadOnly Property TreeView As System.Windows.Forms.TreeView Implements iAdminViewer.TreeView
            Get
                Return Tree
            End Get
        End Property

        Public ReadOnly Property SelectedNode As TreeNode Implements iAdminViewer.SelectedNode
            Get
                Return Tree.SelectedNode
            End Get
        End Property

        Public ReadOnly Property DataGridView As System.Windows.Forms.DataGridView Implements iAdminViewer.DataGridView
            Get
                Return Grid
            End Get
        End Property

        Public Function CheckConnection() As Boolean Implements iAdminViewer.CheckConnection
            Return m_FBBusiness IsNot Nothing AndAlso m_FBBusiness.LoggedIn
        End Function

        Public Function GetSelectedObjectTree() As Base Implements iAdminViewer.GetSelectedObjectTree
            If Tree.SelectedNode Is Nothing Then Return Nothing
            Return TryCast(Tree.SelectedNode.Tag, Base)
        End Function

        Public Function GetSelectedObject() As Base Implements iAdminViewer.GetSelectedObject
            If Grid.Visible AndAlso Grid.CurrentRow IsNot Nothing Then
                Dim Item As Base = TryCast(Grid.CurrentRow.DataBoundItem, Base)
                If Item IsNot Nothing Then Return Item
            End If
            Return GetSelectedObjectTree()
        End Function

        Public Overrides Function ShowData() As Boolean
            If Not SetupConnection() Then Return False
            Tree.BeginUpdate()
            Tree.Nodes.Clear()
            Dim Root As TreeNode = AddBranch(Tree.Nodes, "Projects", "PROJECTS", m_FBBusiness.Projects)
            For Each ProjectNode As TreeNode In Root.Nodes
                Dim P As Project = CType(ProjectNode.Tag, Project)
                ProjectNode.Nodes.Add(New TreeNode("Fields") With {.Tag = "FIELDS"})
                ProjectNode.Nodes.Add(New TreeNode("Separators") With {.Tag = "SEPARATORS"})
                ProjectNode.Nodes.Add(New TreeNode("Dividers") With {.Tag = "DIVIDERS"})
                ProjectNode.Nodes.Add(New TreeNode("Routes") With {.Tag = "ROUTES"})
            Next
            AddBranch(Tree.Nodes, "Users", "USERS", m_FBBusiness.Users)
            AddBranch(Tree.Nodes, "Groups", "GROUPS", m_FBBusiness.Groups)
            AddBranch(Tree.Nodes, "Automation Servers", "SERVERS", m_FBBusiness.Servers)
            AddBranch(Tree.Nodes, "Automation Server Groups", "SERVERGROUPS", m_FBBusiness.ServerGroups)
            AddBranch(Tree.Nodes, "Vendors", "VENDORS", m_FBBusiness.Vendors)
            AddBranch(Tree.Nodes, "Widgets", "WIDGETS", m_FBBusiness.Widgets)
            Tree.Nodes.Add(New TreeNode("System Settings") With {.Tag = "SETTINGS"})
            Root.Expand()
            Tree.EndUpdate()
            Return True
        End Function

        Private Function AddBranch(ByVal Nodes As TreeNodeCollection, ByVal Text As String, ByVal Key As String, ByVal Items As BaseCollection) As TreeNode
            Dim Branch As TreeNode = Nodes.Add(Text)
            Branch.Tag = Key
            If Items Is Nothing Then Return Branch
            Try
                If Not Items.Filled Then Items.Fill()
            Catch ex As Exception
                Return Branch
            End Try
            For Each Item As Base In Items
                Branch.Nodes.Add(New TreeNode(Item.ToString) With {.Tag = Item})
            Next
            Return Branch
        End Function

        ''' <summary>
        ''' A project's list branches are filled when opened.
        ''' </summary>
        Private Sub Tree_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles Tree.BeforeExpand
            For Each Child As TreeNode In e.Node.Nodes
                If Child.Nodes.Count > 0 OrElse Not TypeOf e.Node.Tag Is Project Then Continue For
                Dim P As Project = CType(e.Node.Tag, Project)
                Dim Items As BaseCollection = Nothing
                Select Case CStr(Child.Tag)
                    Case "FIELDS" : Items = P.Fields
                    Case "SEPARATORS" : Items = P.Separators
                    Case "DIVIDERS" : Items = P.Dividers
                    Case "ROUTES" : Items = P.Routes
                End Select
                If Items Is Nothing Then Continue For
                Try
                    Items.Fill()
                Catch ex As Exception
                    Continue For
                End Try
                For Each Item As Base In Items
                    Child.Nodes.Add(New TreeNode(Item.ToString) With {.Tag = Item})
                Next
            Next
        End Sub

        Private Function EditorFor(ByVal Item As Object) As UI.Forms.BaseControl
            If TypeOf Item Is Project Then Return New UI.Forms.Project
            If TypeOf Item Is User Then Return New UI.Forms.User
            If TypeOf Item Is Route Then Return New UI.Forms.Route
            If TypeOf Item Is Separator Then Return New UI.Forms.Separator
            If TypeOf Item Is Divider Then Return New UI.Forms.Divider
            If TypeOf Item Is Server Then Return New UI.Forms.Server
            If TypeOf Item Is ServerGroup Then Return New UI.Forms.ServerGroup
            If TypeOf Item Is Vendor Then Return New UI.Forms.Vendor
            If TypeOf Item Is Widget Then Return New UI.Forms.Widget
            If TypeOf Item Is String AndAlso CStr(Item) = "SETTINGS" Then Return New UI.Forms.Settings
            Return Nothing
        End Function

        ''' <summary>
        ''' An item opens its editor; a list branch shows its items in the grid.
        ''' </summary>
        Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree.AfterSelect
            If m_Editor IsNot Nothing Then
                Split.Panel2.Controls.Remove(m_Editor)
                m_Editor.Dispose()
                m_Editor = Nothing
            End If
            ' The project editor reads the fields as they are: a project selected before it was expanded has them filled here.
            If TypeOf e.Node.Tag Is Project AndAlso Not CType(e.Node.Tag, Project).Fields.Filled Then CType(e.Node.Tag, Project).Fields.Fill()
            m_Editor = EditorFor(e.Node.Tag)
            If m_Editor IsNot Nothing Then
                Grid.Visible = False
                m_Editor.FBBusiness = m_FBBusiness
                m_Editor.FBObject = If(TypeOf e.Node.Tag Is String, CObj(m_FBBusiness), e.Node.Tag)
                m_Editor.Dock = DockStyle.Fill
                Split.Panel2.Controls.Add(m_Editor)
            Else
                Dim Rows As New List(Of Base)
                For Each Child As TreeNode In e.Node.Nodes
                    If TypeOf Child.Tag Is Base Then Rows.Add(CType(Child.Tag, Base))
                Next
                Grid.DataSource = Rows
                Grid.Visible = Rows.Count > 0
            End If
            btnSave.Enabled = m_Editor IsNot Nothing
        End Sub

        Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
            If m_Editor Is Nothing Then Exit Sub
            Try
                If m_Editor.FBObjectUpdate() = DialogResult.OK AndAlso Tree.SelectedNode IsNot Nothing AndAlso TypeOf Tree.SelectedNode.Tag Is Base Then
                    Tree.SelectedNode.Text = Tree.SelectedNode.Tag.ToString
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' The host fills the tree's menu for the kind of item right-clicked.
        ''' </summary>
        Private Sub mnuTree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuTree.Opening
            mnuTree.Items.Clear()
            Dim Tag As Object = If(Tree.SelectedNode Is Nothing, Nothing, Tree.SelectedNode.Tag)
            If TypeOf Tag Is Project Then
                RaiseEvent FB_ProjectMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is User Then
                RaiseEvent FB_UserMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Group Then
                RaiseEvent FB_GroupMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Field Then
                RaiseEvent FB_FieldMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Separator Then
                RaiseEvent FB_SeparatorMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Divider Then
                RaiseEvent FB_DividerMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Route Then
                RaiseEvent FB_RouteMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Server Then
                RaiseEvent FB_AutomationServerMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is ServerGroup Then
                RaiseEvent FB_AutomationServerGroupMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Vendor Then
                RaiseEvent FB_VendorMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is Widget Then
                RaiseEvent FB_WidgetMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is String Then
                Select Case CStr(Tag)
                    Case "PROJECTS" : RaiseEvent FB_ProjectsMenuOpening(mnuTree)
                    Case "ROUTES" : RaiseEvent FB_RoutesMenuOpening(mnuTree)
                    Case Else : RaiseEvent FB_MainOptionsMenuOpening(mnuTree)
                End Select
            End If
            e.Cancel = mnuTree.Items.Count = 0
        End Sub

        ''' <summary>
        ''' Opens one item's editor alone (web administration): parameters are the object type and
        ''' its ID.
        ''' </summary>
        Public Sub ShowScreen(ByVal Parameters As ArrayList)
            If Parameters Is Nothing OrElse Parameters.Count < 2 Then Exit Sub
            Dim Item As Object = m_FBBusiness.GetObjectItem(CType(Parameters(0), FBEnumerations.ObjectType), CLng(Parameters(1)))
            Dim Editor As UI.Forms.BaseControl = EditorFor(Item)
            If Editor Is Nothing Then Exit Sub
            Using Frm As New Form
                Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
                Dim OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
                Dim Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                Buttons.Controls.AddRange(New Control() {Cancel, OK})
                Editor.FBBusiness = m_FBBusiness
                Editor.FBObject = Item
                Editor.Dock = DockStyle.Fill
                Frm.Controls.Add(Editor)
                Frm.Controls.Add(Buttons)
                Frm.Size = New Size(800, 600)
                Frm.StartPosition = FormStartPosition.CenterScreen
                If Frm.ShowDialog() = DialogResult.OK Then Editor.FBObjectUpdate()
            End Using
        End Sub

    End Class

End Namespace
