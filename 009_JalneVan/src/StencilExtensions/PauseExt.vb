' Adapts a pause stencil on the designer canvas to the routing engine. Design-time handlers keep
' the stencil's step as serialized text in m_PauseStep.RouteStepContent and a serialized Rule in
' RuleData, and compile-time handlers turn that text back into a RouteStep plus routing rules. The
' compile methods share aeRule and m_reminderCount, so Compiler_Intialize_RouteStep must run
' before the child-connection step and before Compiler_Finalize_RouteStep, which emits the
' collector rule. Reminders become automation-triggered rules keyed by a running counter, and one
' collector rule schedules the matching automation events. The export and import handlers
' re-serialize the step, and import also rebinds server groups by name.
Imports System.ServiceModel
Imports System.Web.Script.Serialization
Imports System.Windows.Controls
Imports System.Xml
Imports DiagramDesigner
Imports JalneVan.Actions
Imports JalneVan.Conditions
Imports System.ComponentModel
Imports FBInfrastructure

Namespace StencilExtensions
''' <summary>
''' Stencil behaviour for a pause step. All persisted state lives in m_PauseStep, while the private
''' fields below hold scratch state used during compilation.
''' </summary>
<CLSCompliant(False)>
Public Class PauseExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' Design object whose RouteStepContent (a serialized RouteStep tree), RuleData (a serialized
    ''' Rule), title and description are what the handlers here read or write back.
    ''' </summary>
    Public Property m_PauseStep As DiagramDesigner.PauseStep
    Private Const NEGINFINITY As String = "A"
    Private Const INFINITY As String = "Z"

    Public Sub New(PauseRouteStep As DiagramDesigner.PauseStep)
        m_PauseStep = PauseRouteStep
    End Sub

    Dim _Children As Integer = 0
    Dim _ChildRS As RouteStep = Nothing
    Dim _ChildConnection As Connection = Nothing
    ''' <summary>
    ''' Receives clones of the validation extended properties picked out in
    ''' Compiler_Intialize_RouteStep.
    ''' </summary>
    Dim ePC As ExtendedPropertyCollection = New ExtendedPropertyCollection


    ''' <summary>
    ''' Allows at most one outgoing connection from a pause item. The new connection is styled
    ''' dashed first. Then any connection on the canvas that already leaves the same source item
    ''' cancels the add. Example: with one existing outgoing arrow, count is 1, so a message is
    ''' shown and the add is cancelled. A source with no parent designer item skips the check.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)
        Dim di As DesignerItem = Nothing
        di = conn.Source.ParentDesignerItem
        conn.StrokeDashStyle = StrokeDashStyleEnum.Dashed
        If Not (di Is Nothing) Then
            Dim count As Integer = 0
            Dim Parent As DesignerCanvas = CType(di.Parent, DesignerCanvas)
            count = Parent.Children.OfType(Of Connection)() _
                .Where(Function(x) x.Source.ParentDesignerItem Is di).Count
            If count > 0 Then
                MessageBox.Show("Pause Action can only have one out-going connections. Please delete one to redraw.")
                e.Cancel = True
            Else

            End If

        End If
    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)
    End Sub

    ''' <summary>
    ''' Registers a new RouteStep on the live route for the dropped item. Only a genuine Add seeds
    ''' the pause data: the step's tree backup becomes RouteStepContent, and an empty Rule is
    ''' serialized into RuleData, which Compiler_Finalize_RouteStep later reads.
    ''' </summary>
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
        Dim r As Route = Context.Route
        Dim rs As RouteStep = r.RouteSteps.AddNew()
        rs.StepType = FBEnumerations.RouteStepType.Standard
        If e.Operation() = DesignerItemOperation.Add Then
            m_PauseStep.RouteStepContent = rs.TreeBackup
            m_PauseStep.RuleData = FBFunctions.SerializeToString(New Rule())
        End If

    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Opens the pause-step dialog on a RouteStep rebuilt from RouteStepContent, or on a fresh one
    ''' when that text is empty, and writes the edited step back only on OK. Outgoing connections
    ''' are shown to the dialog as temporary tasks tagged with their Connection. They are stripped
    ''' again before saving, so connection data stays on the connections and not in the stored step.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim rs As New RouteStep
        If m_PauseStep.RouteStepContent <> "" Then
            Try
                rs = CType(Context.Business.TreeRestoreFromString(m_PauseStep.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Standard Step: " + ex.ToString)
            End Try
            ' IDCode is set only on the restored path; a fresh step keeps its default.
            rs.IDCode = dItem.ID.ToString
        Else
            rs = New RouteStep
        End If
        If TypeOf dItem.Content Is ProcessStep Then
            Dim ProcessStep As ProcessStep = CType(dItem.Content, ProcessStep)
            rs.Name = ProcessStep.TitleText
        End If

        rs.StepType = FBEnumerations.RouteStepType.Standard
        Dim r As Route
        ' The step is attached to a clone of the route that is wired to the business layer, so the
        ' dialog sees route context without the step being added to Context.Route itself.
        r = CType(Context.Route.Clone(), Route)
        Context.Business.WireObject(r)
        r.RouteSteps.Add(rs)
        Dim dlg As UI.Forms.PauseStep = New UI.Forms.PauseStep(Context)

        dlg.tb_DisplayName.Text = rs.Name

        Dim Parent As DesignerCanvas = CType(dItem.Parent, DesignerCanvas)
        dlg.Connections = Parent.Children.OfType(Of Connection)() _
            .Where(Function(x) x.Source.ParentDesignerItem Is dItem).ToList()

        ' Each outgoing connection becomes a task named "<label> (Connection)" that carries the
        ' connection's order, icon, workflow action, picker filter and prompts. Tag keeps the
        ' Connection so the OK branch can find it again.
        For Each Connection As Connection In dlg.Connections
            Dim rst As New RouteStepTask
            rst.Name = Connection.LabelText + " (Connection)"
            rst.Caption = Connection.LabelText + " (Connection)"
            rst.IconNumber = Connection.TaskIconNumber
            rst.TaskOrder = Connection.[Order]
            rst.AutoStep = Connection.ConnectionType
            rst.UserPickerFilter = Connection.UserPickListFilter
            rst.Tag = Connection
            rst.Prompt = Connection.Prompt
            rst.PromptForNotes = Connection.PromptForNotes
            rs.RouteStepTasks.Add(rst)
        Next
        dlg.FBObject = rs

        If dlg.ShowDialog("Pause Step") = System.Windows.Forms.DialogResult.OK Then
            ' Edited task order goes back onto the tagged connection, whose dash style and icon
            ' are reset. Removals are collected first because removing inside the For Each would
            ' change the collection being enumerated.
            Dim tasks_toRemove As New List(Of RouteStepTask)
            For Each rst1 As RouteStepTask In rs.RouteStepTasks
                If Not rst1.Tag Is Nothing AndAlso TypeOf rst1.Tag Is Connection Then
                    Dim conn As Connection = CType(rst1.Tag, Connection)
                    conn.[Order] = CInt(rst1.TaskOrder)
                    conn.StrokeDashStyle = StrokeDashStyleEnum.Dashed
                    conn.TaskIcon = Nothing
                    tasks_toRemove.Add(rst1)
                End If
            Next

            For Each remove As RouteStepTask In tasks_toRemove
                rs.RouteStepTasks.Remove(remove)
            Next

            ' Saved with both TreeBackup flags False, the same form the export and import handlers
            ' use. The connection tasks are already gone, so only tasks not tagged with a
            ' Connection persist.
            m_PauseStep.RouteStepContent = rs.TreeBackup(FBEnumerations.TriState.[False], FBEnumerations.TriState.[False])
            m_PauseStep.TitleText = rs.Name
            m_PauseStep.DescriptionText = rs.Description
            dItem.IsDirty = True


        End If
    End Sub

    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim rs As New RouteStep
        Try
            rs = CType(Context.Business.TreeRestoreFromString(m_PauseStep.RouteStepContent), RouteStep)
        Catch ex As Exception
            Throw New Exception("Could not Deserialize RouteStep on Standard Step: " + ex.ToString)
        End Try
        Dim removeTasks As New List(Of RouteStepTask)
        For Each rst1 As RouteStepTask In rs.RouteStepTasks
            If rst1.Name.EndsWith("(AutoGenerated)") Then
                removeTasks.Add(rst1)
            End If
        Next

        ' Removal waits until enumeration ends, then takes items from the front of the list until
        ' it is empty.
        Do Until removeTasks.Count = 0
            rs.RouteStepTasks.Remove(removeTasks(0))
            removeTasks.RemoveAt(0)
        Loop
        Return rs
    End Function


    ''' <summary>
    ''' Prepares the step for compilation and resets the shared state: m_reminderCount restarts at 0
    ''' and aeRule is cleared, so values from an earlier compile are not reused. Rules is the output
    ''' list that each compile method appends to.
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, ByVal Rules As List(Of Rule))
        m_reminderCount = 0
        aeRule = Nothing
        Dim EPs As New List(Of ExtendedProperty)
        ' Properties are sorted by KeyGroup1 before the scan below. The complete and reject
        ' buttons are hidden on a pause step.
        RS.ExtendedProperties.Sort("KeyGroup1")
        RS.ShowButtonComplete = False
        RS.ShowButtonReject = False
        For Each ep As ExtendedProperty In RS.ExtendedProperties
            ' Each of the four validation keys is cloned into ePC and into EPs, the list that the
            ' removal loop after this For Each works through.
            If ep.PropertyKey = "FBARR_SSValCheck" _
                Or ep.PropertyKey = "FBARR_SSVCInfo" _
                Or ep.PropertyKey = "FBARR_SSVRInfo" _
                Or ep.PropertyKey = "FBARR_SSValRange" Then

                Dim newEP As New ExtendedProperty
                newEP = CType(ep.Clone, ExtendedProperty)
                ePC.Add(newEP)
                EPs.Add(newEP)
            ElseIf ep.PropertyKey = "FBARR_XML" Then
                Try
                    Dim sb As New Text.StringBuilder
                    Dim parsedXMLText As New XmlDocument()
                    parsedXMLText.XmlResolver = Nothing
                    sb.Append(ep.PropertyValue)
                    Try
                        If sb.Length > 0 Then
                            parsedXMLText.LoadXml(sb.ToString)
                            If Not parsedXMLText Is Nothing Then
                                Dim routingRuleColl As List(Of Rule) = New List(Of Rule)
                                routingRuleColl = CType(FBFunctions.DeserializeFromString(sb.ToString(), routingRuleColl.GetType()), List(Of Rule))
                                Rules.AddRange(routingRuleColl)
                            End If
                        End If
                    Catch ex As Exception
                        Throw New Exception(My.Resources.Route_Step_String25 + " : LoadXML : ", ex)
                    End Try
                Catch ex As Exception
                    Throw New Exception(My.Resources.Route_Step_String25 + " : ", ex)
                End Try
            End If
        Next
        ' Removal is deferred for the same reason as in the dialog handler: the collection is not
        ' changed while For Each walks it.
        Do Until EPs.Count = 0
            RS.ExtendedProperties.Remove(EPs(0))
            EPs.RemoveAt(0)
        Loop

        RS.UserID = -999

        ' Turns reminders into rules. aeRule is a single collector that fires on step entry
        ' (AlwaysTrue, And) and whose actions are one SetAutomationEvent per reminder; Finalize
        ' adds it to Rules. cons lists this item's outgoing connections, found through RS.Tag,
        ' which must hold the DesignerItem.
        If RS.Reminders.Count > 0 Then
            Dim di As DesignerItem = CType(RS.Tag, DesignerItem)
            Dim Parent As DesignerCanvas = CType(di.Parent, DesignerCanvas)
            Dim cons As List(Of Connection) = Parent.Children.OfType(Of Connection)() _
                .Where(Function(x) x.Source.ParentDesignerItem Is di).ToList()

            Dim ACondition As AlwaysTrue = New AlwaysTrue()

            aeRule = New Rule()
            aeRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            aeRule.Name = "AutomationEvent_Rule"
            aeRule.Order = 0
            aeRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            aeRule.Conditions.Add(ACondition)

            ' Each non-move reminder's own rule becomes an Automation rule guarded by "literal key
            ' = [RuleKey]", and its SetAutomationEvent gets the same key, so the scheduled event
            ' runs only the matching rule. Example: the first such reminder gets key 0 and rule
            ' order 1, and the second gets key 1 and order 2, which leaves the counter at 2.
            For Each aE As Reminder In RS.Reminders
                If aE.ActionType <> Reminder.ReminderType.MoveToStep Then
                    Dim reminderRule As Rule = aE.Rule
                    reminderRule.Order = m_reminderCount + 1
                    reminderRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation

                    Dim tCondition_RuleKey As TermCondition = New TermCondition()
                    Dim lLiteralTerm_RuleKey = New LiteralTerm()
                    Dim lVBScriptTerm_RuleKey = New VBScriptTerm()

                    ' Both terms evaluate numerically, which is why the condition below uses
                    ' EqualsNumeric.
                    lLiteralTerm_RuleKey.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    lVBScriptTerm_RuleKey.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric

                    lLiteralTerm_RuleKey.LiteralValue = m_reminderCount
                    lVBScriptTerm_RuleKey.VBScriptText = """[RuleKey]"""

                    tCondition_RuleKey.C_Operator = TermCondition.TermConditionOperator.EqualsNumeric
                    tCondition_RuleKey.Order = 0
                    tCondition_RuleKey.LeftTerm = lLiteralTerm_RuleKey
                    tCondition_RuleKey.RightTerm = lVBScriptTerm_RuleKey

                    Dim SetAE As SetAutomationEvent = New SetAutomationEvent
                    SetAE.Days = aE.Days
                    SetAE.Hours = aE.Hours
                    SetAE.Minutes = aE.Minutes
                    SetAE.Tense = aE.Tense
                    SetAE.Trigger = aE.Trigger
                    SetAE.ServerGroupID = aE.ServerGroup.ServerGroupID
                    SetAE.Priority = aE.Priority
                    SetAE.RuleKey = m_reminderCount
                    SetAE.BusinessDays = aE.BusinessDays
                    m_reminderCount += 1

                    reminderRule.Conditions.Add(tCondition_RuleKey)

                    aeRule.Actions.Add(SetAE)
                    Rules.Add(reminderRule)
                ElseIf aE.ActionType = Reminder.ReminderType.MoveToStep Then
                    Dim ms_r As New Rule()
                    Dim ms As New MoveToStep()
                    ms.Order = 1
                    ms.ID = cons(0).ID

                    ms_r.Actions.Add(ms)
                    ms_r.Order = 1
                    ms_r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    ms_r.Name = cons(0).LabelText
                    aE.Rule = ms_r
                    Continue For
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Collector rule and running key counter shared by Initialize, the child-connection step and
    ''' Finalize. Initialize must run first because it creates aeRule and resets the counter.
    ''' </summary>
    Private aeRule As Rule = Nothing
    Private m_reminderCount As Integer

    ''' <summary>
    ''' Called per child connection. By now every reminder must have at least one rule action;
    ''' otherwise compilation stops with an FBException. A move reminder whose MoveToStep ID equals
    ''' this connection's ID gets the child's step number and is keyed like the other reminders,
    ''' continuing the counter, so move reminders take keys after all the others. Example: if two
    ''' timed reminders used keys 0 and 1, the move reminder gets key 2 and order 3.
    ''' </summary>
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
        If RS.Reminders.Count > 0 Then
            For Each aE As Reminder In RS.Reminders
                If aE.Rule.Actions.Count = 0 Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None,
                                          New Exception("Error in Process Compile: Internal error, Invalid out-going connection for Pause stencil. Please reconfigure Pause stencil which does not have out-going dashed arrow."), Context.Business)
                End If
                If aE.ActionType = Reminder.ReminderType.MoveToStep AndAlso
                    aE.Rule.Actions.Count > 0 AndAlso
                    CType(aE.Rule.Actions(0), JalneVan.Actions.MoveToStep).ID = ChildConnection.ID Then

                    ' Fills in the target now that the child's step number is known.
                    CType(aE.Rule.Actions(0), JalneVan.Actions.MoveToStep).ToStepNumber = ChildRS.StepNumber

                    Dim reminderRule As Rule = aE.Rule
                    reminderRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation
                    reminderRule.Order = m_reminderCount + 1


                    Dim tCondition_RuleKey As TermCondition = New TermCondition()
                    Dim lLiteralTerm_RuleKey = New LiteralTerm()
                    Dim lVBScriptTerm_RuleKey = New VBScriptTerm()

                    lLiteralTerm_RuleKey.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    lVBScriptTerm_RuleKey.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric

                    lLiteralTerm_RuleKey.LiteralValue = m_reminderCount
                    lVBScriptTerm_RuleKey.VBScriptText = """[RuleKey]"""

                    tCondition_RuleKey.C_Operator = TermCondition.TermConditionOperator.EqualsNumeric
                    tCondition_RuleKey.Order = 0
                    tCondition_RuleKey.LeftTerm = lLiteralTerm_RuleKey
                    tCondition_RuleKey.RightTerm = lVBScriptTerm_RuleKey

                    Dim SetAE As SetAutomationEvent = New SetAutomationEvent
                    SetAE.Days = aE.Days
                    SetAE.Hours = aE.Hours
                    SetAE.Minutes = aE.Minutes
                    SetAE.Tense = aE.Tense
                    SetAE.Trigger = aE.Trigger
                    SetAE.RuleKey = m_reminderCount
                    SetAE.ServerGroupID = aE.ServerGroup.ServerGroupID
                    SetAE.Priority = aE.Priority
                    SetAE.RuleKey = m_reminderCount
                    SetAE.BusinessDays = aE.BusinessDays
                    m_reminderCount += 1

                    reminderRule.Conditions.Add(tCondition_RuleKey)

                    ' aeRule exists here because Initialize created it for the same non-empty
                    ' Reminders.
                    aeRule.Actions.Add(SetAE)
                    Rules.Add(reminderRule)

                    If aE.TaskButtonVisible Then
                        Dim rst As RouteStepTask = RS.RouteStepTasks.AddNew()
                        rst.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                        rst.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
                        rst.AutoNum = ChildRS.StepNumber
                        rst.Caption = ChildConnection.LabelText
                        rst.Name = ChildConnection.LabelText + " (AutoGenerated)"
                        rst.IconNumber = ChildConnection.TaskIconNumber
                        rst.TaskOrder = ChildConnection.[Order]
                        rst.PromptForNotes = ChildConnection.PromptForNotes
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finishes compilation by emitting the resume rule, the reminder collector and, in debug mode,
    ''' a debug rule. The resume data comes from RuleData: an ExtendedUpdate with Order -1 supplies
    ''' tv1 and one with Order 0 supplies tv2. Whichever of them comes later in the list sets
    ''' PropertyToUpdate. If RuleData fails to deserialize, the error is reported through
    ''' HandleError and the data is treated as absent.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule))

        'Find the resume rule
        Dim tv1 As Conditions.Term = Nothing
        Dim tv2 As Conditions.Term = Nothing
        Dim PropertyToUpdate As Integer = 0

        Dim eu1 As ExtendedUpdate = Nothing
        Dim eu2 As ExtendedUpdate = Nothing
        Dim oldRule As Rule = Nothing

        If m_PauseStep.RuleData <> "" Then
            Try
                oldRule = New Rule
                oldRule = CType(FBFunctions.DeserializeFromString(m_PauseStep.RuleData, oldRule.GetType), Rule)
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
            End Try
        End If


        If Not oldRule Is Nothing Then
            If oldRule.Actions.Count > 0 Then

                Dim a As JalneVan.Action

                For Each a In oldRule.Actions
                    Select Case a.Order
                        Case -1
                            If TypeOf a Is ExtendedUpdate Then
                                eu1 = CType(a, ExtendedUpdate)
                                If Not eu1.ValueTerm Is Nothing Then
                                    tv1 = eu1.ValueTerm
                                End If
                                PropertyToUpdate = eu1.UpdateProperty
                            End If
                        Case 0
                            If TypeOf a Is ExtendedUpdate Then
                                eu2 = CType(a, ExtendedUpdate)

                                If Not eu2.ValueTerm Is Nothing Then
                                    tv2 = eu2.ValueTerm
                                End If
                                PropertyToUpdate = eu2.UpdateProperty
                            End If
                    End Select

                Next
            End If
        End If

        ' Only a Standard step is retyped, using the update property read above cast to a step
        ' type. With no matching actions, PropertyToUpdate stays 0.
        If RS.StepType = FBEnumerations.RouteStepType.Standard Then
            RS.StepType = CType(PropertyToUpdate, FBEnumerations.RouteStepType)
        End If

        ' The fresh updates copy only the value terms and orders of the stored ones. r1 runs once
        ' on step entry with an always-true condition.
        Dim eu3 As New ExtendedUpdate()
        Dim eu4 As New ExtendedUpdate()

        eu3.ValueTerm = tv1
        eu3.Order = -1
        eu4.ValueTerm = tv2
        eu4.Order = 0

        Dim r1 As New Rule()
        r1.Order = -1
        r1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        Dim tt As New AlwaysTrue()
        r1.Conditions.Add(tt)

        If Not eu3.ValueTerm Is Nothing Then
            r1.Actions.Add(eu3)
        End If

        If Not eu4.ValueTerm Is Nothing Then
            r1.Actions.Add(eu4)
        End If

        ' r1 is emitted only when the Order -1 update had a value term, so a value term found only
        ' at Order 0 produces no rule.
        If Not tv1 Is Nothing Then
            Rules.Add(r1)
        End If
        ' aeRule is set only when Initialize saw reminders.
        If Not aeRule Is Nothing Then
            Rules.Add(aeRule)
        End If

        ' Reminders are cleared once they have been turned into rules.
        RS.Reminders.Clear()
        ' In debug mode, a rule at order 2 fires on step entry with a DebugAction that pauses if
        ' the item's pause button is pressed and continues otherwise.
        If TypeOf RS.Tag Is DesignerItem Then
            Dim di As DesignerItem = CType(RS.Tag, DesignerItem)
            Dim c As DesignerCanvas = CType(di.Parent, DesignerCanvas)
            If c.DebugMode = True Then
                Dim rDebug As New Rule
                rDebug.Order = 2
                rDebug.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                Dim ttDebug As New AlwaysTrue()
                rDebug.Conditions.Add(ttDebug)
                Dim DE As New DebugAction
                If di.PauseButtonPressed = True Then
                    DE.DebugEvent = JalneVan.Actions.DebugAction.DebugEventEnum.Pause
                Else
                    DE.DebugEvent = JalneVan.Actions.DebugAction.DebugEventEnum.Continue
                End If

                rDebug.Actions.Add(DE)
                Rules.Add(rDebug)
            End If
        End If

    End Sub

