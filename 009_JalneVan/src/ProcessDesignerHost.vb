Imports DiagramDesigner
Imports DiagramDesigner.Resources

''' <summary>
''' The host of the process designer (004's Window1; WPF, so it runs on Windows only), opened from
''' the admin tree for a route or an automation process. Each canvas request goes to the extension
''' of its item (ARRStencil_ExtensionClassFactory) with the route's context; the schedule screen
''' edits the start stencil; the debug tab shows the diagram on the debugger canvas for a sample
''' document; import and export pass through the items' extensions; the monitor shows the route's
''' automation events. Save keeps the diagram XML with the route's latest revision and compiles it
''' into the route's steps, each with its rules.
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
    ''' Opens the route in the designer until its window is closed; the close prompt's Yes saves.
    ''' </summary>
    Public Shared Sub Open(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView)
        DiagramDesignerApplicationSingleton.GetDiagramApp()
        Dim Host As New ProcessDesignerHost(Business, Route, Tree)
        Host.m_Window.ShowDialog()
        If Host.m_Window.DoSave Then Host.Save()
    End Sub

    Private Sub New(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Tree As TreeView)
        m_Context = New RoutingRuleContext With {.Business = Business, .Route = Route}
        If Route.ProjectID <> 0 Then m_Context.Project = CType(Business.GetObjectItem(FBEnumerations.ObjectType.Project, Route.ProjectID), Project)
        m_Tree = Tree
        m_Window = New Window1 With {.InvokedByAdminViewer = True, .IsEditMode = True}
        m_Window.SetDesignerTitle(Route.Name)
        For Each Canvas As DesignerCanvas In New DesignerCanvas() {m_Window.designerCanvas, m_Window.debuggerCanvas}
            AddHandler Canvas.DesignerItemAddRequest, Sub(s, e) Extension(s)?.DesignerItemAddRequest(CType(s, DesignerItem), e)
            AddHandler Canvas.DesignerItemDeleteRequest, Sub(s, e) Extension(s)?.DesignerItemDeleteRequest(CType(s, DesignerItem), e)
            AddHandler Canvas.DesignerItemPropertiesRequest, Sub(s, e) Extension(s)?.DesignerItemPropertiesRequest(CType(s, DesignerItem))
            AddHandler Canvas.ConnectionAddBeforeRequest, Sub(s, e) Extension(CType(s, Connection).Source.ParentDesignerItem)?.ConnectionAddBeforeRequest(CType(s, Connection), e)
            AddHandler Canvas.ConnectionPropertiesRequest, Sub(s, e) Extension(CType(s, Connection).Source.ParentDesignerItem)?.ConnectionPropertiesRequest(CType(s, Connection))
            AddHandler Canvas.DebugRequest, AddressOf Canvas_DebugRequest
        Next
        InitializeDebug()
        AddHandler m_Window.designerCanvas.DiagramChanged, AddressOf Canvas_DiagramChanged
        AddHandler m_Window.designerCanvas.ScheduleScreenRequest, AddressOf Canvas_ScheduleScreenRequest
        AddHandler m_Window.SaveRequest, Sub(s, e) Save()
        AddHandler m_Window.ExportRequest, Sub(s, e) Export()
        AddHandler m_Window.ImportRequest, Sub(s, e) Import()
        AddHandler m_Window.MonitorRequest, Sub(s, e) Monitor()
        Dim Revision As ProcessRouteRevision = Nothing
        If Route.RouteID <> 0 Then
            Route.Revisions.Fill()
            Revision = Route.Revisions.GetLatestRevision()
        End If
        If Revision IsNot Nothing Then m_Window.designerCanvas.LoadDiagram(Revision.Diagram)
        ' An automation process opens with its schedule screen; one with a diagram is shown as
        ' automation (without the toolbox), a new one in design so its stencils can be placed.
        Dim Automation As Boolean = Route.RouteType <> FBEnumerations.RouteType.Regular AndAlso Route.RouteType <> FBEnumerations.RouteType.AdHoc
        m_Window.designerCanvas.OpenScheduler = Automation
        If Automation AndAlso Revision IsNot Nothing Then m_Window.DesignerMode = DesignerMode.Automation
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
            TryCast(Extension(Item), IARRStencil_TitleTextChanged)?.DesignerItem_TitleTextChanged(Item)
        Next
    End Sub

    ''' <summary>
    ''' The schedule of the process, kept on its start stencil: frmAutomationProcessSetup (name,
    ''' e-mail and schedule) for a process not saved yet, else frmAutomationProcessSchedule.
    ''' </summary>
    Private Sub Canvas_ScheduleScreenRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim StartItem As StartStencil = Start(m_Window.designerCanvas)
        If StartItem Is Nothing Then
            MessageBox.Show("The process has no start step to schedule.", Window1.ApplicationTitle)
            Exit Sub
        End If
        Dim Route As Route = m_Context.Route
        Dim iCalendar As String, ServerGroup As Integer, Priority As Integer
        If Route.RouteID = 0 Then
            Dim Setup As New frmAutomationProcessSetup With {.FBBusiness = m_Context.Business, .FirstLoad = True, .RouteType = Route.RouteType, .ProcessName = Route.Name, .ServerGroup = StartItem.ServerGroupID, .Priority = StartItem.Priority}
            If Setup.ShowDialog(m_Window) <> DialogResult.OK Then Exit Sub
            Route.Name = Setup.ProcessName
            StartItem.ProcessName = Setup.ProcessName
            StartItem.DefaultEmail = Setup.Email
            StartItem.IsAutomatable = Setup.EnableSchedule
            m_Window.SetDesignerTitle(Route.Name)
            iCalendar = Setup.iCalendar : ServerGroup = Setup.ServerGroup : Priority = Setup.Priority
        Else
            Dim Schedule As New frmAutomationProcessSchedule With {.FBBusiness = m_Context.Business, .ServerGroup = StartItem.ServerGroupID, .Priority = StartItem.Priority, .iCalendar = StartItem.iCalendar}
            If Schedule.ShowDialog(m_Window) <> DialogResult.OK Then Exit Sub
            iCalendar = Schedule.iCalendar : ServerGroup = Schedule.ServerGroup : Priority = Schedule.Priority
        End If
        StartItem.iCalendar = iCalendar
        StartItem.ServerGroupID = ServerGroup
        StartItem.Priority = Priority
        ' The schedule in words, as 004's schedule parser reads the iCalendar text.
        If Not String.IsNullOrEmpty(iCalendar) Then StartItem.Schedule = New DiagramDesigner.Task(Route.Name, New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(iCalendar)).Schedule
        m_Window.ScheduledAt = If(StartItem.Schedule, "Not Scheduled")
        m_Window.IsScheduled = Not String.IsNullOrEmpty(iCalendar)
        m_Window.designerCanvas.IsDirty = True
    End Sub

    ''' <summary>
    ''' The diagram's route steps with their rules: from the start stencil along the connections
    ''' (DesignCompiler.GetConnections), each item's extension restores its step (a new one of the
    ''' item's title where it keeps none; the start stencil makes none), then builds its rules:
    ''' Compiler_Intialize_RouteStep, Compiler_Build_RouteStep_ChildConnection for each child
    ''' connection, Compiler_Finalize_RouteStep. A step's Tag is its designer item, as the
    ''' extensions read it.
    ''' </summary>
    Public Function Compile(ByVal Canvas As DesignerCanvas) As Dictionary(Of RouteStep, List(Of Rule))
        Dim Connections As List(Of Connection) = Canvas.Children.OfType(Of Connection)().ToList()
        Dim StartItem As DesignerItem = Items(Canvas).FirstOrDefault(Function(i) TypeOf i.Content Is StartStencil)
        If StartItem Is Nothing Then Throw New Exception("The diagram has no start step.")
        Dim Order As New List(Of DesignerItem) From {StartItem}
        Dim Exts As New Dictionary(Of DesignerItem, IARRStencil_ExtensionClass)
        Dim Steps As New Dictionary(Of DesignerItem, RouteStep) From {{StartItem, New RouteStep With {.Tag = StartItem}}}
        Dim n As Integer = 0
        Do While n < Order.Count
            Dim Item As DesignerItem = Order(n)
            Dim Title As String = TryCast(Item.Content, ProcessStep)?.TitleText
            Exts(Item) = Extension(Item)
            If Exts(Item) Is Nothing Then Throw New Exception(String.Format("The step '{0}' cannot be compiled.", Title))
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
            If Item IsNot StartItem Then Compiled(Steps(Item)) = Rules
        Next
        Return Compiled
    End Function

    ''' <summary>
    ''' Compiles the diagram, then saves the route, its latest revision with the diagram XML, and
    ''' the compiled steps with their rules (the chunked FBARR_XML extended properties that
    ''' BaseBusiness.GetStepRoutingRules reads); steps no longer on the diagram are deleted.
    ''' </summary>
    Private Sub Save()
        Dim Route As Route = m_Context.Route
        Dim Steps As Dictionary(Of RouteStep, List(Of Rule))
        Try
            Steps = Compile(m_Window.designerCanvas)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        Route.Save()
        If Not Route.Revisions.Filled Then Route.Revisions.Fill()
        Dim Revision As ProcessRouteRevision = If(Route.Revisions.GetLatestRevision(), Route.Revisions.AddNew())
        Revision.RouteID = Route.RouteID
        Revision.Diagram = m_Window.designerCanvas.GetDiagramXml()
        Revision.Save()
        ' A step made from the same designer item (IDCode) is updated in place, so the items routed
        ' to it stay there.
        Route.RouteSteps.Fill()
        For Each Old As RouteStep In Route.RouteSteps
            Dim Same As RouteStep = Steps.Keys.FirstOrDefault(Function(s) s.IDCode = Old.IDCode)
            If Same Is Nothing Then Old.Delete() Else Same.RouteStepID = Old.RouteStepID
        Next
        For Each RS As RouteStep In Steps.Keys
            Dim Rules As List(Of Rule) = Steps(RS)
            RS.RouteID = Route.RouteID
            m_Context.Business.WireObject(RS)
            RS.Save()
            RS.ExtendedProperties.Filter.PropertyKey = "FBARR_XML"
            RS.ExtendedProperties.Fill()
            For Each Old As ExtendedProperty In RS.ExtendedProperties
                Old.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
            Next
            Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            Dim Xml As String = If(Rules.Count = 0, String.Empty, FBFunctions.SerializeToString(Rules))
            For i As Integer = 0 To Xml.Length - 1 Step 1500
                Dim XP As ExtendedProperty = RS.ExtendedProperties.AddNew()
                XP.PropertyKey = "FBARR_XML"
                XP.KeyGroup1 = (i \ 1500 + 1).ToString("00000000")
                XP.PropertyValue = Xml.Substring(i, Math.Min(1500, Xml.Length - i))
            Next
            RS.ExtendedProperties.Sync()
        Next
        m_Window.designerCanvas.IsDirty = False
    End Sub

    ''' <summary>
    ''' Writes the diagram to a file with each item's exported form (ids turned into names); the
    ''' diagram on the canvas stays as it was.
    ''' </summary>
    Private Sub Export()
        Dim Canvas As DesignerCanvas = m_Window.designerCanvas
        Dim Dialog As New SaveFileDialog With {.Filter = "Process diagram (*.xml)|*.xml", .FileName = m_Context.Route.Name}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Dirty As Boolean = Canvas.IsDirty
        Dim Before As String = Canvas.GetDiagramXml()
        For Each Item As DesignerItem In Items(Canvas)
            TryCast(Extension(Item), IARRStencil_ExportImport)?.DesignerItemExportRequest(Item)
        Next
        System.IO.File.WriteAllText(Dialog.FileName, Canvas.GetDiagramXml())
        Canvas.LoadDiagram(Before)
        Canvas.IsDirty = Dirty
    End Sub

    ''' <summary>
    ''' Loads an exported diagram. Each item's extension lists the names this system lacks; the
    ''' administrator picks a replacement for each line that may be resolved (its ResolvedID), which
    ''' the item's extension then takes; what stays unresolved is shown.
    ''' </summary>
    Private Sub Import()
        Dim Canvas As DesignerCanvas = m_Window.designerCanvas
        Dim Dialog As New OpenFileDialog With {.Filter = "Process diagram (*.xml)|*.xml"}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Canvas.LoadDiagram(System.IO.File.ReadAllText(Dialog.FileName))
        Dim Lines As New ImportErrorLineItemCollection
        For Each Item As DesignerItem In Items(Canvas)
            TryCast(Extension(Item), IARRStencil_ExportImport)?.DesignerItemImportRequest(Item, Lines)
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
            TryCast(Extension(Item), IARRStencil_ExportImport)?.DesignerItemImportResolveRequest(Item, Line)
            Line.Resolved = True
        Next
        Dim Open As String = String.Join(vbCrLf, Lines.Where(Function(l) Not l.Resolved).Select(Function(l) l.Message))
        If Open <> String.Empty Then MessageBox.Show(Open, Window1.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Canvas.IsDirty = True
    End Sub

    ''' <summary>
    ''' The monitoring panels of the route: its automation process graph and the graph of its
    ''' server group, answered from 009's automation events.
    ''' </summary>
    Private Sub Monitor()
        Dim Process As New AutomationProcessGraph(m_Context.Route.Name)
        Dim Group As New ServerGroupGraph(m_Context.Route.Name)
        AddHandler Process.Event_GetAEData, AddressOf GetAEData
        AddHandler Process.Event_SetAEData, AddressOf SetAEData
        AddHandler Group.Event_GetAEData, AddressOf GetAEData
        AddHandler Group.Event_SetAEData, AddressOf SetAEData
        Dim Panels As New System.Windows.Controls.StackPanel
        Panels.Children.Add(Process)
        Panels.Children.Add(Group)
        Process.Refresh()
        Group.Refresh()
        Dim Window As New System.Windows.Window With {.Title = m_Context.Route.Name, .Content = New System.Windows.Controls.ScrollViewer With {.Content = Panels}, .Width = 900, .Height = 700, .Owner = m_Window}
        Window.Show()
    End Sub

    ''' <summary>
    ''' The route's automation events the graphs and the events window ask for (Event_GetAEData).
    ''' </summary>
    Private Sub GetAEData(ByVal Shell As AutomationEventFilterShell, ByRef Data As DataSet)
        Dim Events As New AutomationEventCollection
        Events.Filter = New Filter.AutomationEventFilter With {.Action = Shell.Action, .Status = CType(Shell.Status, FBEnumerations.AutomationEventStatus), .RouteStepID = Shell.RouteStepID, .EndTimeFrom = Shell.EndTime_From, .EndTimeTo = Shell.EndTime_To, .ParentRouteID = m_Context.Route.RouteID}
        m_Context.Business.GetCollection(Events)
        Data = Events.Dataset
    End Sub

    ''' <summary>
    ''' The events window's menus: re-queue (pending again), cancel, reset priority (to normal) or
    ''' move to a server group picked here, each written to the event and to its row.
    ''' </summary>
    Private Sub SetAEData(ByVal Action As String, ByVal Rows As IList(Of DataRow))
        Dim ServerGroup As Base = Nothing
        If Action = "CHANGESERVERGROUP" Then
            If Not m_Context.Business.ServerGroups.Filled Then m_Context.Business.ServerGroups.Fill()
            If New Viewers.frmPrompt().GetListOption(m_Context.Business.ServerGroups, ServerGroup, "Server Group") <> DialogResult.OK OrElse ServerGroup Is Nothing Then Exit Sub
        End If
        For Each Row As DataRow In Rows
            Dim AE As AutomationEvent = CType(m_Context.Business.GetObjectItem(FBEnumerations.ObjectType.AutomationEvent, CLng(Row("AutomationEventID"))), AutomationEvent)
            Select Case Action
                Case "REQUEUE" : AE.Status = FBEnumerations.AutomationEventStatus.Pending
                Case "CANCEL" : AE.Status = FBEnumerations.AutomationEventStatus.Cancelled
                Case "RESETPRIORITY" : AE.Priority = 1
                Case "CHANGESERVERGROUP" : AE.ServerGroupID = ServerGroup.ID
            End Select
            m_Context.Business.SaveObjectItem(AE)
            For Each Column As String In New String() {"Status", "Priority", "ServerGroupID"}
                If Row.Table.Columns.Contains(Column) Then Row(Column) = CallByName(AE, Column, CallType.Get)
            Next
        Next
    End Sub

End Class
