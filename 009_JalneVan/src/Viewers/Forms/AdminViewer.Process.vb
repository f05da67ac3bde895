Namespace Viewers.Forms

    ''' <summary>
    ''' The admin tree's process items: routes, their revisions, automation processes and server
    ''' groups, opened in the process designer (ProcessDesignerHost) and served from their menus.
    ''' </summary>
    Partial Public Class AdminViewer

        ''' <summary>
        ''' The items of a process node's menu (routes, revisions, automation processes, server groups).
        ''' </summary>
        Private Sub AddProcessMenuItems(ByVal Menu As ContextMenuStrip, ByVal Node As TreeNode)
        End Sub

        ''' <summary>
        ''' A double click on a process node: a route or automation process opens in the process
        ''' designer, their branches a new one, a server group its test run. False for other nodes.
        ''' </summary>
        Private Function ProcessNodeDoubleClick(ByVal Node As TreeNode) As Boolean
            Dim Tag As Object = Node.Tag
            If TypeOf Tag Is ServerGroup Then
                Dim Tests As New WindowsUI.frmRunAutomationTests With {.FBBusiness = m_FBBusiness, .ServerGroupID = CType(Tag, ServerGroup).ServerGroupID}
                Tests.LoadServerGroupControl(m_FBBusiness)
                Tests.ShowDialog(Me)
            ElseIf TypeOf Tag Is Route Then
                OpenDesigner(CType(Tag, Route))
            ElseIf TypeOf Tag Is RouteCollection Then
                NewRoute(Node)
            Else
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Opens a route in the process designer. Kept apart so the tree's handlers compile without
        ''' WPF (Mono has none); there the designer reports that it cannot open.
        ''' </summary>
        Private Sub OpenDesigner(ByVal R As Route)
            Try
                OpenHost(R)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub OpenHost(ByVal R As Route)
            ProcessDesignerHost.Open(m_FBBusiness, R, Tree)
        End Sub

        ''' <summary>
        ''' A new route of the project, or on the automation branch a new process of the type
        ''' frmAutomationProcessSelector picks, drawn in the process designer; once saved it joins the branch.
        ''' </summary>
        Private Sub NewRoute(ByVal Branch As TreeNode)
            Dim R As New Route With {.Name = "New Route", .RouteType = FBEnumerations.RouteType.Regular}
            If Branch.Tag Is m_FBBusiness.AutomationProcesses Then
                Dim Selector As New UI.Forms.frmAutomationProcessSelector With {.FBBusiness = m_FBBusiness}
                If Selector.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                R.RouteType = Selector.SelectedType
                R.Name = Selector.SelectedType.ToString
                R.ProjectID = m_FBBusiness.Projects(0).ProjectID
            Else
                R.ProjectID = CType(Branch.Parent.Tag, Project).ProjectID
            End If
            m_FBBusiness.WireObject(R)
            OpenDesigner(R)
            If R.RouteID <> 0 Then Branch.Nodes.Add(New TreeNode(R.ToString) With {.Tag = R})
        End Sub

    End Class

End Namespace