#Region "Export/Import"
    ''' <summary>
    ''' Export restores the stored step, or starts a fresh one when the text is empty, and writes it
    ''' back in the TreeBackup(False, False) form without other changes.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest

        Dim rs As New RouteStep
        If m_PauseStep.RouteStepContent <> "" Then
            Try
                rs = CType(Context.Business.TreeRestoreFromString(m_PauseStep.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Standard Step: " + ex.ToString)
            End Try
        Else
            rs = New RouteStep
        End If

        m_PauseStep.RouteStepContent = rs.TreeBackup(FBEnumerations.TriState.[False], FBEnumerations.TriState.[False])

    End Sub

    ''' <summary>
    ''' Import restores the step and checks users and groups on the item's child connections. It
    ''' then rebinds each reminder's server group by name through Context.Business: the first match
    ''' replaces it, and no match adds an import error line item with the group's name and the
    ''' logged-in user's admin flag. The step is saved back even when errors were recorded.
    ''' </summary>
    Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest


        Dim rs As New RouteStep
        If m_PauseStep.RouteStepContent <> "" Then
            Try
                rs = CType(Context.Business.TreeRestoreFromString(m_PauseStep.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Standard Step: " + ex.ToString)
            End Try
        Else
            rs = New RouteStep
        End If
        Dim u As User = Nothing
        Dim c As DesignerCanvas = CType(dItem.Parent, DesignerCanvas)
        Dim cons As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, c.Children.OfType(Of Connection)().ToList())
        StencilFunctions.ConnectionCheckUsers(dItem, cons, lineItems, Context)
        StencilFunctions.ConnectionCheckGroups(dItem, cons, lineItems, Context)

        If rs.Reminders.Count > 0 Then
            For Each aE As Reminder In rs.Reminders
                Dim test As New ServerGroupCollection
                test.Filter.Name = aE.ServerGroup.Name
                Context.Business.GetCollection(test)
                If test.Count > 0 Then
                    aE.ServerGroup = test(0)
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Server Group ""{0}""", aE.ServerGroup.Name),
                                                                                 DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ServerGroup,
                                                                                 dItem.ID,
                                                                                 aE.ServerGroup.Name, Context.Business.LoggedInUser.Admin))
                End If
            Next
        End If
        m_PauseStep.RouteStepContent = rs.TreeBackup(FBEnumerations.TriState.[False], FBEnumerations.TriState.[False])

    End Sub
    ''' <summary>
    ''' Restores the stored step, or starts a fresh one when the text is empty, and writes it back
    ''' in the TreeBackup(False, False) form without other changes.
    ''' </summary>
    Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim rs As New RouteStep
        If m_PauseStep.RouteStepContent <> "" Then
            Try
                rs = CType(Context.Business.TreeRestoreFromString(m_PauseStep.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Standard Step: " + ex.ToString)
            End Try
        Else
            rs = New RouteStep
        End If
        m_PauseStep.RouteStepContent = rs.TreeBackup(FBEnumerations.TriState.[False], FBEnumerations.TriState.[False])

    End Sub
#End Region


End Class
End Namespace
