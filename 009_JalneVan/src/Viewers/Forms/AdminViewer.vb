Imports JalneVan.Interfaces.Viewers

Namespace Viewers.Forms

    ''' <summary>
    ''' Central administration (hosted by frmMainAdminViewer): a tree of the repository's projects
    ''' (with the lists each holds), users, groups, automation processes and events, servers,
    ''' vendors, widgets and system settings with the error console. Choosing an item opens its
    ''' editor from UI.Forms on the right; Save writes it back. A right click fills the menu with
    ''' the viewer's own items (New, Delete, the process items), then raises the FB_...MenuOpening
    ''' event of the kind chosen, for the host to add its own.
    ''' </summary>
    Partial Public Class AdminViewer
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
        Private WithEvents mnuGrid As New ContextMenuStrip
        Private m_Editor As Control

        Public Sub New()
            Split.Dock = DockStyle.Fill
            ' The tree keeps its width when the window is sized; the editors take the rest.
            Split.FixedPanel = FixedPanel.Panel1
            Tree.Dock = DockStyle.Fill
            Tree.HideSelection = False
            Tree.ContextMenuStrip = mnuTree
            Grid.ContextMenuStrip = mnuGrid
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
            Split.SplitterDistance = 250
            Tree.BeginUpdate()
            Tree.Nodes.Clear()
            Dim Root As TreeNode = AddBranch(Tree.Nodes, "Projects", m_FBBusiness.Projects)
            AddBranch(Tree.Nodes, "Users", m_FBBusiness.Users)
            AddBranch(Tree.Nodes, "Groups", m_FBBusiness.Groups)
            m_FBBusiness.AutomationProcesses.Filter.Type = FBEnumerations.RouteType.AllAutomation
            AddBranch(Tree.Nodes, "Automation", m_FBBusiness.AutomationProcesses).Nodes.Add(New TreeNode("Automation Events") With {.Tag = "EVENTS"})
            AddBranch(Tree.Nodes, "Automation Servers", m_FBBusiness.Servers)
            AddBranch(Tree.Nodes, "Automation Server Groups", m_FBBusiness.ServerGroups)
            AddBranch(Tree.Nodes, "Vendors", m_FBBusiness.Vendors)
            AddBranch(Tree.Nodes, "Widgets", m_FBBusiness.Widgets)
            Dim Settings As TreeNode = Tree.Nodes.Add("System Settings")
            Settings.Tag = "SETTINGS"
            Settings.Nodes.Add(New TreeNode("Error Console") With {.Tag = "ERRORS"})
            Root.Expand()
            Tree.EndUpdate()
            Return True
        End Function

        ''' <summary>
        ''' A list branch holds its collection as Tag.
        ''' </summary>
        Private Function AddBranch(ByVal Nodes As TreeNodeCollection, ByVal Text As String, ByVal Items As BaseCollection) As TreeNode
            Dim Branch As TreeNode = Nodes.Add(Text)
            Branch.Tag = Items
            FillBranch(Branch)
            Return Branch
        End Function

        ''' <summary>
        ''' Lists a branch's items, each with the empty branches of the lists it holds (Branches).
        ''' </summary>
        Private Sub FillBranch(ByVal Branch As TreeNode)
            Dim Items As BaseCollection = CType(Branch.Tag, BaseCollection)
            Try
                If Not Items.Filled Then Items.Fill()
            Catch ex As Exception
                Exit Sub
            End Try
            For Each Item As Base In Items
                AddItemNode(Branch, Item)
            Next
        End Sub

        ''' <summary>
        ''' An item's text in the tree: its ToString, or for a form and a plug-in (whose ToString is
        ''' the class name) its name, for a form's group the name of its user group.
        ''' </summary>
        Private Function NodeText(ByVal Item As Base) As String
            If TypeOf Item Is Eform Then Return CType(Item, Eform).Name
            If TypeOf Item Is Plugin Then Return CType(Item, Plugin).Name
            If TypeOf Item Is JalneVan.EformGroup Then
                ' A new one (no user group yet) has no text, so it reads as the other new items.
                If CType(Item, JalneVan.EformGroup).GroupID = 0 Then Return String.Empty
                Dim G As Group = m_FBBusiness.Groups.FindGroup(CType(Item, JalneVan.EformGroup).GroupID)
                Return If(G Is Nothing, CStr(CType(Item, JalneVan.EformGroup).GroupID), G.ToString)
            End If
            Return Item.ToString
        End Function

        ''' <summary>
        ''' The lists an item holds, as text and collection pairs: a project's (its files are the
        ''' indexing queue, its templates the zonal OCR and document-type templates), a route's
        ''' steps and revisions, a form process's steps, a form's groups.
        ''' </summary>
        Private Function Branches(ByVal Item As Base) As Object()
            If TypeOf Item Is Project Then
                With CType(Item, Project)
                    Return New Object() {"Fields", .Fields, "Separators", .Separators, "Dividers", .Dividers, "Labels", .Labels,
                        "Routes", .Routes, "Forms", .Eforms, "Form Processes", .EformProcesses, "Checklists", .Checklist,
                        "Overlays", .Overlays, "Batches", .Batches, "Reasons", .Reasons, "Plugins", .Plugins,
                        "Templates", .Templates, "Archives", .Archives, "Indexing Queue", .Files}
                End With
            End If
            If TypeOf Item Is Route Then Return New Object() {"Steps", CType(Item, Route).RouteSteps, "Revisions", CType(Item, Route).Revisions}
            If TypeOf Item Is JalneVan.EformProcess Then Return New Object() {"Steps", CType(Item, JalneVan.EformProcess).Steps}
            If TypeOf Item Is Eform Then Return New Object() {"Groups", CType(Item, Eform).Groups}
            Return New Object() {}
        End Function

        ''' <summary>
        ''' An item's list branches are filled when it is opened.
        ''' </summary>
        Private Sub Tree_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles Tree.BeforeExpand
            If Not TypeOf e.Node.Tag Is Base Then Exit Sub
            For Each Child As TreeNode In e.Node.Nodes
                If Child.Nodes.Count = 0 AndAlso TypeOf Child.Tag Is BaseCollection Then FillBranch(Child)
            Next
        End Sub

        ''' <summary>
        ''' The editor of an item from UI.Forms. The archive list edits a new archive of the project's
        ''' documents (ArchiveCreator); items without an editor of their own show their properties (ExtProp).
        ''' </summary>
        Private Function EditorFor(ByVal Item As Object) As Control
            If TypeOf Item Is Project Then Return New UI.Forms.Project
            If TypeOf Item Is User Then Return New UI.Forms.User
            If TypeOf Item Is Route Then Return New UI.Forms.Route
            If TypeOf Item Is RouteStep Then Return New UI.Forms.RouteStep
            If TypeOf Item Is Separator Then Return New UI.Forms.Separator
            If TypeOf Item Is Divider Then Return New UI.Forms.Divider
            If TypeOf Item Is ChecklistDef Then Return New UI.Forms.CheckListDef
            If TypeOf Item Is Overlay Then Return New UI.Forms.ColdOverlays
            If TypeOf Item Is JalneVan.EformProcess Then Return New UI.Forms.EformProcess
            If TypeOf Item Is JalneVan.EformProcessStep Then Return New UI.Forms.EformProcessStep
            If TypeOf Item Is JalneVan.EformGroup Then Return New UI.Forms.EformGroup
            If TypeOf Item Is Reason Then Return New UI.Forms.Reason
            If TypeOf Item Is Plugin Then Return New UI.Forms.Plugin
            If TypeOf Item Is Archive Then Return New UI.Forms.Archive
            If TypeOf Item Is ArchiveCollection Then
                ' Create spends its archive (its documents are disposed once written): the next Create gets a new one.
                Dim P As Project = CType(CType(Item, ArchiveCollection).FindParent(FBEnumerations.ObjectType.Project), Project)
                Return New UI.Forms.ArchiveCreator With {.Archive = ProjectArchive(P), .NewArchive = Function() ProjectArchive(P)}
            End If
            If TypeOf Item Is Server Then Return New UI.Forms.Server
            If TypeOf Item Is ServerGroup Then Return New UI.Forms.ServerGroup With {.MyBiz = CType(m_FBBusiness, Business.Standard)}
            If TypeOf Item Is Vendor Then Return New UI.Forms.Vendor
            If TypeOf Item Is Widget Then Return New UI.Forms.Widget
            If TypeOf Item Is Field OrElse TypeOf Item Is Group OrElse TypeOf Item Is ProjectLabel OrElse TypeOf Item Is Batch OrElse TypeOf Item Is Eform OrElse TypeOf Item Is ProcessRouteRevision Then Return New UI.Forms.ExtProp
            If TypeOf Item Is String AndAlso CStr(Item) = "SETTINGS" Then Return New UI.Forms.Settings
            If TypeOf Item Is String AndAlso CStr(Item) = "ERRORS" Then Return New UI.Forms.FBExceptionConsole(m_FBBusiness)
            If TypeOf Item Is String AndAlso CStr(Item) = "EVENTS" Then Return New UI.Forms.AutomationEvent With {.Context = New RoutingRuleContextAE With {.Business = m_FBBusiness, .AutomationEventFilter = New Filter.AutomationEventFilter}}
            Return Nothing
        End Function

        ''' <summary>
        ''' A new archive of every document of the project, as ArchiveCreator writes it. The documents
        ''' are read afresh: those of an archive already created were disposed.
        ''' </summary>
        Private Function ProjectArchive(ByVal P As Project) As Archive
            Dim A As New Archive With {.Name = P.Name, .ProjectID = P.ProjectID}
            m_FBBusiness.WireObject(A)
            If Not P.Files.Filled Then P.Files.Fill()
            For Each F As File In P.Files
                F.Documents.Fill()
                For Each D As Document In F.Documents
                    A.Documents.Add(D, False)
                Next
            Next
            A.Documents.SetFilled(True)
            Return A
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
            ' An editor that cannot be built or read its item (settings a connection does not hold) is reported, not shown.
            Try
                m_Editor = EditorFor(e.Node.Tag)
                If TypeOf m_Editor Is UI.Forms.BaseControl Then
                    CType(m_Editor, UI.Forms.BaseControl).FBBusiness = m_FBBusiness
                    CType(m_Editor, UI.Forms.BaseControl).FBObject = If(TypeOf e.Node.Tag Is Base, e.Node.Tag, CObj(m_FBBusiness))
                End If
            Catch ex As Exception
                If m_Editor IsNot Nothing Then m_Editor.Dispose()
                m_Editor = Nothing
                btnSave.Enabled = False
                FBFunctions.HandleError(ex, ex.Message, m_FBBusiness)
                Return
            End Try
            If m_Editor IsNot Nothing Then
                Grid.Visible = False
                m_Editor.Dock = DockStyle.Fill
                ' Added hidden and then shown, so that an editor that fills itself when it becomes
                ' visible (ArchiveCreator's sizes) does so.
                m_Editor.Visible = False
                Split.Panel2.Controls.Add(m_Editor)
                m_Editor.Visible = True
                If TypeOf m_Editor Is UI.Forms.AutomationEvent Then CType(m_Editor, UI.Forms.AutomationEvent).Bind()
            Else
                Dim Rows As New List(Of Base)
                For Each Child As TreeNode In e.Node.Nodes
                    If TypeOf Child.Tag Is Base Then Rows.Add(CType(Child.Tag, Base))
                Next
                Grid.DataSource = Rows
                Grid.Visible = Rows.Count > 0
            End If
            btnSave.Enabled = TypeOf m_Editor Is UI.Forms.BaseControl
        End Sub

        ''' <summary>
        ''' A double click opens the form that serves the node: the fields' display order, the documents
        ''' waiting at a route's steps, a file's line items (indexing queue), a template's setup, a
        ''' server group's test run; a route or automation process opens in the process designer,
        ''' their branches a new one.
        ''' </summary>
        Private Sub Tree_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseDoubleClick
            Dim Tag As Object = e.Node.Tag
            Dim Frm As Form = Nothing
            If TypeOf Tag Is FieldCollection Then
                Frm = New UI.Forms.frmFieldDisplayOrder(CType(Tag, FieldCollection))
            ElseIf TypeOf Tag Is RouteStepCollection Then
                Dim R As Route = CType(e.Node.Parent.Tag, Route)
                Dim P As Project = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, R.ProjectID), Project)
                Dim Docs As New DocumentCollection
                R.RoutedItems.Fill()
                For Each RI As RoutedItem In R.RoutedItems
                    Docs.Add(RI.GetRoutedItemObject, False)
                Next
                If Not P.Files.Filled Then P.Files.Fill()
                Frm = New frmDocumentsInProcess(m_FBBusiness, R, P, R.RoutedItems, Docs, P.Files)
            ElseIf TypeOf Tag Is File AndAlso TypeOf e.Node.Parent.Tag Is FileCollection Then
                Dim P As Project = CType(e.Node.Parent.Parent.Tag, Project)
                Dim Indexing As New UI.Forms.frmIndexing
                Indexing.ShowData(CType(m_FBBusiness, Business.Standard), P, CType(Tag, File), New FileRelation With {.ProjectID = P.ProjectID, .RelatedProjectID = P.ProjectID})
                Frm = Indexing
            ElseIf TypeOf Tag Is Template Then
                Frm = TemplateSetup(CType(e.Node.Parent.Parent.Tag, Project), CType(Tag, Template), FBEnumerations.Operation.Edit)
            ElseIf ProcessNodeDoubleClick(e.Node) Then
                Exit Sub
            End If
            If Frm Is Nothing Then Exit Sub
            If Frm.ShowDialog(Me) = DialogResult.OK AndAlso TypeOf Tag Is FieldCollection Then
                For Each F As Field In CType(Tag, FieldCollection)
                    F.Save()
                Next
            End If
        End Sub

        ''' <summary>
        ''' The zonal OCR or document-type template setup of a project's template, in the given
        ''' operation (Add for a new template, Edit for one of the Templates branch).
        ''' </summary>
        Private Function TemplateSetup(ByVal P As Project, ByVal T As Template, ByVal Operation As FBEnumerations.Operation) As UI.Forms.frmZonalOCRTemplateSetup
            Dim Setup As New UI.Forms.frmZonalOCRTemplateSetup
            Setup.FBBusiness = CType(m_FBBusiness, Business.Standard)
            Setup.CurrentProject = P
            Setup.CurrentTemplate = T
            Setup.TemplateID = CInt(T.TemplateID)
            Setup.Operation = Operation.ToString
            Return Setup
        End Function

        ''' <summary>
        ''' Writes the editor back into its item (FBObjectUpdate) and saves the item through its
        ''' business object, as an editor's dialog and its caller do (frmMain, then the item's Save);
        ''' a form's group is saved through its form's groups (EformGroupCollection.Sync), as 009
        ''' saves them. An editor that refuses (Cancel, Abort or Retry) has shown why; a refused
        ''' save (a read-only archive) shows its message.
        ''' </summary>
        Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
            If Not TypeOf m_Editor Is UI.Forms.BaseControl Then Exit Sub
            Try
                Select Case CType(m_Editor, UI.Forms.BaseControl).FBObjectUpdate()
                    Case DialogResult.Cancel, DialogResult.Abort, DialogResult.Retry
                        Exit Sub
                End Select
                If Tree.SelectedNode IsNot Nothing AndAlso TypeOf Tree.SelectedNode.Tag Is Base Then
                    If TypeOf Tree.SelectedNode.Tag Is JalneVan.EformGroup Then
                        CType(Tree.SelectedNode.Parent.Tag, EFormGroupCollection).Sync()
                    Else
                        CType(Tree.SelectedNode.Tag, Base).Save()
                    End If
                    Tree.SelectedNode.Text = NodeText(CType(Tree.SelectedNode.Tag, Base))
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' The host fills the tree's menu for the kind of item (or list of items) right-clicked.
        ''' </summary>
        Private Sub mnuTree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuTree.Opening
            mnuTree.Items.Clear()
            Dim Tag As Object = If(Tree.SelectedNode Is Nothing, Nothing, Tree.SelectedNode.Tag)
            AddItemMenuItems(mnuTree, Tree.SelectedNode)
            AddProcessMenuItems(mnuTree, Tree.SelectedNode)
            If Tag Is m_FBBusiness.AutomationProcesses OrElse (TypeOf Tag Is String AndAlso CStr(Tag) = "EVENTS") Then
                RaiseEvent FB_AutomationMenuOpening(mnuTree)
            ElseIf TypeOf Tag Is String OrElse Tag Is Nothing Then
                RaiseEvent FB_MainOptionsMenuOpening(mnuTree)
            Else
                Select Case TypeName(Tag)
                    Case "ProjectCollection" : RaiseEvent FB_ProjectsMenuOpening(mnuTree)
                    Case "Project" : RaiseEvent FB_ProjectMenuOpening(mnuTree)
                    Case "RouteCollection" : RaiseEvent FB_RoutesMenuOpening(mnuTree)
                    Case "Route" : RaiseEvent FB_RouteMenuOpening(mnuTree)
                    Case "ArchiveCollection", "Archive" : RaiseEvent FB_ArchiveMenuOpening(mnuTree)
                    Case "FileCollection", "File" : RaiseEvent FB_IndexingQueueMenuOpening(mnuTree)
                    Case "ProcessRouteRevisionCollection", "ProcessRouteRevision" : RaiseEvent FB_RevisionMenuOpening(mnuTree)
                    Case "RouteStepCollection", "RouteStep" : RaiseEvent FB_RouteStepMenuOpening(mnuTree)
                    Case "FieldCollection", "Field" : RaiseEvent FB_FieldMenuOpening(mnuTree)
                    Case "EformCollection", "Eform", "EFormGroupCollection", "EformGroup" : RaiseEvent FB_EformMenuOpening(mnuTree)
                    Case "EformProcessCollection", "EformProcess" : RaiseEvent FB_EformProcessMenuOpening(mnuTree)
                    Case "EformProcessStepCollection", "EformProcessStep" : RaiseEvent FB_EformProcessStepMenuOpening(mnuTree)
                    Case "ChecklistDefCollection", "ChecklistDef" : RaiseEvent FB_ChecklistDefMenuOpening(mnuTree)
                    Case "OverlayCollection", "Overlay" : RaiseEvent FB_OverlayMenuOpening(mnuTree)
                    Case "BatchCollection", "Batch" : RaiseEvent FB_BatchMenuOpening(mnuTree)
                    Case "SeparatorCollection", "Separator" : RaiseEvent FB_SeparatorMenuOpening(mnuTree)
                    Case "DividerCollection", "Divider" : RaiseEvent FB_DividerMenuOpening(mnuTree)
                    Case "LabelCollection", "ProjectLabel" : RaiseEvent FB_LabelMenuOpening(mnuTree)
                    Case "PluginCollection", "Plugin" : RaiseEvent FB_PluginMenuOpening(mnuTree)
                    Case "ReasonCollection", "Reason" : RaiseEvent FB_ReasonMenuOpening(mnuTree)
                    Case "UserCollection", "User" : RaiseEvent FB_UserMenuOpening(mnuTree)
                    Case "GroupCollection", "Group" : RaiseEvent FB_GroupMenuOpening(mnuTree)
                    Case "ServerCollection", "Server" : RaiseEvent FB_AutomationServerMenuOpening(mnuTree)
                    Case "ServerGroupCollection", "ServerGroup" : RaiseEvent FB_AutomationServerGroupMenuOpening(mnuTree)
                    Case "VendorCollection", "Vendor" : RaiseEvent FB_VendorMenuOpening(mnuTree)
                    Case "WidgetCollection", "Widget" : RaiseEvent FB_WidgetMenuOpening(mnuTree)
                End Select
            End If
            e.Cancel = mnuTree.Items.Count = 0
        End Sub

        ''' <summary>
        ''' The grid's menu, when it lists projects or form processes.
        ''' </summary>
        Private Sub mnuGrid_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuGrid.Opening
            mnuGrid.Items.Clear()
            Dim Tag As Object = If(Tree.SelectedNode Is Nothing, Nothing, Tree.SelectedNode.Tag)
            If TypeOf Tag Is ProjectCollection Then RaiseEvent FB_ProjectGridMenuOpening(mnuGrid)
            If TypeOf Tag Is EformProcessCollection Then RaiseEvent FB_EformProcessGridMenuOpening(mnuGrid)
            e.Cancel = mnuGrid.Items.Count = 0
        End Sub

        ''' <summary>
        ''' Opens one item's editor alone (web administration): parameters are the object type and
        ''' its ID.
        ''' </summary>
        Public Sub ShowScreen(ByVal Parameters As ArrayList)
            If Parameters Is Nothing OrElse Parameters.Count < 2 Then Exit Sub
            Dim Item As Object = m_FBBusiness.GetObjectItem(CType(Parameters(0), FBEnumerations.ObjectType), CLng(Parameters(1)))
            Dim Editor As UI.Forms.BaseControl = TryCast(EditorFor(Item), UI.Forms.BaseControl)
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
