Imports DiagramDesigner
Imports DiagramDesigner.Resources

''' <summary>
''' The host of the process designer (004's Window1; WPF, so it runs on Windows only), opened from
''' the admin tree's menus for a route, a revision or an automation process. Each canvas request
''' goes to the extension of its item (ARRStencil_ExtensionClassFactory) with the route's context;
''' the schedule screen edits the start stencil; the debug tab shows the diagram on the debugger
''' canvas for a sample document; import and export pass through the items' extensions. The close
''' prompt's Yes keeps the diagram as the route's revision (ProcessRouteRevisionCollection.SaveDiagram);
''' Publish compiles a revision into the steps of a published route (ProcessRouteRevision.Publish).
''' </summary>
<CLSCompliant(False)>
Partial Public Class ProcessDesignerHost

    Private ReadOnly m_Context As RoutingRuleContext
    Private ReadOnly m_Tree As TreeView
    Private ReadOnly m_Window As Window1

    ''' <summary>
    ''' Shows a schedule dialog over the designer window whose schedule it edits.
    ''' </summary>
    Friend Shared Function ShowOver(ByVal Dialog As Form, ByVal DesignerWindow As DiagramDesigner.Window1) As DialogResult
        Dim Owner As New NativeWindow
        Owner.AssignHandle(New System.Windows.Interop.WindowInteropHelper(DesignerWindow).Handle)
        Try
            Return Dialog.ShowDialog(Owner)
        Finally
            Owner.ReleaseHandle()
        End Try
    End Function

    ''' <summary>
    ''' Opens the route in the designer until its window is closed, on the given revision or the
    ''' latest; the close prompt's Yes keeps the diagram as the route's revision.
    ''' </summary>
    Public Shared Sub Open(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView, Optional ByVal Revision As ProcessRouteRevision = Nothing)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Host As New ProcessDesignerHost(Business, Route, Tree, Revision)
        Host.m_Window.ShowDialog()
        If Host.m_Window.DoSave Then Host.Save()
    End Sub

    ''' <summary>
    ''' Publishes a revision of the route (the latest where none is given): its diagram is compiled
    ''' on a designer window that is not shown, frmPublishProcess asks for the display name of the
    ''' published route and whether the routes published before are hidden. Nothing when the
    ''' diagram does not compile or the dialog is cancelled.
    ''' </summary>
    Public Shared Function Publish(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView, Optional ByVal Revision As ProcessRouteRevision = Nothing) As Route
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Host As New ProcessDesignerHost(Business, Route, Tree, Revision)
        If Host.m_Revision Is Nothing Then
            MessageBox.Show(My.Resources.Process_Designer_NoRevision, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        Dim Steps As Dictionary(Of RouteStep, List(Of Rule))
        Try
            Steps = Host.Compile(Host.m_Window.designerCanvas)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
        Dim Dialog As New frmPublishProcess With {.NewDisplayName = String.Format("{0} {1}", Route.DisplayName, Host.m_Revision)}
        If Dialog.ShowDialog() <> DialogResult.OK Then Return Nothing
        Return Host.m_Revision.Publish(Steps, Dialog.NewDisplayName, Dialog.HidePublished)
    End Function

    ''' <summary>
    ''' Exports the route's latest revision (see Export).
    ''' </summary>
    Public Shared Sub Export(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView, Optional ByVal Revision As ProcessRouteRevision = Nothing)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Host As New ProcessDesignerHost(Business, Route, Tree, Revision)
        Host.Export()
    End Sub

    ''' <summary>
    ''' Imports a diagram (see Import) and keeps it as the route's revision.
    ''' </summary>
    Public Shared Sub Import(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Host As New ProcessDesignerHost(Business, Route, Tree, Nothing)
        If Host.Import() Then Host.Save()
    End Sub

    Private ReadOnly m_Revision As ProcessRouteRevision

    Private Sub New(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView, ByVal Revision As ProcessRouteRevision)
        m_Context = New RoutingRuleContext With {.Business = Business, .Route = Route}
        If Route.ProjectID <> 0 Then m_Context.Project = CType(Business.GetObjectItem(FBEnumerations.ObjectType.Project, Route.ProjectID), Project)
        m_Tree = Tree
        m_Window = New Window1 With {.InvokedByAdminViewer = True, .IsEditMode = True, .IsCloud = Business.IsCloud()}
        m_Window.SetDesignerTitle(Route.ToString)
        For Each Canvas As DesignerCanvas In New DesignerCanvas() {m_Window.designerCanvas, m_Window.debuggerCanvas}
            AddHandler Canvas.DesignerItemAddRequest, AddressOf Canvas_DesignerItemAddRequest
            AddHandler Canvas.DesignerItemDeleteRequest, AddressOf Canvas_DesignerItemDeleteRequest
            AddHandler Canvas.DesignerItemPropertiesRequest, AddressOf Canvas_DesignerItemPropertiesRequest
            AddHandler Canvas.ConnectionAddBeforeRequest, AddressOf Canvas_ConnectionAddBeforeRequest
            AddHandler Canvas.ConnectionPropertiesRequest, AddressOf Canvas_ConnectionPropertiesRequest
            AddHandler Canvas.DebugRequest, AddressOf Canvas_DebugRequest
        Next
        InitializeDebug()
        AddHandler m_Window.designerCanvas.DiagramChanged, AddressOf Canvas_DiagramChanged
        AddHandler m_Window.designerCanvas.ScheduleScreenRequest, AddressOf Canvas_ScheduleScreenRequest
        AddHandler m_Window.designerCanvas.PreviewMouseLeftButtonUp, AddressOf Canvas_PreviewMouseLeftButtonUp
        If Revision Is Nothing AndAlso Route.RouteID <> 0 Then
            Route.Revisions.Fill()
            Revision = Route.Revisions.GetLatestRevision()
        End If
        m_Revision = Revision
        If Revision IsNot Nothing Then m_Window.designerCanvas.LoadDiagram(Revision.Diagram)
        ' An automation process opens with its schedule screen; one with a diagram is shown as
        ' automation (without the toolbox), a new one in design with its start stencil placed, so
        ' the schedule screen finds it.
        Dim Automation As Boolean = Route.RouteType <> FBEnumerations.RouteType.Regular AndAlso Route.RouteType <> FBEnumerations.RouteType.AdHoc AndAlso Route.RouteType <> FBEnumerations.RouteType.Process
        m_Window.designerCanvas.OpenScheduler = Automation
        If Automation AndAlso Revision IsNot Nothing Then m_Window.DesignerMode = DesignerMode.Automation
        If Automation AndAlso Revision Is Nothing Then PlaceStart()
        m_Window.IsScheduled = Route.Scheduled
        m_Window.NextRun = Route.NextRunDate
        Dim StartItem As StartStencil = Start(m_Window.designerCanvas)
        If StartItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(StartItem.Schedule) Then m_Window.ScheduledAt = StartItem.Schedule
    End Sub

    ''' <summary>
    ''' The start stencil of a new automation process, placed as the toolbox drops one (its
    ''' extension sees it added).
    ''' </summary>
    Private Sub PlaceStart()
        Dim Canvas As DesignerCanvas = m_Window.designerCanvas
        Dim Item As New DesignerItem With {.Content = New StartStencil With {.TitleText = "Start"}, .Width = 140, .Height = 70}
        DesignerCanvas.SetLeft(Item, 20)
        DesignerCanvas.SetTop(Item, 20)
        Canvas.Children.Add(Item)
        Canvas_DesignerItemAddRequest(Item, New DesignerItemEventArgs(DesignerItemOperation.Add))
        Canvas.IsDirty = False
    End Sub

    ''' <summary>
    ''' The extension of a designer item, given the route's context and the admin tree.
    ''' </summary>
    Private Function Extension(ByVal Item As Object) As IARRStencil_ExtensionClass
        Dim Ext As IARRStencil_ExtensionClass = TryCast(ARRStencil_ExtensionClassFactory.CreateExtensionClass(CType(Item, DesignerItem)), IARRStencil_ExtensionClass)
        If Ext Is Nothing Then Return Nothing
        Ext.Context = m_Context
        Ext.AdminViewer_TreeView = m_Tree
        Return Ext
    End Function

    Private Sub Canvas_DesignerItemAddRequest(ByVal sender As Object, ByVal e As DesignerItemEventArgs)
        Dim Ext As IARRStencil_ExtensionClass = Extension(sender)
        If Ext IsNot Nothing Then Ext.DesignerItemAddRequest(CType(sender, DesignerItem), e)
    End Sub

    Private Sub Canvas_DesignerItemDeleteRequest(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim Ext As IARRStencil_ExtensionClass = Extension(sender)
        If Ext IsNot Nothing Then Ext.DesignerItemDeleteRequest(CType(sender, DesignerItem), e)
    End Sub

    Private Sub Canvas_DesignerItemPropertiesRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Ext As IARRStencil_ExtensionClass = Extension(sender)
        If Ext IsNot Nothing Then Ext.DesignerItemPropertiesRequest(CType(sender, DesignerItem))
    End Sub

    Private Sub Canvas_ConnectionAddBeforeRequest(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim Ext As IARRStencil_ExtensionClass = Extension(CType(sender, Connection).Source.ParentDesignerItem)
        If Ext IsNot Nothing Then Ext.ConnectionAddBeforeRequest(CType(sender, Connection), e)
    End Sub

    Private Sub Canvas_ConnectionPropertiesRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Ext As IARRStencil_ExtensionClass = Extension(CType(sender, Connection).Source.ParentDesignerItem)
        If Ext IsNot Nothing Then Ext.ConnectionPropertiesRequest(CType(sender, Connection))
    End Sub

    Private Function Items(ByVal Canvas As DesignerCanvas) As List(Of DesignerItem)
        Return Canvas.Children.OfType(Of DesignerItem)().ToList()
    End Function

    Private Function Start(ByVal Canvas As DesignerCanvas) As StartStencil
        Return Items(Canvas).Select(Function(i) TryCast(i.Content, StartStencil)).FirstOrDefault(Function(s) s IsNot Nothing)
    End Function

    ''' <summary>
    ''' A changed diagram keeps the selected steps' titles and stored route steps alike.
    ''' </summary>
    Private Sub Canvas_DiagramChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each Item As DesignerItem In m_Window.designerCanvas.SelectionService.CurrentSelection.OfType(Of DesignerItem)()
            Dim Ext As IARRStencil_TitleTextChanged = TryCast(Extension(Item), IARRStencil_TitleTextChanged)
            If Ext IsNot Nothing Then Ext.DesignerItem_TitleTextChanged(Item)
        Next
    End Sub

    ''' <summary>
    ''' The design tab's detail grids show the selected step: its title, kind and stored step, the
    ''' connections into and out of it, and its step's reminders (escalations) and checklist items.
    ''' </summary>
    Private Sub Canvas_PreviewMouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Dim Item As DesignerItem = m_Window.designerCanvas.SelectionService.CurrentSelection.OfType(Of DesignerItem)().FirstOrDefault()
        Dim Info As New List(Of String()), ConnectionsIn As New List(Of String()), ConnectionsOut As New List(Of String())
        Dim Reminders As New List(Of String()), Checklist As New List(Of String())
        If Item IsNot Nothing Then
            Dim Content As ProcessStep = TryCast(Item.Content, ProcessStep)
            Info.Add(New String() {My.Resources.Process_Designer_Title, If(Content Is Nothing, String.Empty, Content.TitleText)})
            Info.Add(New String() {My.Resources.Document_Viewer_String66, Item.Content.GetType.Name})
            Dim RS As RouteStep = Nothing
            If Content IsNot Nothing AndAlso Not String.IsNullOrEmpty(Content.RouteStepContent) Then RS = TryCast(m_Context.Business.TreeRestoreFromString(Content.RouteStepContent), RouteStep)
            If RS IsNot Nothing Then
                Info.Add(New String() {My.Resources.Process_Designer_Step, RS.Name})
                Info.Add(New String() {My.Resources.Document_Viewer_String60, RS.Description})
                If RS.Reminders IsNot Nothing Then Reminders.AddRange(ReminderLines(RS))
                If RS.Checklist IsNot Nothing Then Checklist.AddRange(ChecklistLines(RS))
            End If
            For Each C As Connection In m_Window.designerCanvas.GetConnections(Item, True)
                ConnectionsIn.Add(New String() {Title(C.Source.ParentDesignerItem), C.LabelText})
            Next
            For Each C As Connection In m_Window.designerCanvas.GetConnections(Item, False)
                ConnectionsOut.Add(New String() {Title(C.Sink.ParentDesignerItem), C.LabelText})
            Next
        End If
        Window1.FillDetailGrid(m_Window.designerStepInfo, Info)
        Window1.FillDetailGrid(m_Window.designerConnectionsIn, ConnectionsIn)
        Window1.FillDetailGrid(m_Window.designerConnectionsOut, ConnectionsOut)
        Window1.FillDetailGrid(m_Window.designerEscalations, Reminders)
        Window1.FillDetailGrid(m_Window.designerChecklistItems, Checklist)
    End Sub

    ''' <summary>
    ''' A step's reminders (escalations) as detail lines: name, then days, hours and minutes.
    ''' </summary>
    Private Shared Function ReminderLines(ByVal RS As RouteStep) As IEnumerable(Of String())
        Return RS.Reminders.Select(Function(r) New String() {r.DisplayName, String.Format(My.Resources.Process_Designer_Reminder, r.Days, r.Hours, r.Minutes)})
    End Function

    ''' <summary>
    ''' A step's checklist items as detail lines: name and description.
    ''' </summary>
    Private Shared Function ChecklistLines(ByVal RS As RouteStep) As IEnumerable(Of String())
        Return RS.Checklist.OfType(Of RouteStepChecklist)().Select(Function(c) New String() {c.Name, c.Description})
    End Function

    Private Function Title(ByVal Item As DesignerItem) As String
        Dim Content As ProcessStep = TryCast(Item.Content, ProcessStep)
        If Content Is Nothing Then Return Item.Content.GetType.Name
        Return Content.TitleText
    End Function

    ''' <summary>
    ''' The schedule of the process, kept on its start stencil: frmAutomationProcessSetup (name,
    ''' e-mail and schedule) for a process not saved yet, else frmAutomationProcessSchedule.
    ''' </summary>
    Private Sub Canvas_ScheduleScreenRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim StartItem As StartStencil = Start(m_Window.designerCanvas)
        If StartItem Is Nothing Then
            MessageBox.Show(My.Resources.Process_Designer_NoStartToSchedule, Window1.ApplicationTitle)
            Exit Sub
        End If
        Dim Route As Route = m_Context.Route
        Dim iCalendar As String
        Dim ServerGroup As Integer
        Dim Priority As Integer
        If Route.RouteID = 0 Then
            Dim Setup As New frmAutomationProcessSetup With {.FBBusiness = m_Context.Business, .FirstLoad = True, .RouteType = Route.RouteType, .ProcessName = Route.Name, .ServerGroup = StartItem.ServerGroupID, .Priority = StartItem.Priority}
            If Setup.ShowDialog(m_Window) <> DialogResult.OK Then Exit Sub
            Route.Name = Setup.ProcessName
            StartItem.ProcessName = Setup.ProcessName
            StartItem.DefaultEmail = Setup.Email
            StartItem.IsAutomatable = Setup.EnableSchedule
            m_Window.SetDesignerTitle(Route.Name)
            iCalendar = Setup.iCalendar
            ServerGroup = Setup.ServerGroup
            Priority = Setup.Priority
        Else
            Dim Schedule As New frmAutomationProcessSchedule With {.FBBusiness = m_Context.Business, .ServerGroup = StartItem.ServerGroupID, .Priority = StartItem.Priority, .iCalendar = StartItem.iCalendar}
            If Schedule.ShowDialog(m_Window) <> DialogResult.OK Then Exit Sub
            iCalendar = Schedule.iCalendar
            ServerGroup = Schedule.ServerGroup
            Priority = Schedule.Priority
        End If
        StartItem.iCalendar = iCalendar
        StartItem.ServerGroupID = ServerGroup
        StartItem.Priority = Priority
        ' The schedule in words, as 004's schedule parser reads the iCalendar text.
        If Not String.IsNullOrEmpty(iCalendar) Then StartItem.Schedule = New DiagramDesigner.Task(Route.Name, New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(iCalendar)).Schedule
        m_Window.ScheduledAt = If(StartItem.Schedule, My.Resources.Process_Designer_NotScheduled)
        m_Window.IsScheduled = Not String.IsNullOrEmpty(iCalendar)
        m_Window.designerCanvas.IsDirty = True
    End Sub

    ''' <summary>
    ''' The diagram's route steps with their rules: from the start stencil along the connections
    ''' (DesignCompiler.GetConnections), each item's extension restores its step (a new one of the
    ''' item's title where it keeps none; the start stencil's is step 0), then builds its rules:
    ''' Compiler_Intialize_RouteStep, Compiler_Build_RouteStep_ChildConnection for each child
    ''' connection, Compiler_Finalize_RouteStep. A step's Tag is its designer item, as the
    ''' extensions read it.
    ''' </summary>
    Public Function Compile(ByVal Canvas As DesignerCanvas) As Dictionary(Of RouteStep, List(Of Rule))
        Dim Connections As List(Of Connection) = Canvas.Children.OfType(Of Connection)().ToList()
        Dim StartItem As DesignerItem = Items(Canvas).FirstOrDefault(Function(i) TypeOf i.Content Is StartStencil)
        If StartItem Is Nothing Then Throw New Exception(My.Resources.Process_Designer_NoStart)
        Dim Order As New List(Of DesignerItem) From {StartItem}
        Dim Exts As New Dictionary(Of DesignerItem, IARRStencil_ExtensionClass)
        ' The start stencil is step 0, where RouteStart sets a document out; its rules run as it leaves.
        Dim Steps As New Dictionary(Of DesignerItem, RouteStep) From {{StartItem, New RouteStep With {.Name = CType(StartItem.Content, ProcessStep).TitleText, .StepNumber = 0, .IDCode = StartItem.IDCode, .Tag = StartItem}}}
        Dim n As Integer = 0
        Do While n < Order.Count
            Dim Item As DesignerItem = Order(n)
            Dim Title As String = If(TryCast(Item.Content, ProcessStep) Is Nothing, Nothing, CType(Item.Content, ProcessStep).TitleText)
            Exts(Item) = Extension(Item)
            If Exts(Item) Is Nothing Then Throw New Exception(String.Format(My.Resources.Process_Designer_StepNotCompiled, Title))
            For Each Child As Connection In DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, Item, Connections)
                If Not Order.Contains(Child.Sink.ParentDesignerItem) Then Order.Add(Child.Sink.ParentDesignerItem)
            Next
            If Item IsNot StartItem Then
                Dim RS As RouteStep = If(Exts(Item).Compiler_Restore_RouteStep(), New RouteStep With {.Name = Title})
                RS.StepNumber = Steps.Count
                RS.IDCode = Item.IDCode
                RS.Tag = Item
                Steps(Item) = RS
            End If
            n += 1
        Loop
        Dim Compiled As New Dictionary(Of RouteStep, List(Of Rule))
        For Each Item As DesignerItem In Order
            Dim Rules As New List(Of Rule)
            Exts(Item).Compiler_Intialize_RouteStep(Steps(Item), Rules)
            For Each Child As Connection In DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, Item, Connections)
                Exts(Item).Compiler_Build_RouteStep_ChildConnection(Steps(Item), Rules, Child, Child.Sink.ParentDesignerItem, Steps(Child.Sink.ParentDesignerItem))
            Next
            Exts(Item).Compiler_Finalize_RouteStep(Steps(Item), Rules)
            Compiled(Steps(Item)) = Rules
        Next
        Return Compiled
    End Function

    ''' <summary>
    ''' Saves the route (with its schedule flag) and keeps the diagram as its revision, whether or
    ''' not it compiles: compiling is publishing's business.
    ''' </summary>
    Private Sub Save()
        Dim Route As Route = m_Context.Route
        Route.Scheduled = m_Window.IsScheduled
        Route.Save()
        Route.Revisions.SaveDiagram(m_Window.designerCanvas.GetDiagramXml())
        m_Window.designerCanvas.IsDirty = False
    End Sub

    ''' <summary>
    ''' Writes the diagram to a file with each item's exported form (ids turned into names); the
    ''' diagram on the canvas stays as it was.
    ''' </summary>
    Private Sub Export()
        Dim Canvas As DesignerCanvas = m_Window.designerCanvas
        Dim Dialog As New SaveFileDialog With {.Filter = My.Resources.Process_Designer_DiagramFilter, .FileName = m_Context.Route.Name}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Dirty As Boolean = Canvas.IsDirty
        Dim Before As String = Canvas.GetDiagramXml()
        For Each Item As DesignerItem In Items(Canvas)
            Dim Ext As IARRStencil_ExportImport = TryCast(Extension(Item), IARRStencil_ExportImport)
            If Ext IsNot Nothing Then Ext.DesignerItemExportRequest(Item)
        Next
        System.IO.File.WriteAllText(Dialog.FileName, Canvas.GetDiagramXml())
        Canvas.LoadDiagram(Before)
        Canvas.IsDirty = Dirty
    End Sub

    ''' <summary>
    ''' Loads an exported diagram. Each item's extension lists the names this system lacks; the
    ''' administrator picks a replacement for each line that may be resolved (its ResolvedID), which
    ''' the item's extension then takes; what stays unresolved is shown. False when no file is picked.
    ''' </summary>
    Private Function Import() As Boolean
        Dim Canvas As DesignerCanvas = m_Window.designerCanvas
        Dim Dialog As New OpenFileDialog With {.Filter = My.Resources.Process_Designer_DiagramFilter}
        If Dialog.ShowDialog() <> DialogResult.OK Then Return False
        Canvas.LoadDiagram(System.IO.File.ReadAllText(Dialog.FileName))
        Dim Lines As New ImportErrorLineItemCollection
        For Each Item As DesignerItem In Items(Canvas)
            Dim Ext As IARRStencil_ExportImport = TryCast(Extension(Item), IARRStencil_ExportImport)
            If Ext IsNot Nothing Then Ext.DesignerItemImportRequest(Item, Lines)
        Next
        For Each Line As ImportErrorLineItem In Lines.Where(Function(l) l.CanResolve)
            Dim Choices As BaseCollection = Nothing
            Dim Kind As String = Line.ErrType.ToString.ToUpper
            If Kind.Contains("USER") Then
                Choices = m_Context.Business.Users
            ElseIf Kind.Contains("SERVERGROUP") Then
                Choices = m_Context.Business.ServerGroups
            ElseIf Kind.Contains("GROUP") Then
                Choices = m_Context.Business.Groups
            ElseIf Kind.Contains("FIELD") AndAlso m_Context.Project IsNot Nothing Then
                Choices = If(Line.ProjectID = 0, m_Context.Project, CType(m_Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Line.ProjectID), Project)).Fields
            ElseIf Kind.Contains("PROJ") Then
                Choices = m_Context.Business.Projects
            End If
            If Choices Is Nothing Then Continue For
            If Not Choices.Filled Then Choices.Fill()
            Dim Picked As Base = Nothing
            If New Viewers.frmPrompt().GetListOption(Choices, Picked, Line.Message) <> DialogResult.OK OrElse Picked Is Nothing Then Continue For
            Line.ResolvedID = Picked.ID
            Dim Item As DesignerItem = Items(Canvas).FirstOrDefault(Function(i) i.ID = Line.DesignerItemID)
            If Item Is Nothing Then Continue For
            Dim Ext As IARRStencil_ExportImport = TryCast(Extension(Item), IARRStencil_ExportImport)
            If Ext IsNot Nothing Then Ext.DesignerItemImportResolveRequest(Item, Line)
            Line.Resolved = True
        Next
        Dim Open As String = String.Join(vbCrLf, Lines.Where(Function(l) Not l.Resolved).Select(Function(l) l.Message))
        If Open <> String.Empty Then MessageBox.Show(Open, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Canvas.IsDirty = True
        Return True
    End Function

End Class

''' <summary>
''' The monitoring graphs of an automation process (AutomationProcessGraph) or of a server group
''' (ServerGroupGraph), answered from 009's automation events: the events procedure's own DataSet
''' (BaseBusiness.GetDataset), whose summary tables the graphs read, filtered on the process or
''' on the server group. The graphs' event windows re-queue, cancel, reset or move events.
''' </summary>
<CLSCompliant(False)>
Public Class ProcessMonitor

    Private ReadOnly m_Business As Business.BaseBusiness
    Private ReadOnly m_RouteID As Long
    Private ReadOnly m_ServerGroupID As Long

    Public Sub New(ByVal Business As Business.BaseBusiness, ByVal RouteID As Long, ByVal ServerGroupID As Long)
        m_Business = Business
        m_RouteID = RouteID
        m_ServerGroupID = ServerGroupID
    End Sub

    ''' <summary>
    ''' The graph of an automation process's events.
    ''' </summary>
    Public Shared Sub ShowProcess(ByVal Business As Business.BaseBusiness, ByVal Route As Route)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Source As New ProcessMonitor(Business, Route.RouteID, 0)
        Dim Graph As New AutomationProcessGraph(Route.ToString)
        AddHandler Graph.Event_GetAEData, AddressOf Source.GetAEData
        AddHandler Graph.Event_SetAEData, AddressOf Source.SetAEData
        Graph.Refresh()
        ShowWindow(Graph, Route.ToString)
    End Sub

    ''' <summary>
    ''' The graph of a server group's events.
    ''' </summary>
    Public Shared Sub ShowServerGroup(ByVal Business As Business.BaseBusiness, ByVal Group As ServerGroup)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Source As New ProcessMonitor(Business, 0, Group.ServerGroupID)
        Dim Graph As New ServerGroupGraph(Group.Name)
        AddHandler Graph.Event_GetAEData, AddressOf Source.GetAEData
        AddHandler Graph.Event_SetAEData, AddressOf Source.SetAEData
        Graph.Refresh()
        ShowWindow(Graph, Group.Name)
    End Sub

    Private Shared Sub ShowWindow(ByVal Graph As System.Windows.UIElement, ByVal Title As String)
        Dim Window As New System.Windows.Window With {.Title = Title, .Content = New System.Windows.Controls.ScrollViewer With {.Content = Graph}, .Width = 900, .Height = 700}
        Window.Show()
    End Sub

    ''' <summary>
    ''' The automation events the graphs and the events window ask for (Event_GetAEData).
    ''' </summary>
    Public Sub GetAEData(ByVal Shell As AutomationEventFilterShell, ByRef Data As DataSet)
        Dim Events As New AutomationEventCollection
        Events.Filter = New Filter.AutomationEventFilter With {.Action = Shell.Action, .Status = CType(Shell.Status, FBEnumerations.AutomationEventStatus), .RouteStepID = Shell.RouteStepID, .EndTimeFrom = Shell.EndTime_From, .EndTimeTo = Shell.EndTime_To, .ParentRouteID = m_RouteID, .ServerGroupID = m_ServerGroupID}
        Data = m_Business.GetDataset(Events)
    End Sub

    ''' <summary>
    ''' The events window's menus: re-queue (pending again), cancel, reset priority (to normal) or
    ''' move to a server group picked here, each written to the event and to its row.
    ''' </summary>
    Public Sub SetAEData(ByVal Action As String, ByVal Rows As IList(Of DataRow))
        Dim ServerGroup As Base = Nothing
        If Action = "CHANGESERVERGROUP" Then
            If Not m_Business.ServerGroups.Filled Then m_Business.ServerGroups.Fill()
            If New Viewers.frmPrompt().GetListOption(m_Business.ServerGroups, ServerGroup, My.Resources.ServerGroup_String1) <> DialogResult.OK OrElse ServerGroup Is Nothing Then Exit Sub
        End If
        For Each Row As DataRow In Rows
            Dim AE As AutomationEvent = CType(m_Business.GetObjectItem(FBEnumerations.ObjectType.AutomationEvent, CLng(Row("AutomationEventID"))), AutomationEvent)
            Select Case Action
                Case "REQUEUE"
                    AE.Status = FBEnumerations.AutomationEventStatus.Pending
                Case "CANCEL"
                    AE.Status = FBEnumerations.AutomationEventStatus.Cancelled
                Case "RESETPRIORITY"
                    AE.Priority = 1
                Case "CHANGESERVERGROUP"
                    AE.ServerGroupID = ServerGroup.ID
            End Select
            m_Business.SaveObjectItem(AE)
            For Each Column As String In New String() {"Status", "Priority", "ServerGroupID"}
                If Row.Table.Columns.Contains(Column) Then Row(Column) = CallByName(AE, Column, CallType.Get)
            Next
        Next
    End Sub

End Class
