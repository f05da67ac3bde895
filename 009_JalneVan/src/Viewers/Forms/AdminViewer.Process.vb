Namespace Viewers.Forms

    ''' <summary>
    ''' The admin tree's process items: routes, their revisions, automation processes and server
    ''' groups, opened in the process designer (ProcessDesignerHost) and served from their menus:
    ''' Open, Publish, Edit Revision, Rename, Export, Import, Monitor and, for an automation
    ''' process, Run Test. The designer's jobs that need its window (open, publish, export, import)
    ''' are kept apart so the tree's handlers compile without WPF (Mono has none); there they report
    ''' that they cannot run.
    ''' </summary>
    Partial Public Class AdminViewer

        ''' <summary>
        ''' The items of a process node's menu (routes, revisions, automation processes, server groups).
        ''' </summary>
        Private Sub AddProcessMenuItems(ByVal Menu As ContextMenuStrip, ByVal Node As TreeNode)
            If Node Is Nothing Then Exit Sub
            Dim Tag As Object = Node.Tag
            If TypeOf Tag Is RouteCollection Then
                AddMenuItem(Menu, "New", AddressOf mnuNewRoute_Click)
            ElseIf TypeOf Tag Is Route Then
                AddMenuItem(Menu, "Open", AddressOf mnuOpenRoute_Click)
                AddMenuItem(Menu, "Publish", AddressOf mnuPublish_Click)
                AddMenuItem(Menu, "Rename", AddressOf mnuRename_Click)
                AddMenuItem(Menu, "Export", AddressOf mnuExport_Click)
                AddMenuItem(Menu, "Import", AddressOf mnuImport_Click)
                AddMenuItem(Menu, "Monitor", AddressOf mnuMonitor_Click)
                If CType(Tag, Route).IsAutomationProcess Then AddMenuItem(Menu, "Run Test", AddressOf mnuRunTest_Click)
            ElseIf TypeOf Tag Is ProcessRouteRevision Then
                AddMenuItem(Menu, "Open", AddressOf mnuOpenRoute_Click)
                AddMenuItem(Menu, "Publish", AddressOf mnuPublish_Click)
                AddMenuItem(Menu, "Edit Revision", AddressOf mnuEditRevision_Click)
                AddMenuItem(Menu, "Export", AddressOf mnuExport_Click)
            ElseIf TypeOf Tag Is ServerGroup Then
                AddMenuItem(Menu, "Monitor", AddressOf mnuMonitor_Click)
            End If
        End Sub

        ''' <summary>
        ''' A double click on a process node: a route or automation process opens in the process
        ''' designer, their branches a new one. False for other nodes.
        ''' </summary>
        Private Function ProcessNodeDoubleClick(ByVal Node As TreeNode) As Boolean
            Dim Tag As Object = Node.Tag
            If TypeOf Tag Is Route Then
                OpenDesigner(CType(Tag, Route), Nothing)
            ElseIf TypeOf Tag Is RouteCollection Then
                NewRoute(Node)
            Else
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' The route of the selected route or revision node.
        ''' </summary>
        Private Function SelectedRoute() As Route
            Dim Node As TreeNode = Tree.SelectedNode
            If TypeOf Node.Tag Is ProcessRouteRevision Then Return CType(Node.Parent.Parent.Tag, Route)
            Return CType(Node.Tag, Route)
        End Function

        ''' <summary>
        ''' The selected revision, Nothing on a route node (its latest is meant).
        ''' </summary>
        Private Function SelectedRevision() As ProcessRouteRevision
            Return TryCast(Tree.SelectedNode.Tag, ProcessRouteRevision)
        End Function

        ''' <summary>
        ''' Lists a route's revisions again, after a save, an import or a publish.
        ''' </summary>
        Private Sub RefreshRevisions(ByVal R As Route)
            For Each Node As TreeNode In AllNodes(Tree.Nodes)
                If Node.Tag Is R.Revisions Then
                    Node.Nodes.Clear()
                    R.Revisions.Fill()
                    FillBranch(Node)
                    Exit Sub
                End If
            Next
        End Sub

        Private Function AllNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
            Dim All As New List(Of TreeNode)
            For Each Node As TreeNode In Nodes
                All.Add(Node)
                All.AddRange(AllNodes(Node.Nodes))
            Next
            Return All
        End Function

        Private Sub mnuNewRoute_Click(sender As Object, e As System.EventArgs)
            NewRoute(Tree.SelectedNode)
        End Sub

        Private Sub mnuOpenRoute_Click(sender As Object, e As System.EventArgs)
            OpenDesigner(SelectedRoute(), SelectedRevision())
        End Sub

        Private Sub mnuPublish_Click(sender As Object, e As System.EventArgs)
            Dim R As Route = SelectedRoute()
            Try
                PublishHost(R, SelectedRevision())
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            RefreshRevisions(R)
        End Sub

        Private Sub mnuExport_Click(sender As Object, e As System.EventArgs)
            Try
                ExportHost(SelectedRoute(), SelectedRevision())
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Sub mnuImport_Click(sender As Object, e As System.EventArgs)
            Dim R As Route = SelectedRoute()
            Try
                ImportHost(R)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            RefreshRevisions(R)
        End Sub

        ''' <summary>
        ''' The monitoring graph of the selected automation process or route, or of the selected
        ''' server group (ProcessMonitor).
        ''' </summary>
        Private Sub mnuMonitor_Click(sender As Object, e As System.EventArgs)
            Try
                MonitorHost(Tree.SelectedNode.Tag)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Renames the route or automation process (frmAutomationProcessRename); once saved, its editor
        ''' shows it again, as selecting its node does. A refused save puts the old names back.
        ''' </summary>
        Private Sub mnuRename_Click(sender As Object, e As System.EventArgs)
            Dim Node As TreeNode = Tree.SelectedNode
            Dim R As Route = SelectedRoute()
            Dim Dialog As New frmAutomationProcessRename With {.ProcessName = R.ToString}
            If Dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim OldName As String = R.Name, OldDisplayName As String = R.DisplayName
            R.Name = Dialog.ProcessName
            R.DisplayName = Dialog.ProcessName
            Try
                R.Save()
                Node.Text = R.ToString
                Tree_AfterSelect(Tree, New TreeViewEventArgs(Node))
            Catch ex As Exception
                R.Name = OldName
                R.DisplayName = OldDisplayName
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Edits the selected revision's display name and whether it is hidden (frmEditRevision); the
        ''' route it published takes both. The name may not be another route's of the list.
        ''' </summary>
        Private Sub mnuEditRevision_Click(sender As Object, e As System.EventArgs)
            Dim Node As TreeNode = Tree.SelectedNode
            Dim Revision As ProcessRouteRevision = CType(Node.Tag, ProcessRouteRevision)
            Dim R As Route = SelectedRoute()
            Dim Published As Route = Nothing
            If Revision.PublishedRouteID <> 0 Then Published = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, Revision.PublishedRouteID), Route)
            Dim Names As New List(Of String)
            For Each Other As Route In CType(Node.Parent.Parent.Parent.Tag, RouteCollection)
                If Other IsNot R Then Names.Add(Other.ToString)
            Next
            Dim Dialog As New frmEditRevision With {.NewDisplayName = If(Revision.DisplayName, R.ToString), .HidePublished = Revision.Hidden, .ProcessNameList = Names,
                .RevisionNamesList = R.Revisions.OfType(Of ProcessRouteRevision)().Select(Function(v) v.DisplayName).ToList()}
            If Dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Revision.DisplayName = Dialog.NewDisplayName
            Revision.Hidden = Dialog.HidePublished
            Try
                Revision.Save()
                If Published IsNot Nothing Then
                    Published.Name = Dialog.NewDisplayName
                    Published.DisplayName = Dialog.NewDisplayName
                    Published.Hidden = Dialog.HidePublished
                    Published.Save()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Node.Text = Revision.ToString
        End Sub

        ''' <summary>
        ''' A test run of the automation process: frmRunAutomationTests picks a server group among
        ''' those that run the process's type, and on OK the process is started there (StartProcess).
        ''' </summary>
        Private Sub mnuRunTest_Click(sender As Object, e As System.EventArgs)
            Dim R As Route = CType(Tree.SelectedNode.Tag, Route)
            Dim Tests As New WindowsUI.frmRunAutomationTests With {.FBBusiness = m_FBBusiness, .RouteType = R.RouteType}
            Try
                Tests.LoadServerGroupControl(m_FBBusiness)
                If Tests.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                StartProcess(R, Tests.ServerGroupID)
                MessageBox.Show(My.Resources.Process_Designer_ProcessStarted, Me.Text)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Starts an automation process on a server group, as the find action hands its work to the
        ''' automation servers: a pending automation event of the process's first step (of the route
        ''' its latest published revision made, else of its own steps) on that server group.
        ''' </summary>
        Private Sub StartProcess(ByVal R As Route, ByVal ServerGroupID As Long)
            Dim Runs As Route = R
            R.Revisions.Filter.LoadDiagram = False
            R.Revisions.Fill()
            Dim Published As ProcessRouteRevision = R.Revisions.GetLatestPublishedRevision()
            If Published IsNot Nothing Then Runs = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, Published.PublishedRouteID), Route)
            Runs.RouteSteps.Fill()
            Dim First As RouteStep = Runs.RouteSteps.OfType(Of RouteStep)().OrderBy(Function(s) s.StepNumber).FirstOrDefault()
            Dim AE As New AutomationEvent
            AE.ServerGroupID = ServerGroupID
            AE.Priority = 1
            AE.Status = FBEnumerations.AutomationEventStatus.Pending
            AE.StartTime = Now
            AE.ExpireDate = Now
            AE.Description = R.ToString
            If First IsNot Nothing Then AE.RouteStepID = First.RouteStepID
            m_FBBusiness.SaveObjectItem(AE)
        End Sub

        ''' <summary>
        ''' Opens a route in the process designer, on a revision or its latest.
        ''' </summary>
        Private Sub OpenDesigner(ByVal R As Route, ByVal Revision As ProcessRouteRevision)
            Try
                OpenHost(R, Revision)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            If R.RouteID <> 0 Then RefreshRevisions(R)
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub OpenHost(ByVal R As Route, ByVal Revision As ProcessRouteRevision)
            ProcessDesignerHost.Open(m_FBBusiness, R, Tree, Revision)
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub PublishHost(ByVal R As Route, ByVal Revision As ProcessRouteRevision)
            ProcessDesignerHost.Publish(m_FBBusiness, R, Tree, Revision)
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub ExportHost(ByVal R As Route, ByVal Revision As ProcessRouteRevision)
            ProcessDesignerHost.Export(m_FBBusiness, R, Tree, Revision)
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub ImportHost(ByVal R As Route)
            ProcessDesignerHost.Import(m_FBBusiness, R, Tree)
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub MonitorHost(ByVal Item As Object)
            If TypeOf Item Is ServerGroup Then
                ProcessMonitor.ShowServerGroup(m_FBBusiness, CType(Item, ServerGroup))
            Else
                ProcessMonitor.ShowProcess(m_FBBusiness, SelectedRoute())
            End If
        End Sub

        ''' <summary>
        ''' A new route of the project (a process route, whose published revisions documents run
        ''' on), or on the automation branch a new process of the type frmAutomationProcessSelector
        ''' picks (of the first project, warned of Active Directory while System Settings has no user
        ''' domain), drawn in the process designer; it is in the branch's routes, and once saved it
        ''' joins the branch.
        ''' </summary>
        Private Sub NewRoute(ByVal Branch As TreeNode)
            Dim R As New Route With {.Name = "New Route", .DisplayName = "New Route", .RouteType = FBEnumerations.RouteType.Process}
            Dim Owner As Project
            If Branch.Tag Is m_FBBusiness.AutomationProcesses Then
                If Not m_FBBusiness.Settings.Filled Then m_FBBusiness.Settings.Fill()
                Dim Selector As New UI.Forms.frmAutomationProcessSelector With {.FBBusiness = m_FBBusiness, .IndexingTemplatesFound = TemplatesFound(),
                    .ADSyncEnabled = Not String.IsNullOrWhiteSpace(m_FBBusiness.Settings.GetPropertyValue("UserDomain"))}
                If Selector.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                R.RouteType = Selector.SelectedType
                R.Name = Selector.SelectedType.ToString
                Owner = m_FBBusiness.Projects(0)
            Else
                Owner = CType(Branch.Parent.Tag, Project)
            End If
            Dim Routes As RouteCollection = CType(Branch.Tag, RouteCollection)
            R.ProjectID = Owner.ProjectID
            Routes.Add(R)
            OpenDesigner(R, Nothing)
            If R.RouteID <> 0 Then
                AddItemNode(Branch, R)
            Else
                Routes.Remove(R)
            End If
        End Sub

        ''' <summary>
        ''' Whether any project keeps an indexing template (an auto-index process needs one).
        ''' </summary>
        Private Function TemplatesFound() As Boolean
            For Each P As Project In m_FBBusiness.Projects
                If Not P.Templates.Filled Then P.Templates.Fill()
                If P.Templates.Count > 0 Then Return True
            Next
            Return False
        End Function

    End Class

End Namespace
