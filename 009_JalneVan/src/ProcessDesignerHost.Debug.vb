Imports DiagramDesigner
Imports DiagramDesigner.Resources

''' <summary>
''' The process designer's debug tab (see ProcessDesignerHost).
''' </summary>
Partial Public Class ProcessDesignerHost

    ''' <summary>
    ''' The debug run going on (its hidden route) and the pause panel shown on its paused item.
    ''' </summary>
    Private m_DebugRun As ProcessDebugRun
    Private m_DebugPanel As DebugPausedPanel

    ''' <summary>
    ''' Joins the debug tab's requests (called as the host is made): a double click on the listed
    ''' document starts the run; leaving the debug tab or closing the window drops the debug route.
    ''' </summary>
    Private Sub InitializeDebug()
        AddHandler m_Window.debuggerDocumentList.MouseDoubleClick, AddressOf DebuggerDocumentList_MouseDoubleClick
        AddHandler m_Window.designTab.GotFocus, AddressOf DesignTab_GotFocus
        AddHandler m_Window.Closing, AddressOf Window_Closing
    End Sub

    ''' <summary>
    ''' The debug tab: the design canvas's request puts the diagram on the debugger canvas; the
    ''' debugger canvas's own request (as it loads) asks for the sample document the debug run uses
    ''' and lists it. A click on a step of the debugger canvas sets or clears its pause mark
    ''' (DesignerItem.PauseButtonPressed); a double click on the listed document compiles the
    ''' debugger canvas, where the extensions make a pause of each mark, and runs the document
    ''' through it (Diagram_Debug_Start).
    ''' </summary>
    Private Sub Canvas_DebugRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Debugger As DesignerCanvas = m_Window.debuggerCanvas
        If sender Is m_Window.designerCanvas Then
            Debugger.DebugMode = True
            Debugger.LoadDiagram(m_Window.designerCanvas.GetDiagramXml())
            Exit Sub
        End If
        Dim StartItem As StartStencil = Start(Debugger)
        Dim Pick As New frmWFDebugDocSelect(m_Window.DesignerMode) With {.Project = m_Context.Project}
        If StartItem Is Nothing OrElse Pick.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Doc As Document = Pick.selectedDocs(0)
        StartItem.DebugDocs = Doc.DocumentID.ToString
        m_Context.Document = Doc
        m_Window.debuggerDocumentList.Items.Clear()
        m_Window.debuggerDocumentList.Items.Add(New DebuggerDocSelectHelper With {.Text = Doc.ToString, .Tag = Doc})
    End Sub

    Private Sub DebuggerDocumentList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Dim Picked As DebuggerDocSelectHelper = TryCast(m_Window.debuggerDocumentList.SelectedItem, DebuggerDocSelectHelper)
        If Picked Is Nothing Then Exit Sub
        Diagram_Debug_Start(CType(Picked.Tag, Document))
    End Sub

    Private Sub DesignTab_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        DropDebugRoute()
    End Sub

    Private Sub Window_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        DropDebugRoute()
    End Sub

    ''' <summary>
    ''' Compiles the debugger canvas (DebugMode: the marked steps pause) into a new hidden debug
    ''' route and starts the document on it; each pause of the run comes back as the business's
    ''' FBEvent_Workflow_DebugEvent (Business_DebugEvent). A run already going on is dropped first.
    ''' </summary>
    Private Sub Diagram_Debug_Start(ByVal Doc As Document)
        DropDebugRoute()
        Try
            m_DebugRun = New ProcessDebugRun(m_Context.Business, m_Context.Route, Compile(m_Window.debuggerCanvas))
            AddHandler m_Context.Business.FBEvent_Workflow_DebugEvent, AddressOf Business_DebugEvent
            m_DebugRun.Start(Doc)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' A debug action of the debug run: the details tabs show the item where it is; a pause stops
    ''' the step (StopStep) and shows the pause panel on the step's designer item, a continue lets
    ''' the run go on.
    ''' </summary>
    Private Sub Business_DebugEvent(ByVal Act As Action, ByVal DebugEv As Actions.DebugAction.DebugEventEnum, ByRef ReturnResult As FBEnumerations.RoutingRuleResult)
        Dim Ctx As RoutingRuleContext = Act.Context
        If m_DebugRun Is Nothing OrElse Ctx.Route Is Nothing OrElse Ctx.Route.RouteID <> m_DebugRun.Route.RouteID Then Exit Sub
        m_DebugRun.Item = Ctx.RoutedItem
        Dim Item As DesignerItem = Items(m_Window.debuggerCanvas).FirstOrDefault(Function(i) i.IDCode = Ctx.RouteStep.IDCode)
        ShowDebugDetails(Ctx, Item)
        If DebugEv <> Actions.DebugAction.DebugEventEnum.Pause OrElse Item Is Nothing Then
            ReturnResult = FBEnumerations.RoutingRuleResult.Normal
            Exit Sub
        End If
        ShowPausedPanel(CType(Act, Actions.DebugAction), Item)
        ReturnResult = FBEnumerations.RoutingRuleResult.StopStep
    End Sub

    ''' <summary>
    ''' The pause panel beside the paused item: the action's text, the step, the step's users
    ''' (DebugUserListPanel) and a button for each connection leaving the item.
    ''' </summary>
    Private Sub ShowPausedPanel(ByVal Act As Actions.DebugAction, ByVal Item As DesignerItem)
        Dim Debugger As DesignerCanvas = m_Window.debuggerCanvas
        RemovePausedPanel()
        m_DebugPanel = New DebugPausedPanel With {.AttachedDesignerItem = Item, .AttachedCanvas = Debugger, .PausedDescription = Act.PausedPanelText, .RouteStepInfo = Act.Context.RouteStep.Name}
        For Each StepUser As User In StepUsers(Act.Context.RouteStep)
            m_DebugPanel.UserListBox.Items.Add(StepUser)
        Next
        For Each Conn As Connection In Debugger.GetConnections(Item, False)
            Dim ResumeButton As New System.Windows.Controls.Button With {.Content = ConnectionText(Conn, Conn.Sink.ParentDesignerItem), .Tag = Conn, .Margin = New System.Windows.Thickness(2)}
            AddHandler ResumeButton.Click, AddressOf DebugResumeButtonClick
            m_DebugPanel.ButtonsPanel.Children.Add(ResumeButton)
        Next
        System.Windows.Controls.Canvas.SetLeft(m_DebugPanel, System.Windows.Controls.Canvas.GetLeft(Item) + Item.ActualWidth + 10)
        System.Windows.Controls.Canvas.SetTop(m_DebugPanel, System.Windows.Controls.Canvas.GetTop(Item))
        System.Windows.Controls.Panel.SetZIndex(m_DebugPanel, Integer.MaxValue)
        Debugger.Children.Add(m_DebugPanel)
    End Sub

    Private Sub RemovePausedPanel()
        If m_DebugPanel Is Nothing Then Exit Sub
        m_Window.debuggerCanvas.Children.Remove(m_DebugPanel)
        m_DebugPanel = Nothing
    End Sub

    ''' <summary>
    ''' A button of the pause panel: the paused item goes on to the step its connection leads to,
    ''' held by the user picked in the panel (when one is).
    ''' </summary>
    Private Sub DebugResumeButtonClick(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim Conn As Connection = CType(CType(sender, System.Windows.Controls.Button).Tag, Connection)
        Dim Picked As User = TryCast(m_DebugPanel.UserListBox.SelectedItem, User)
        RemovePausedPanel()
        Try
            m_DebugRun.MoveOn(Conn.Sink.ParentDesignerItem.IDCode, Picked)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the debug run going on and drops its debug route.
    ''' </summary>
    Private Sub DropDebugRoute()
        RemovePausedPanel()
        If m_DebugRun Is Nothing Then Exit Sub
        RemoveHandler m_Context.Business.FBEvent_Workflow_DebugEvent, AddressOf Business_DebugEvent
        Try
            m_DebugRun.Drop()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            m_DebugRun = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The users of a route step: its user and those of its user list (",5,12,G3": users, and
    ''' groups with their members).
    ''' </summary>
    Private Function StepUsers(ByVal RS As RouteStep) As List(Of User)
        Dim Business As Business.BaseBusiness = m_Context.Business
        Dim Found As New List(Of User)
        If RS.UserID > 0 Then Found.Add(CType(Business.GetObjectItem(FBEnumerations.ObjectType.User, RS.UserID), User))
        For Each Entry As String In If(RS.UserList, String.Empty).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            If Entry.StartsWith("G") Then
                Dim StepGroup As Group = CType(Business.GetObjectItem(FBEnumerations.ObjectType.Group, CLng(Entry.Substring(1))), Group)
                StepGroup.Users.Fill()
                Found.AddRange(StepGroup.Users.Cast(Of User)())
            Else
                Found.Add(CType(Business.GetObjectItem(FBEnumerations.ObjectType.User, CLng(Entry)), User))
            End If
        Next
        Return Found.Where(Function(u) u IsNot Nothing).GroupBy(Function(u) u.UserID).Select(Function(g) g.First()).ToList()
    End Function

    ''' <summary>
    ''' A connection's label, or the title of the item at its other end when it has none.
    ''' </summary>
    Private Function ConnectionText(ByVal Conn As Connection, ByVal Other As DesignerItem) As String
        If Not String.IsNullOrEmpty(Conn.LabelText) Then Return Conn.LabelText
        Return Title(Other)
    End Function

    ''' <summary>
    ''' The debug tab's key value and details tabs for the routed item where the run is: the file's
    ''' index fields, the document, the step, the item's connections in and out, the step's
    ''' escalations (reminders) and checklist.
    ''' </summary>
    Private Sub ShowDebugDetails(ByVal Ctx As RoutingRuleContext, ByVal Item As DesignerItem)
        Dim Debugger As DesignerCanvas = m_Window.debuggerCanvas
        Dim Indexes As New List(Of String())
        If Ctx.File IsNot Nothing AndAlso Ctx.Project IsNot Nothing Then
            m_Window.keyValueText.Text = Ctx.File.KeyValue
            For Each IndexField As Field In Ctx.Project.Fields
                Indexes.Add(New String() {IndexField.Name, Ctx.File.Field(IndexField.Number)})
            Next
        End If
        Window1.FillDetailGrid(m_Window.debuggerFileIndexes, Indexes)
        Dim DocInfo As New List(Of String())
        If Ctx.Document IsNot Nothing Then
            DocInfo.Add(New String() {My.Resources.Document_String1, Ctx.Document.ToString})
            DocInfo.Add(New String() {My.Resources.Document_Viewer_String65, Ctx.Document.DocumentID.ToString})
            DocInfo.Add(New String() {My.Resources.Process_Designer_Status, Ctx.Document.Status.ToString})
            DocInfo.Add(New String() {My.Resources.Document_Viewer_String111, Ctx.Document.Notes})
        End If
        Window1.FillDetailGrid(m_Window.debuggerDocInfo, DocInfo)
        Dim RS As RouteStep = Ctx.RouteStep
        Window1.FillDetailGrid(m_Window.debuggerStepInfo, New List(Of String()) From {
            New String() {My.Resources.Process_Designer_Step, RS.Name},
            New String() {My.Resources.Process_Designer_StepNumber, RS.StepNumber.ToString},
            New String() {My.Resources.Process_Designer_StepType, RS.StepType.ToString},
            New String() {My.Resources.Process_Designer_Users, String.Join(", ", StepUsers(RS).Select(Function(u) u.ToString))}})
        Dim ConnectionsIn As New List(Of String())
        Dim ConnectionsOut As New List(Of String())
        If Item IsNot Nothing Then
            For Each Conn As Connection In Debugger.GetConnections(Item, True)
                ConnectionsIn.Add(New String() {ConnectionText(Conn, Conn.Source.ParentDesignerItem), Title(Conn.Source.ParentDesignerItem)})
            Next
            For Each Conn As Connection In Debugger.GetConnections(Item, False)
                ConnectionsOut.Add(New String() {ConnectionText(Conn, Conn.Sink.ParentDesignerItem), Title(Conn.Sink.ParentDesignerItem)})
            Next
        End If
        Window1.FillDetailGrid(m_Window.debuggerConnectionsIn, ConnectionsIn)
        Window1.FillDetailGrid(m_Window.debuggerConnectionsOut, ConnectionsOut)
        RS.Checklist.Fill()
        Window1.FillDetailGrid(m_Window.debuggerEscalations, ReminderLines(RS))
        Window1.FillDetailGrid(m_Window.debuggerChecklistItems, ChecklistLines(RS))
    End Sub

End Class

''' <summary>
''' A debug run of a process diagram, kept apart from the designer's WPF window so that it runs
''' wherever the business does: the compiled steps saved as a new hidden route of the route's
''' project (the debug route), the document started on it, the item the run stopped on moved on
''' to a chosen step, and at the end the items active on it cancelled and the debug route deleted.
''' </summary>
Friend NotInheritable Class ProcessDebugRun

    Private ReadOnly m_Business As Business.BaseBusiness
    Private ReadOnly m_Route As Route
    Private ReadOnly m_Steps As List(Of RouteStep)
    Private m_Item As RoutedItem

    ''' <summary>
    ''' Saves the compiled steps as the steps of a new hidden debug route: each a new step (the
    ''' same IDCode as its designer item), its rules in the chunked FBARR_XML extended properties
    ''' that BaseBusiness.GetStepRoutingRules reads.
    ''' </summary>
    Friend Sub New(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Compiled As Dictionary(Of RouteStep, List(Of Rule)))
        m_Business = Business
        Dim Proj As Project = CType(Business.GetObjectItem(FBEnumerations.ObjectType.Project, Route.ProjectID), Project)
        m_Route = Proj.Routes.AddNew()
        m_Route.Name = Route.Name & " (Debug)"
        m_Route.ProjectID = Route.ProjectID
        m_Route.RouteType = FBEnumerations.RouteType.Regular
        m_Route.Hidden = True
        m_Route.Save()
        m_Steps = Compiled.Keys.ToList()
        ProcessRouteRevision.SaveSteps(m_Route, Compiled)
    End Sub

    Friend ReadOnly Property Route() As Route
        Get
            Return m_Route
        End Get
    End Property

    ''' <summary>
    ''' The routed item the run last stopped on (from the debug event's context).
    ''' </summary>
    Friend Property Item() As RoutedItem
        Get
            Return m_Item
        End Get
        Set(ByVal value As RoutedItem)
            m_Item = value
        End Set
    End Property

    ''' <summary>
    ''' Starts the document on the debug route.
    ''' </summary>
    Friend Sub Start(ByVal Doc As Document)
        Dim Message As String = String.Empty
        m_Business.RouteStart(FBEnumerations.RouteType.Regular, CInt(m_Route.RouteID), FBEnumerations.ObjectType.Document, CInt(Doc.DocumentID), Message, False, Now)
    End Sub

    ''' <summary>
    ''' Moves the stopped item on to the debug route's step made from the designer item IDCode,
    ''' held by Holder when one is given.
    ''' </summary>
    Friend Sub MoveOn(ByVal IDCode As String, ByVal Holder As User)
        Dim Target As RouteStep = m_Steps.First(Function(s) s.IDCode = IDCode)
        If Holder IsNot Nothing Then
            m_Item.UserID = Holder.UserID
            m_Item.Save()
        End If
        Dim Message As String = String.Empty
        m_Business.RouteNext(m_Item.RoutedItemID, FBEnumerations.RoutedItemDirection.Forward, String.Empty, Target.StepNumber, Message)
    End Sub

    ''' <summary>
    ''' Cancels the items the run left active on the debug route, then deletes the route's steps
    ''' and the route.
    ''' </summary>
    Friend Sub Drop()
        Dim Active As New RoutedItemCollection
        Active.Filter.RouteID = m_Route.RouteID
        m_Business.GetCollection(Active)
        For Each RI As RoutedItem In Active
            m_Business.RouteCancel(RI)
        Next
        For Each RS As RouteStep In m_Steps
            RS.Delete()
        Next
        m_Route.Delete()
    End Sub

End Class
