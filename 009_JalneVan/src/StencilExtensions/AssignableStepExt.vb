' Edits and compiles one assignable step on the workflow diagram, keeping its state in two strings
' on the designer item: RouteStepContent, a tree backup of a RouteStep, and RuleData, a serialized
' Rule whose ExtendedUpdate actions carry the email subject (Order -1), email body (Order 0),
' owner (Order 1) and due date (Order 2) terms. The property dialogs read both strings, let the
' user edit them, and write them back. Compilation runs through Compiler_Intialize_RouteStep, then
' Compiler_Build_RouteStep_ChildConnection once per child connection, then
' Compiler_Finalize_RouteStep. These share m_reminderCount and aeRule, so the initialize call must
' come first. The export and import methods translate users, groups and server groups between IDs
' and names so a diagram can be moved between projects.
Imports JalneVan.Actions
Imports JalneVan.Conditions
Imports JalneVan.Extensions
Imports JalneVan.UI.Forms
Imports System.ComponentModel

Namespace StencilExtensions
    ''' <summary>
    ''' Attached to one DiagramDesigner.AssignableStep. Every method reads or rewrites that step's
    ''' RouteStepContent and RuleData strings rather than keeping its own copy of the RouteStep.
    ''' </summary>
    Friend Class AssignableStepExt
        Inherits ARRStencil_ExtensionClass
        Implements IARRStencil_ExportImport

        Private Const NEGINFINITY As String = "A"
        Private Const INFINITY As String = "Z"
        ''' <summary>
        ''' The designer item whose serialized RouteStep, rule data and lock flags this extension
        ''' reads and writes.
        ''' </summary>
        Private m_AssignableStep As DiagramDesigner.AssignableStep
        Private ePC As ExtendedPropertyCollection = New ExtendedPropertyCollection
        ''' <summary>
        ''' Running reminder number shared by the initialize and child-connection compile methods.
        ''' Each reminder turned into a rule takes the current value as its RuleKey and as the base
        ''' of its rule order, then increments it. Example: the first reminder gets key 0 and order
        ''' 3, the second key 1 and order 4.
        ''' </summary>
        Private m_reminderCount As Integer
        ''' <summary>
        ''' Automation-event rule created in Compiler_Intialize_RouteStep when the step has
        ''' reminders. Both compile methods append one SetAutomationEvent per reminder to it, and
        ''' Compiler_Finalize_RouteStep adds it to the rule list when it is set.
        ''' </summary>
        Private aeRule As Rule = Nothing

        Public Property AssignableStep() As DiagramDesigner.AssignableStep
            Get
                Return Me.m_AssignableStep
            End Get
            Set(ByVal Value As DiagramDesigner.AssignableStep)
                Me.m_AssignableStep = Value
            End Set
        End Property
        ''' <summary>
        ''' Only stores the designer item. The serialized content is filled in later by
        ''' DesignerItemAddRequest.
        ''' </summary>
        Public Sub New(ByVal AssignableStep As DiagramDesigner.AssignableStep)
            Me.m_AssignableStep = AssignableStep
        End Sub
        ''' <summary>
        ''' Every connection added from this step shows its label. Only connections with dash style
        ''' 0 get a task icon, encoded as a Base64 bitmap from their icon number.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As CancelEventArgs)
            conn.LabelVisible = System.Windows.Visibility.Visible
            If conn.StrokeDashStyle = 0 Then conn.TaskIcon = FBFunctions.GetIconBMP(conn.TaskIconNumber).ToBase64String
        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
            ' Dash style 0 opens the task-connection dialog. The Dashed branch below edits the
            ' reminder that this connection stands for.
            If conn.StrokeDashStyle = 0 Then
                Dim cPD As New UserStepConnectionProperties(conn, Me.Context)
                ' The connection is changed only on OK. Marking the source item dirty flags the
                ' diagram as changed, and ConnectionHasBeenSaved later lets the compiler take
                ' PromptForNotes from the connection instead of from the step.
                If cPD.ShowDialog() = DialogResult.OK Then
                    conn.TaskIconNumber = cPD.IconNumber
                    conn.TaskIcon = FBFunctions.GetIconBMP(cPD.IconNumber).ToBase64String
                    conn.LabelText = cPD.txtConnectionLabelText.Text
                    conn.Source.ParentDesignerItem.IsDirty = True
                    conn.UserPickListFilter = cPD.UserPickListFilter
                    conn.ConnectionType = cPD.ConnectionType
                    conn.Prompt = cPD.Prompt
                    conn.PromptForNotes = cPD.PromptForNotes
                    conn.ConnectionHasBeenSaved = True
                    cPD.SetChecklistTempForConnection(conn)
                End If
            ElseIf conn.StrokeDashStyle = DiagramDesigner.StrokeDashStyleEnum.Dashed Then
                ' this is a reminder
                Dim reminderRecord As RouteStep = New RouteStep
                Dim foundReminder As Reminder = Nothing
                ' A reminder connection must belong to a step with saved RouteStep content. If the
                ' content is empty or cannot be restored, an exception is thrown and no dialog
                ' opens.
                If Not Me.AssignableStep.RouteStepContent = "" Then
                    Try
                        reminderRecord = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
                    Catch ex As Exception
                        Throw New Exception(String.Format("Could not Deserialize RouteStep on Standard Step: {0}", ex.ToString))
                    End Try
                Else
                    Throw New Exception("RouteStep on Standard Step can not be found.")
                End If
                ' Finds the MoveToStep reminder whose first action targets this connection's ID.
                ' If several match, the last one wins. If none matches, the method returns without
                ' showing anything.
                For Each rM As Reminder In reminderRecord.Reminders
                    If rM.ActionType = Reminder.ReminderType.MoveToStep AndAlso CType(rM.Rule.Actions.Item(0), MoveToStep).ID = conn.ID Then foundReminder = rM
                Next
                If foundReminder Is Nothing Then Exit Sub

                Dim lst As List(Of DiagramDesigner.Connection) = New List(Of DiagramDesigner.Connection)
                lst.Add(conn)
                Dim frm As frmReminder = New frmReminder(foundReminder, lst, Context)
                ' The form's group box named GBACTION is disabled, so the reminder's action
                ' section is read-only when the reminder is opened from its connection.
                For Each ctrl As Control In frm.Controls
                    If TypeOf ctrl Is GroupBox And ctrl.Name.ToUpper = "GBACTION" Then
                        ctrl.Enabled = False
                    End If
                Next
                ' foundReminder is an element of reminderRecord.Reminders, so re-serializing
                ' reminderRecord stores any change the form made to it. The step's title and
                ' description are refreshed from the restored record.
                If frm.ShowDialog = DialogResult.OK Then
                    Me.AssignableStep.RouteStepContent = reminderRecord.TreeBackup()
                    Me.AssignableStep.TitleText = reminderRecord.Name
                    Me.AssignableStep.DescriptionText = reminderRecord.Description
                    conn.LabelText = frm.tb_DisplayName.Text
                    conn.Source.ParentDesignerItem.IsDirty = True
                End If
            End If
        End Sub
        ''' <summary>
        ''' Always appends a new Standard RouteStep to the context route. Only for an Add operation
        ''' is that step's tree backup stored on the item, together with an empty serialized Rule,
        ''' so later dialogs and compile calls never find RuleData empty for a newly added item.
        ''' </summary>
        Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
            Dim R As Route = Me.Context.Route
            Dim RS As RouteStep = R.RouteSteps.AddNew
            RS.StepType = FBEnumerations.RouteStepType.Standard
            If e.Operation = DiagramDesigner.DesignerItemOperation.Add Then
                Me.AssignableStep.RouteStepContent = RS.TreeBackup
                Me.AssignableStep.RuleData = FBFunctions.SerializeToString(New Rule)
            End If
        End Sub
        ''' <summary>
        ''' Deleting needs no extension work. The request is never cancelled here.
        ''' </summary>
        Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As CancelEventArgs)

        End Sub
        ''' <summary>
        ''' Opens the StandardStep dialog for this item. It merges the saved RouteStep, the four
        ''' terms in RuleData and the item's outgoing connections into one editable RouteStep, then
        ''' on OK splits the result back into RouteStepContent and RuleData.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
            Dim RS As RouteStep = New RouteStep
            ' A restore failure is reported through HandleError and RS stays a blank RouteStep.
            ' IDCode is tied to the designer item ID only when saved content existed.
            If Not Me.AssignableStep.RouteStepContent = "" Then
                Try
                    RS = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize RouteStep on Assignable Step")
                End Try
                RS.IDCode = dItem.ID.ToString
            Else
                RS = New RouteStep
            End If
            If TypeOf (dItem.Content) Is DiagramDesigner.ProcessStep Then
                Dim dS As DiagramDesigner.ProcessStep = dItem.Content
                RS.Name = dS.TitleText
            End If

            ' In this method useTerm1 is the subject (Order -1), useTerm3 the body (Order 0),
            ' ownerTerm the owner (Order 1) and useTerm2 the due date (Order 2).
            ' Compiler_Finalize_RouteStep numbers the same terms differently.
            Dim R As Route, ownerTerm As Term = Nothing, useTerm2 As Term = Nothing
            Dim stepType As Integer = 0
            Dim eUpd As ExtendedUpdate = Nothing, eUpd2 As ExtendedUpdate = Nothing
            Dim useTerm1 As Term = Nothing, useTerm3 As Term = Nothing
            Dim eUpd3 As ExtendedUpdate = Nothing, eUpd4 As ExtendedUpdate = Nothing
            Dim r1 As Rule = Nothing

            If Not Me.AssignableStep.RuleData = "" Then
                Try
                    r1 = New Rule
                    r1 = FBFunctions.DeserializeFromString(Me.AssignableStep.RuleData, r1.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If r1 IsNot Nothing Then
                If r1.Actions.Count > 0 Then
                    ' Every action with Order -1, 0, 1 or 2 overwrites stepType with its
                    ' UpdateProperty, so the last such action in list order decides it. With the
                    ' order written on OK below (owner, due date, subject, body), that is the body
                    ' action.
                    For Each act As Action In r1.Actions
                        If act.Order = -1 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd3 = act
                                If eUpd3.ValueTerm IsNot Nothing Then useTerm1 = eUpd3.ValueTerm
                            End If
                            stepType = eUpd3.UpdateProperty
                        End If
                        If act.Order = 0 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd4 = act
                                If eUpd4.ValueTerm IsNot Nothing Then useTerm3 = eUpd4.ValueTerm
                            End If
                            stepType = eUpd4.UpdateProperty
                        End If
                        If act.Order = 1 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd = act
                                If eUpd.ValueTerm IsNot Nothing Then ownerTerm = eUpd.ValueTerm
                            End If
                            stepType = eUpd.UpdateProperty
                        End If
                        If act.Order = 2 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd2 = act
                                If eUpd2.ValueTerm IsNot Nothing Then useTerm2 = eUpd2.ValueTerm
                            End If
                            stepType = eUpd2.UpdateProperty
                        End If
                    Next
                End If
            End If

            RS.StepType = FBEnumerations.RouteStepType.Standard
            ' RS is added to R, a wired clone of the context route, rather than to Context.Route
            ' itself.
            R = Me.Context.Route.Clone
            Me.Context.Business.WireObject(R)

            'Make sure this RouteStep is in the Route
            R.RouteSteps.Add(RS)

            Dim sPA As StandardStep = New StandardStep(Me.Context)
            Dim dC As DiagramDesigner.DesignerCanvas = dItem.Parent
            ' Collects the connections whose source is this designer item. Each one becomes a
            ' temporary task tagged with its Connection, so the dialog can list and reorder
            ' outgoing paths next to the step's own tasks.
            sPA.Connections = dC.Children.OfType(Of DiagramDesigner.Connection).Where(Function(x As DiagramDesigner.Connection) x.Source.ParentDesignerItem Is dItem).ToList
            For Each conn As DiagramDesigner.Connection In sPA.Connections
                Dim rST As RouteStepTask = New RouteStepTask
                rST.Name = conn.LabelText & " (Connection)"
                rST.Caption = conn.LabelText & " (Connection)"
                rST.IconNumber = conn.TaskIconNumber
                rST.TaskOrder = conn.Order
                rST.AutoStep = conn.ConnectionType
                rST.UserPickerFilter = conn.UserPickListFilter
                rST.Tag = conn
                RS.RouteStepTasks.Add(rST)
            Next

            ' Tasks with order 0 are moved after the current highest order, one at a time.
            ' Example: orders 2, 0, 5, 0 become 2, 6, 5, 7, because the second zero sees the 6
            ' just assigned.
            For Each rST As RouteStepTask In RS.RouteStepTasks
                If rST.TaskOrder = 0 Then
                    Dim iOrd As Integer = 0
                    For Each useRST As RouteStepTask In RS.RouteStepTasks
                        If useRST.TaskOrder > iOrd Then iOrd = useRST.TaskOrder
                    Next
                    rST.TaskOrder = iOrd + 1
                End If
            Next

            ' Drops MoveToStep reminders whose target connection ID matches no connection-tagged
            ' task, for example after that connection was deleted. They are collected first and
            ' removed after the loop, so Reminders is not changed while it is enumerated.
            Dim bReminderFound As Boolean = False
            Dim lstOfRemindersToRemove As List(Of Reminder) = New List(Of Reminder)
            For Each r2 As Reminder In RS.Reminders
                If r2.ActionType = Reminder.ReminderType.MoveToStep Then
                    Dim actToStep As MoveToStep = r2.Rule.Actions(0)
                    For Each rST As RouteStepTask In RS.RouteStepTasks
                        If rST.Tag IsNot Nothing AndAlso TypeOf rST.Tag Is DiagramDesigner.Connection Then
                            Dim xConn As DiagramDesigner.Connection = rST.Tag
                            If actToStep.ID = xConn.ID Then
                                bReminderFound = True
                                Exit For
                            End If
                        End If
                    Next
                    If bReminderFound = False Then lstOfRemindersToRemove.Add(r2)
                    bReminderFound = False
                End If
            Next
            For Each remin As Reminder In lstOfRemindersToRemove
                RS.Reminders.Remove(remin)
            Next
            ' Used when RuleData has no subject term. A saved step (RouteStepID above 0) loads its
            ' Custom_Email extended property. If its value is TRUE, case-insensitively, its
            ' non-empty CUSTOM_EMAIL_SUBJECT and CUSTOM_EMAIL_BODY children become literal string
            ' terms for the subject and body fields.
            If useTerm1 Is Nothing Then ' no server workflow automation term in the rule actions found on the designeritem
                If RS.RouteStepID > 0 Then
                    RS.ExtendedProperties.Filter.PropertyKey = "Custom_Email"
                    RS.ExtendedProperties.Fill()
                End If
                If RS.ExtendedProperties.Count > 0 Then
                    Dim extProp As ExtendedProperty = RS.ExtendedProperties.FindExtendedProperty("Custom_Email")
                    If extProp IsNot Nothing AndAlso extProp.ExtendedProperties.Count > 0 AndAlso extProp.PropertyValue.ToUpper.Equals("TRUE") Then
                        If RS.RouteStepID > 0 Then extProp.ExtendedProperties.Fill()
                        For Each xprop As ExtendedProperty In extProp.ExtendedProperties
                            If xprop Is Nothing Then Continue For
                            If String.IsNullOrEmpty(xprop.PropertyValue) Then Continue For
                            If xprop.PropertyKey.ToUpper.Equals("CUSTOM_EMAIL_SUBJECT") Then
                                useTerm1 = New LiteralTerm(xprop.PropertyValue, FBEnumerations.RoutingRuleTermEvaluationType.String)
                            ElseIf xprop.PropertyKey.ToUpper.Equals("CUSTOM_EMAIL_BODY") Then
                                useTerm3 = New LiteralTerm(xprop.PropertyValue, FBEnumerations.RoutingRuleTermEvaluationType.String)
                            End If
                        Next
                    End If
                End If
            End If
            ' Loads the owner, subject, body and due-date terms into their editors and applies the
            ' step type read from RuleData to both the combo box and RS.
            sPA.TermUC_StandardStep_AssignUser.Context = Me.Context
            sPA.TermUC_StandardStep_AssignUser.Term = ownerTerm
            sPA.CustomEmail1.TermUCSubject.Term = useTerm1
            sPA.CustomEmail1.TermUCBody.Term = useTerm3
            sPA.termDueDateUC.Context = Me.Context
            sPA.termDueDateUC.Term = useTerm2
            sPA.cboStepType.SelectedIndex = stepType
            RS.StepType = stepType
            sPA.termDueDateUC.Visible = True
            sPA.FieldValue.Visible = False
            ' Repositions and rewords the due-date note, because the value term editor is shown in
            ' place of FieldValue.
            sPA.Label19.Top = sPA.termDueDateUC.Bottom + 2
            sPA.Label19.Text = "If selected, Value overrides Days and Hours settings above."
            sPA.Label38.Text = "OR by Value:"
            sPA.lblStepType.Visible = True
            sPA.cboStepType.Visible = True
            sPA.FBObject = RS
            sPA.chkLockDocument1.Checked = Me.m_AssignableStep.LockDocument
            sPA.chkUnlockDocument1.Checked = Me.m_AssignableStep.UnlockDocument
            ' In debug mode only the term editors stay usable and are switched into debugging. The
            ' listed input control types are disabled. A TermUC returned by the second search is
            ' deliberately left alone.
            If dC.DebugMode Then
                Dim lst1 As List(Of Control) = New List(Of Control)
                lst1 = FBFunctions.FindControlRecursive(lst1, sPA, GetType(TermUC))
                For Each ctrl As TermUC In lst1
                    ctrl.Enabled = True
                    ctrl.Debugging = True
                    ctrl.BringToFront()
                Next
                Dim lst2 As List(Of Control) = New List(Of Control)
                lst2 = FBFunctions.FindAllControlsExceptTermUCs(lst2, sPA)
                For Each ctrl As Control In lst2
                    If TypeOf ctrl Is TermUC Then
                    ElseIf TypeOf ctrl Is TextBox Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is Label Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is ComboBox Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is CheckBox Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is Button Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is ListView Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is DataGridView Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is FBEditCollection Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is FBCollectionCombo Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is FBEnumerationCombo Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is FBDateTimePicker Then
                        ctrl.Enabled = False
                    End If
                Next
            End If
            ' After OK, each task's TaskOrder becomes its 1-based position in the dialog list.
            ' Connection-backed tasks first reset their connection to Solid.
            If sPA.ShowDialog("Assignable Step") = DialogResult.OK Then
                For idx As Integer = 0 To sPA.lstTasklst.Items.Count - 1

                    For Each rST As RouteStepTask In RS.RouteStepTasks
                        If rST.Equals(sPA.lstTasklst.Items(idx)) Then
                            rST.TaskOrder = idx + 1
                            If rST.Tag IsNot Nothing AndAlso TypeOf rST.Tag Is DiagramDesigner.Connection Then
                                Dim xConn As DiagramDesigner.Connection = rST.Tag
                                xConn.StrokeDashStyle = DiagramDesigner.StrokeDashStyleEnum.Solid
                                ' If the dialog lists any reminder actions, a connection targeted
                                ' by a MoveToStep reminder is switched back to Dashed, loses its
                                ' task icon and takes the reminder's display name when one is set.
                                If sPA.lstReminderActions.Items.Count > 0 Then
                                    For Each ar As Reminder In RS.Reminders
                                        If ar.ActionType = Reminder.ReminderType.MoveToStep Then
                                            Dim actToStep As MoveToStep = ar.Rule.Actions(0)
                                            If actToStep.ID = xConn.ID Then
                                                xConn.StrokeDashStyle = DiagramDesigner.StrokeDashStyleEnum.Dashed
                                                xConn.TaskIconNumber = 0
                                                xConn.TaskIcon = Nothing
                                                If Not String.IsNullOrWhiteSpace(ar.DisplayName) Then xConn.LabelText = ar.DisplayName
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                Next
                Dim lstTasksToRemove As List(Of RouteStepTask) = New List(Of RouteStepTask)
                For Each rst As RouteStepTask In RS.RouteStepTasks
                    If rst.Tag IsNot Nothing AndAlso TypeOf rst.Tag Is DiagramDesigner.Connection Then
                        Dim xConn As DiagramDesigner.Connection = rst.Tag
                        xConn.Order = rst.TaskOrder
                        lstTasksToRemove.Add(rst)
                    End If
                Next
                For Each rst As RouteStepTask In lstTasksToRemove
                    RS.RouteStepTasks.Remove(rst)
                Next
                ' The lock flags and the trimmed RouteStep are saved before the rule is rebuilt.
                Me.m_AssignableStep.LockDocument = sPA.chkLockDocument1.Checked
                Me.m_AssignableStep.UnlockDocument = sPA.chkUnlockDocument1.Checked
                Me.AssignableStep.RouteStepContent = RS.TreeBackup
                ' RuleData is rebuilt from scratch with all four ExtendedUpdates, even when their
                ' terms are Nothing. The Order values -1, 0, 1 and 2 are the keys that this method
                ' and Compiler_Finalize_RouteStep use to find subject, body, owner and due date
                ' again.
                Dim newRule As Rule = New Rule
                Dim extUpdOwner As ExtendedUpdate = New ExtendedUpdate
                Dim extUpdDueDate As ExtendedUpdate = New ExtendedUpdate
                Dim extUpdsubject As ExtendedUpdate = New ExtendedUpdate
                Dim extUpdbody As ExtendedUpdate = New ExtendedUpdate
                extUpdsubject.Order = -1
                extUpdbody.Order = 0
                extUpdOwner.Order = 1
                extUpdDueDate.Order = 2
                extUpdOwner.ValueTerm = sPA.TermUC_StandardStep_AssignUser.Term
                extUpdDueDate.ValueTerm = sPA.termDueDateUC.Term
                ' The due-date action carries the selected combo index. The subject and body
                ' actions carry RS.StepType, so after a reload the body action sets the step type.
                extUpdDueDate.UpdateProperty = sPA.cboStepType.SelectedIndex
                extUpdsubject.ValueTerm = sPA.CustomEmail1.TermUCSubject.Term
                extUpdbody.ValueTerm = sPA.CustomEmail1.TermUCBody.Term
                extUpdsubject.UpdateProperty = RS.StepType
                extUpdbody.UpdateProperty = RS.StepType
                newRule.Actions.Add(extUpdOwner)
                newRule.Actions.Add(extUpdDueDate)
                newRule.Actions.Add(extUpdsubject)
                newRule.Actions.Add(extUpdbody)
                Me.m_AssignableStep.RuleData = FBFunctions.SerializeToString(newRule)
                Me.AssignableStep.TitleText = RS.Name
                Me.AssignableStep.DescriptionText = RS.Description
                dItem.IsDirty = True
            End If
        End Sub
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As RouteStep = New RouteStep
            Try
                RS = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Could Not Deserialize RouteStep")
            End Try
            Dim lst As List(Of RouteStepTask) = New List(Of RouteStepTask)
            For Each rst As RouteStepTask In RS.RouteStepTasks
                If rst.Name.EndsWith("(AutoGenerated)") Then lst.Add(rst)
            Next
            ' Removal works from the separate list, one head element at a time, so RouteStepTasks
            ' is not modified while it is enumerated.
            While lst.Count > 0
                RS.RouteStepTasks.Remove(lst(0))
                lst.RemoveAt(0)
            End While
            Return RS
        End Function
        ''' <summary>
        ''' Throws with the step name when FBFunctions.IsUserConfigured rejects the step. Otherwise
        ''' it hides the Complete and Reject buttons and turns every reminder except MoveToStep ones
        ''' into an automation rule. MoveToStep reminders are handled per connection in
        ''' Compiler_Build_RouteStep_ChildConnection.
        ''' </summary>
        Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, ByVal Rules As List(Of Rule))
            If FBFunctions.IsUserConfigured(RS) = False Then
                Throw New Exception(String.Format(My.Resources.Workflow_Stencil_UserNotConfigured, RS.Name))
            End If
            RS.ShowButtonComplete = False
            RS.ShowButtonReject = False
            ' aeRule is created only when the step has reminders. It has an AlwaysTrue condition,
            ' runs only on entering the step, has order 3, and collects one SetAutomationEvent per
            ' reminder.
            If RS.Reminders.Count > 0 Then
                Dim alwaysTrueCondit As AlwaysTrue = New AlwaysTrue
                aeRule = New Rule
                aeRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
                aeRule.Name = "AutomationEvent_Rule"
                aeRule.Order = 3
                aeRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                aeRule.Conditions.Add(alwaysTrueCondit)
                For Each R As Reminder In RS.Reminders
                    If Not R.ActionType = Reminder.ReminderType.MoveToStep Then
                        Dim Rul As Rule = R.Rule
                        ' The reminder's own rule runs on Automation with order count + 3.
                        ' Example: with m_reminderCount at 2 it gets order 5 and RuleKey 2.
                        Rul.Order = Me.m_reminderCount + 3
                        Rul.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation

                        'Create under this Rule a Condition:  "IF Given_TERM = True_TERM RunActions
                        Dim conditional As TermCondition = New TermCondition
                        ' The condition compares the numeric literal m_reminderCount with the
                        ' VBScript term "[RuleKey]". The reminder's actions therefore run only for
                        ' the automation event raised with the matching key.
                        Dim reminder_TERM As LiteralTerm = New LiteralTerm
                        Dim vBSTerm As VBScriptTerm = New VBScriptTerm

                        reminder_TERM.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                        vBSTerm.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric

                        reminder_TERM.LiteralValue = Me.m_reminderCount
                        vBSTerm.VBScriptText = """[RuleKey]"""

                        conditional.C_Operator = JalneVan.Conditions.TermCondition.TermConditionOperator.EqualsNumeric
                        conditional.Order = 0
                        conditional.LeftTerm = reminder_TERM
                        conditional.RightTerm = vBSTerm

                        'Create a SetAutomationEvent Action and add it to a Rule
                        Dim SAE As SetAutomationEvent = New SetAutomationEvent
                        ' The SetAutomationEvent copies the reminder's timing, trigger, server
                        ' group and priority, and uses the same key as the condition above. The
                        ' counter is incremented only after both have read it.
                        SAE.Days = R.Days
                        SAE.Hours = R.Hours
                        SAE.Minutes = R.Minutes
                        SAE.Tense = R.Tense
                        SAE.Trigger = R.Trigger
                        SAE.ServerGroupID = R.ServerGroup.ServerGroupID
                        SAE.Priority = R.Priority
                        SAE.RuleKey = Me.m_reminderCount
                        SAE.BusinessDays = R.BusinessDays

                        Me.m_reminderCount += 1 'Add Number to the ReminderCount
                        Rul.Conditions.Add(conditional)
                        Me.aeRule.Actions.Add(SAE)
                        Rules.Add(Rul)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Called once per child connection of this step. A connection that is not Dashed becomes a
        ''' real task button on RS that moves to the child's step number. A Dashed connection links
        ''' a MoveToStep reminder to the child step.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, ByVal Rules As List(Of Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
            'This is the event handler for EVERY childgren of EVERY StandardStep
            If Not ChildConnection.StrokeDashStyle = DiagramDesigner.StrokeDashStyleEnum.Dashed Then
                Dim rst As RouteStepTask = RS.RouteStepTasks.AddNew
                rst.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                rst.AutoStep = ChildConnection.ConnectionType
                rst.AutoNum = ChildRS.StepNumber 'The RS is the CHILD routestep in this context, NOT the Assignable Step
                rst.Caption = ChildConnection.LabelText
                rst.Name = ChildConnection.LabelText & " (AutoGenerated)"
                rst.IconNumber = ChildConnection.TaskIconNumber
                rst.TaskOrder = ChildConnection.Order
                rst.UserPickerFilter = ChildConnection.UserPickListFilter
                rst.Prompt = ChildConnection.Prompt
                ' PromptForNotes comes from the connection once the connection dialog has saved
                ' it, or when it is True. Otherwise the step's PromptUser is used. Example: an
                ' unsaved connection with PromptForNotes False inherits RS.PromptUser.
                If ChildConnection.ConnectionHasBeenSaved = True Or ChildConnection.PromptForNotes = True Then
                    rst.PromptForNotes = ChildConnection.PromptForNotes
                Else
                    rst.PromptForNotes = RS.PromptUser
                End If
                ' Copies each temporary checklist entry from the connection into a
                ' RouteStepChecklist on the new task.
                For Each cL As DiagramDesigner.ChecklistTemp In ChildConnection.Checklist
                    Dim rSC As RouteStepChecklist = New RouteStepChecklist
                    rSC.Name = cL.Name
                    rSC.Description = cL.Description
                    rSC.ChecklistOrder = cL.Order
                    rSC.Required = cL.Required
                    rst.Checklist.Add(rSC)
                Next
            Else
                ' Each MoveToStep reminder whose first action has this connection's ID gets the
                ' child's step number as its destination. It is then keyed and registered in
                ' aeRule the same way as in Compiler_Intialize_RouteStep, so aeRule must already
                ' have been created there.
                If RS.Reminders.Count > 0 Then
                    For Each R As Reminder In RS.Reminders
                        If R.ActionType = Reminder.ReminderType.MoveToStep Then
                            Dim mR As MoveToStep = R.Rule.Actions(0)
                            If mR.ID = ChildConnection.ID Then
                                mR.ToStepNumber = ChildRS.StepNumber
                                Dim Rul As Rule = R.Rule
                                ' Adds the Automation value to the reminder rule's existing
                                ' RunWhen value instead of replacing it.
                                Rul.RunWhen += FBEnumerations.RoutingRuleRunWhen.Automation
                                Rul.Order = Me.m_reminderCount + 3

                                'Create under this Rule a Condition:  "IF Given_TERM = True_TERM RunActions
                                Dim condit As TermCondition = New TermCondition
                                Dim reminder_TERM As LiteralTerm = New LiteralTerm
                                Dim vBSTerm As VBScriptTerm = New VBScriptTerm

                                reminder_TERM.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                                vBSTerm.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric

                                reminder_TERM.LiteralValue = Me.m_reminderCount
                                vBSTerm.VBScriptText = """[RuleKey]"""

                                condit.C_Operator = JalneVan.Conditions.TermCondition.TermConditionOperator.EqualsNumeric
                                condit.Order = 0
                                condit.LeftTerm = reminder_TERM
                                condit.RightTerm = vBSTerm

                                'Create a SetAutomationEvent Action and add it to a Rule
                                Dim SAE As SetAutomationEvent = New SetAutomationEvent
                                SAE.Days = R.Days
                                SAE.Hours = R.Hours
                                SAE.Minutes = R.Minutes
                                SAE.Tense = R.Tense
                                SAE.Trigger = R.Trigger
                                SAE.RuleKey = Me.m_reminderCount
                                SAE.ServerGroupID = R.ServerGroup.ServerGroupID
                                SAE.Priority = R.Priority
                                SAE.RuleKey = Me.m_reminderCount
                                SAE.BusinessDays = R.BusinessDays

                                Me.m_reminderCount += 1 'Add Number to the ReminderCount
                                Rul.Conditions.Add(condit)
                                Me.aeRule.Actions.Add(SAE)
                                Rules.Add(Rul)

                                'New Build Function for the TaskButton if TaskButtonVisible is True
                                If R.TaskButtonVisible = True Then
                                    'This Task Button is ONLY added if the Reminder has the Tag set to True. This is an option thru the ReminderProperties Dialog
                                    Dim rst As RouteStepTask = RS.RouteStepTasks.AddNew
                                    rst.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                                    rst.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
                                    rst.AutoNum = ChildRS.StepNumber 'The RS is the CHILD routestep in this context, NOT the Assignable Step
                                    rst.Caption = ChildConnection.LabelText
                                    rst.Name = ChildConnection.LabelText & " (AutoGenerated)"
                                    rst.IconNumber = ChildConnection.TaskIconNumber
                                    rst.TaskOrder = ChildConnection.Order
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Builds the step's runtime rules from RuleData: subject and body (order -1), owner (order
        ''' 1), due date (order 2), then aeRule, lock (order 3), debug pause (order 4) and unlock on
        ''' leave (order 5). A rule is added only when it has something to do.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, ByVal Rules As List(Of Rule))
            'This is the event handler for EVERY single designeritem rejector than is an child of a childs of an Assignable Step, OR the assignablestep is empty with NO childs
            Dim useTerm1 As Term = Nothing, useTerm2 As Term = Nothing, useTerm3 As Term = Nothing
            Dim useTerm4 As Term = Nothing
            Dim stepType As Integer = 0
            Dim eUpd As ExtendedUpdate = Nothing, eUpd2 As ExtendedUpdate = Nothing
            Dim eUpd3 As ExtendedUpdate = Nothing, eUpd4 As ExtendedUpdate = Nothing
            Dim r1 As Rule = Nothing
            If Not Me.AssignableStep.RuleData = "" Then
                Try
                    r1 = New Rule
                    r1 = FBFunctions.DeserializeFromString(Me.AssignableStep.RuleData, r1.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If r1 IsNot Nothing Then
                If r1.Actions.Count > 0 Then
                    For Each act As Action In r1.Actions
                        If act.Order = -1 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd3 = act
                                If eUpd3.ValueTerm IsNot Nothing Then useTerm3 = eUpd3.ValueTerm
                            End If
                        End If
                        If act.Order = 0 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd4 = act
                                If eUpd4.ValueTerm IsNot Nothing Then useTerm4 = eUpd4.ValueTerm
                            End If
                        End If
                        If act.Order = 1 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd = act
                                If eUpd.ValueTerm IsNot Nothing Then useTerm1 = eUpd.ValueTerm
                                ' An owner given by a GroupTerm sets stepType to MultiQueue. That
                                ' value is applied below only when RS is still Standard.
                                If TypeOf (eUpd.ValueTerm) Is GroupTerm Then
                                    stepType = FBEnumerations.RouteStepType.MultiQueue
                                End If
                            End If
                        End If
                        If act.Order = 2 Then
                            If TypeOf (act) Is ExtendedUpdate Then
                                eUpd2 = act
                                If eUpd2.ValueTerm IsNot Nothing Then useTerm2 = eUpd2.ValueTerm
                            End If
                        End If
                    Next
                End If
            End If

            Dim eU As ExtendedUpdate = New ExtendedUpdate
            Dim eU2 As ExtendedUpdate = New ExtendedUpdate
            ' A Standard step stays Standard unless the owner is a group. A Standard step assigns
            ' one user to the routed item when it is entered. Any other type fills the step's user
            ' list in a rule that runs OnPreStep.
            If RS.StepType = FBEnumerations.RouteStepType.Standard Then RS.StepType = stepType
            If RS.StepType = FBEnumerations.RouteStepType.Standard Then eU.UpdateProperty = ExtendedUpdate.ExtendedUpdateProps.RoutedItem_User Else eU.UpdateProperty = ExtendedUpdate.ExtendedUpdateProps.RoutedStep_UserList
            eU2.UpdateProperty = ExtendedUpdate.ExtendedUpdateProps.RoutedItem_DueDate
            eU.ValueTerm = useTerm1
            eU.Order = 1
            eU2.ValueTerm = useTerm2
            eU2.Order = 2

            Dim rL1 As Rule = New Rule
            rL1.Order = 1
            Dim rL2 As Rule = New Rule
            rL2.Order = 2
            rL2.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            If RS.StepType = FBEnumerations.RouteStepType.Standard Then rL1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly Else rL1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep
            Dim eU3 As ExtendedUpdate = New ExtendedUpdate
            Dim eU4 As ExtendedUpdate = New ExtendedUpdate
            eU3.ValueTerm = useTerm3
            eU3.Order = -1
            eU4.ValueTerm = useTerm4
            eU4.Order = 0
            Dim rL3 As Rule = New Rule
            rL3.Order = -1
            rL3.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly

            ' The same AlwaysTrue instance is used as the condition of both the owner and the
            ' due-date rules.
            Dim aT As AlwaysTrue = New AlwaysTrue
            rL1.Conditions.Add(aT)
            rL2.Conditions.Add(aT)
            If eU.ValueTerm IsNot Nothing Then
                'This is a change to Code, in case there is some more work on the UI ever. The Conditional is always true. You have to check both Terms Date and Owner, and not
                'write them if they are both either empty, or not nothing! techiically you can have an assignablestep with No Owner !????
                rL1.Actions.Add(eU)
            End If
            If eU2.ValueTerm IsNot Nothing Then rL2.Actions.Add(eU2)
            ' The owner and due-date rules are added only when their terms exist. The subject/body
            ' rule is added when at least one of its two terms exists.
            If useTerm1 IsNot Nothing Then Rules.Add(rL1)
            If useTerm2 IsNot Nothing Then Rules.Add(rL2)
            If eU3.ValueTerm IsNot Nothing Then rL3.Actions.Add(eU3)
            If eU4.ValueTerm IsNot Nothing Then rL3.Actions.Add(eU4)
            If useTerm3 IsNot Nothing OrElse useTerm4 IsNot Nothing Then Rules.Add(rL3)

            If aeRule IsNot Nothing Then Rules.Add(Me.aeRule)

            ' Reminders are cleared after they have been turned into rules in the compile methods
            ' above.
            RS.Reminders.Clear()
            If Me.m_AssignableStep.LockDocument = True Then
                Dim rL As Rule = New Rule
                rL.Order = 3
                rL.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                Dim CDLA As ChangeDocumentLockAction = New ChangeDocumentLockAction
                CDLA.LockType = ChangeDocumentLockAction.LockTypeEnum.Lock
                rL.Actions.Add(CDLA)
                Rules.Add(rL)
            End If
            ' When the step's tag is a designer item on a canvas in debug mode, an order-4 rule
            ' raises a debug Pause if the item's pause button is pressed and Continue otherwise.
            If TypeOf RS.Tag Is DiagramDesigner.DesignerItem Then
                Dim dI As DiagramDesigner.DesignerItem = RS.Tag
                Dim dc As DiagramDesigner.DesignerCanvas = dI.Parent
                If dc.DebugMode = True Then
                    Dim rL As Rule = New Rule
                    'Add an always true condition Here
                    'Add a new debugaction with the debugevent set to pause
                    rL.Order = 4
                    rL.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    Dim debugTrue As AlwaysTrue = New AlwaysTrue
                    rL.Conditions.Add(debugTrue)
                    Dim dA As DebugAction = New DebugAction
                    If dI.PauseButtonPressed = True Then
                        dA.DebugEvent = DebugAction.DebugEventEnum.Pause
                    Else
                        dA.DebugEvent = DebugAction.DebugEventEnum.Continue
                    End If
                    rL.Actions.Add(dA)
                    Rules.Add(rL)
                End If
            End If

            If Me.m_AssignableStep.UnlockDocument = True Then
                Dim rL As Rule = New Rule
                rL.Order = 5
                rL.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
                Dim CDLA As ChangeDocumentLockAction = New ChangeDocumentLockAction
                CDLA.LockType = ChangeDocumentLockAction.LockTypeEnum.Unlock
                rL.Actions.Add(CDLA)
                Rules.Add(rL)
            End If
        End Sub

#Region " IARRStencil_ExportImport Implementation "

        ''' <summary>
        ''' Prepares the item for export. The owner's user name is added next to its ID, and every
        ''' rule action that supports export rewrites itself. Both strings are then saved back onto
        ''' the item.
        ''' </summary>
        Public Sub DesignerItemExportRequest(dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim RS As RouteStep = New RouteStep
            If Not Me.AssignableStep.RouteStepContent = "" Then
                Try
                    RS = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
                Catch ex As Exception
                    Throw New Exception(String.Format("Could not Deserialize RouteStep on Assignable Step: {0}", ex.ToString))
                End Try
            Else
                RS = New RouteStep
            End If
            ' The name is stored so that import can find the user by name in the target project.
            If RS.UserID > 0 Then
                RS.UserName = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, RS.UserID).Name
            End If

            Dim stepRule As Rule = Nothing
            If Not Me.AssignableStep.RuleData = "" Then
                Try
                    stepRule = New Rule
                    stepRule = FBFunctions.DeserializeFromString(Me.AssignableStep.RuleData, stepRule.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If stepRule IsNot Nothing Then
                If stepRule.Actions.Count > 0 Then
                    For Each Act As Action In stepRule.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(Act.GetType) Then
                            Act.Context = Me.Context
                            CType(Act, IARR_ExportImport).ExportRequest()
                        End If
                    Next
                End If
                'While we export those Action Terms, they may have changed Term SegmentKeys... let's update!
                Me.AssignableStep.RuleData = FBFunctions.SerializeToString(stepRule)
            End If

            Me.AssignableStep.RouteStepContent = RS.TreeBackup
        End Sub

        ''' <summary>
        ''' Checks the item against the current project during import. Missing or outside users,
        ''' unknown groups on child connections, unknown server groups and action problems are added
        ''' to lineItems. Matches are written back into RouteStepContent.
        ''' </summary>
        Public Sub DesignerItemImportRequest(dItem As DiagramDesigner.DesignerItem, lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest

            Dim RS As RouteStep = New RouteStep
            If Not Me.AssignableStep.RouteStepContent = "" Then
                Try
                    RS = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
                Catch ex As Exception
                    Throw New Exception(String.Format("Could not Deserialize RouteStep on Assignable Step: {0}", ex.ToString))
                End Try
            Else
                RS = New RouteStep
            End If
            Dim dUI As Dictionary(Of Long, String) = StencilFunctions.UsersInProject(Me.Context)
            ' Only an owner with both an ID and a name is checked. A name that is not among the
            ' project's users is reported as UserDoesNotExist or UserNotInProject, depending on
            ' StencilFunctions.CheckUserExists.
            If RS.UserID > 0 Then
                If Not RS.UserName = "" Then
                    If Not dUI.ContainsValue(RS.UserName) Then
                        If Not StencilFunctions.CheckUserExists(RS.UserName, Me.Context) Then
                            'Couldn't find named user in database or View, JalneVan doesn't know what do with it
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find User ""{0}""", RS.UserName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.UserDoesNotExist, dItem.ID, RS.UserName, Me.Context.Business.LoggedInUser.Admin))
                        Else
                            'Found in database but isn't a member of this project
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("User ""{0}"" is not in this project", RS.UserName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.UserNotInProject, dItem.ID, RS.UserName, Me.Context.Business.LoggedInUser.Admin))
                        End If
                    Else
                        'This is good, we found the User AND he is a member of the project
                        If Not Me.Context.Project.Groups.Filled Then Me.Context.Project.Groups.Fill()
                        ' Each project group is filtered by the user name. Every group with a
                        ' match overwrites RS.UserID, so when several groups match, the last one's
                        ' first user decides.
                        For Each g As Group In Me.Context.Project.Groups
                            g.Users.Filter.Name = RS.UserName
                            g.Users.Fill()
                            If g.Users.Count > 0 Then
                                If g.Users(0) IsNot Nothing Then
                                    RS.UserID = g.Users(0).UserID
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' The child connections of this item are checked for their own user and group
            ' references.
            Dim dC As DiagramDesigner.DesignerCanvas = CType(dItem.Parent, DiagramDesigner.DesignerCanvas)
            Dim lstOfDic As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, dC.Children.OfType(Of DiagramDesigner.Connection).ToList)
            StencilFunctions.ConnectionCheckUsers(dItem, lstOfDic, lineItems, Me.Context)
            StencilFunctions.ConnectionCheckGroups(dItem, lstOfDic, lineItems, Me.Context)

            'Check Reminders
            If RS.Reminders.Count > 0 Then
                ' Each reminder's server group is looked up by name. The first match replaces the
                ' stored one, and no match is reported as ServerGroupDoesNotExist.
                For Each R As Reminder In RS.Reminders
                    Dim SGC As ServerGroupCollection = New ServerGroupCollection
                    SGC.Filter.Name = R.ServerGroup.Name
                    Me.Context.Business.GetCollection(SGC)
                    If SGC.Count > 0 Then
                        R.ServerGroup = SGC(0)
                    Else
                        'Couldn't find Server group in database or View, JalneVan doesn't know what do with it
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Server Group ""{0}""", R.ServerGroup.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ServerGroupDoesNotExist, dItem.ID, R.ServerGroup.Name, Me.Context.Business.LoggedInUser.Admin))
                    End If
                    ' A custom-email reminder passes the import check to its first action as a
                    ' SendEmail. An exception there is caught, and the loop moves on to the next
                    ' reminder.
                    If R.ActionType = Reminder.ReminderType.SendCustomEmail Then
                        Try
                            Dim sE As SendEmail = R.Rule.Actions(0)
                            sE.Context = Me.Context
                            sE.ImportRequest(lineItems, dItem.ID)
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If

            Dim stepRule As Rule = Nothing
            If Not Me.AssignableStep.RuleData = "" Then
                Try
                    stepRule = New Rule
                    stepRule = FBFunctions.DeserializeFromString(Me.AssignableStep.RuleData, stepRule.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            ' Only actions that implement IARR_ExportImport take part in the import. Unlike
            ' export, RuleData is not re-serialized here.
            If stepRule IsNot Nothing Then
                If stepRule.Actions.Count > 0 Then
                    For Each Act As Action In stepRule.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(Act.GetType) Then
                            Act.Context = Me.Context
                            CType(Act, IARR_ExportImport).ImportRequest(lineItems, dItem.ID)
                        End If
                    Next
                End If
            End If

            Me.AssignableStep.RouteStepContent = RS.TreeBackup
        End Sub

        ''' <summary>
        ''' Applies one resolution chosen by the user for an earlier import error line. It updates
        ''' the owner, the child connections, the reminder server groups and the rule actions that
        ''' the line refers to, then saves both strings.
        ''' </summary>
        Public Sub DesignerItemImportResolveRequest(dItem As DiagramDesigner.DesignerItem, lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim RS As RouteStep = New RouteStep
            If Not Me.AssignableStep.RouteStepContent = "" Then
                Try
                    RS = Me.Context.Business.TreeRestoreFromString(Me.AssignableStep.RouteStepContent)
                Catch ex As Exception
                    Throw New Exception(String.Format("Could not Deserialize RouteStep on Assignable Step: {0}", ex.ToString))
                End Try
            Else
                RS = New RouteStep
            End If

            'There will be a ItemName and an ErrType in the LineItem:
            If lineItem.ResolvedID Then 'We have a Resolved ID! We are resolving!
                ' For user errors, the owner is replaced only when the line refers to this step's
                ' user name. The child connections are still checked for the old name, which is
                ' replaced with the resolved user.
                If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.UserDoesNotExist Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.UserNotInProject Then
                    'JalneVan found our owner under a new name and we want to change that old name out with a new name
                    Dim U As User = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID)
                    If lineItem.IsMeCheck(lineItem.ErrType, RS.UserName) Then
                        RS.UserID = U.UserID
                        RS.UserName = U.Name
                    End If
                    Dim dC As DiagramDesigner.DesignerCanvas = CType(dItem.Parent, DiagramDesigner.DesignerCanvas)
                    Dim lstOfDic As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, dC.Children.OfType(Of DiagramDesigner.Connection).ToList)
                    StencilFunctions.ConnectionFixUser(lstOfDic, lineItem.ItemName, U)
                ElseIf lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GroupDoesNotExist Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GroupNotInProject Then
                    'JalneVan found our Group under a new name and we want to change that old name out with a new name
                    Dim G As Group = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, lineItem.ResolvedID)
                    Dim dC As DiagramDesigner.DesignerCanvas = CType(dItem.Parent, DiagramDesigner.DesignerCanvas)
                    Dim lstOfDic As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, dC.Children.OfType(Of DiagramDesigner.Connection).ToList)
                    StencilFunctions.ConnectionFixGroup(lstOfDic, lineItem.ItemName, G)
                End If

                'Check Reminders
                If RS.Reminders.Count > 0 Then
                    For Each R As Reminder In RS.Reminders
                        ' A reminder takes the resolved server group only when the line names that
                        ' reminder's server group. Custom-email reminders then pass the line to
                        ' their SendEmail action, and any exception from that call is ignored.
                        If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ServerGroupDoesNotExist, R.ServerGroup.Name) Then R.ServerGroup = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.ServerGroup, lineItem.ResolvedID)
                        If R.ActionType = Reminder.ReminderType.SendCustomEmail Then
                            Try
                                Dim sE As SendEmail = R.Rule.Actions(0)
                                sE.Context = Me.Context
                                sE.ImportResolveRequest(lineItem)
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
            End If
            ' Each action that supports export and import handles the line itself. The rule is
            ' then re-serialized, because resolving can change the term segment keys.
            Dim stepRule As Rule = Nothing
            If Not Me.AssignableStep.RuleData = "" Then
                Try
                    stepRule = New Rule
                    stepRule = FBFunctions.DeserializeFromString(Me.AssignableStep.RuleData, stepRule.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If stepRule IsNot Nothing Then
                If stepRule.Actions.Count > 0 Then
                    For Each Act As Action In stepRule.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(Act.GetType) Then
                            Act.Context = Me.Context
                            CType(Act, IARR_ExportImport).ImportResolveRequest(lineItem)
                        End If
                    Next
                End If
            End If
            'While we resolve those Action Term change out those names we may have changed the Term SegmentKeys... let's update!
            Me.AssignableStep.RuleData = FBFunctions.SerializeToString(stepRule)
            Me.AssignableStep.RouteStepContent = RS.TreeBackup
        End Sub
#End Region

    End Class

End Namespace
