' Adds the behaviour of an anonymous workflow step to a diagram designer stencil. The step's
' RouteStep is kept as a serialized tree in the stencil's RouteStepContent, and its email and form
' settings are kept as a serialized Rule in RuleData. The editor handlers restore these two
' strings, let the user change them in dialogs, and write them back. Solid connections become task
' buttons, while dotted connections stand for move-to reminders. The compiler entry points must
' run as Restore, Initialize, Build once per child, then Finalize: Build adds to the automation
' rule that Initialize creates, and Finalize emits it and uses the last child step. Export and
' import swap database IDs for user, group and server group names and back again.
Imports JalneVan.Connectivity
Imports JalneVan.Conditions
Imports JalneVan.Actions
Imports JalneVan.Extensions
Imports ARRStencil
Imports System.ComponentModel
Imports JalneVan.UI.Forms


'*************************************************************************************
'Description: Anonymous Stencil that contains a workflow. It is the first process step
'that can be taken before being logged into the system.
'Each connection can create a 'Workflow Task' that has to be completed
'in order by the anonymous user. Reminders can be assigned to the connection, which
' becomes a special type of connection.
'*************************************************************************************
Namespace StencilExtensions
<CLSCompliant(False)>
Public Class AnonymousExt : Inherits ARRStencil_ExtensionClass : Implements IARRStencil_ExportImport

    ''' <summary>
    ''' The stencil whose RouteStepContent and RuleData strings are the only stored state of this
    ''' step. Every handler reads from these strings and writes its result back to them.
    ''' </summary>
    Private m_Anonymous As DiagramDesigner.Anonymous
    ''' <summary>
    ''' The next rule key handed out to reminder rules during compilation.
    ''' Compiler_Intialize_RouteStep and Compiler_Build_RouteStep_ChildConnection both read and
    ''' increment it. It is never reset, so keys keep rising if the same instance compiles again.
    ''' </summary>
    Private m_reminderCount As Integer
    ''' <summary>
    ''' The automation event rule. It is built in Compiler_Intialize_RouteStep only when the step
    ''' has reminders, gets move-to events appended per dotted line, and is added to the rules in
    ''' Compiler_Finalize_RouteStep. It stays Nothing for steps without reminders.
    ''' </summary>
    Private aeRule As Rule = Nothing

#Region "Properties"
    ''' <summary>
    ''' This is the Anonymous step object from the DiagramDesigner dll. It is what
    ''' has to be used to create a GUI, instead of a form.
    ''' </summary>
    Public Property AnonymousStencil() As DiagramDesigner.Anonymous
        Get
            Return m_Anonymous
        End Get
        Set(ByVal value As DiagramDesigner.Anonymous)
            m_Anonymous = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' The stencil is kept as given. Its step tree and rule are first written in
    ''' DesignerItemAddRequest, not here.
    ''' </summary>
    Public Sub New(ByVal Anonymous As DiagramDesigner.Anonymous)
        m_Anonymous = Anonymous
    End Sub

#Region "Invokes from GUI"

    ''' <summary>
    ''' This code fires when a custom line is added to the designer.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As CancelEventArgs)
        ' Labels are made visible on every new line, whether solid or dotted.
        conn.LabelVisible = System.Windows.Visibility.Visible
        ' Dash style 0 is a solid task line, and only such lines get an icon. The icon number is
        ' rendered to a bitmap and stored on the connection as a Base64 string.
        If conn.StrokeDashStyle = 0 Then
            conn.TaskIcon = FBFunctions.GetIconBMP(conn.TaskIconNumber).ToBase64String
        End If
    End Sub

    ''' <summary>
    ''' The connection Line has a property window to set the task list on this stencil
    ''' </summary>
    Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
        ' Solid lines (style 0) are edited as task buttons and dotted lines (style 1) as move-to
        ' reminders. A line of any other style opens no dialog.
        If conn.StrokeDashStyle = 0 Then
            Dim up As New UserStepConnectionProperties(conn, Me.Context)
            If up.ShowDialog() = DialogResult.OK Then
                conn.TaskIconNumber = up.IconNumber
                conn.TaskIcon = FBFunctions.GetIconBMP(up.IconNumber).ToBase64String
                conn.LabelText = up.txtConnectionLabelText.Text
                ' Marks the stencil that owns the line as changed, so the edited line settings get
                ' saved with it.
                conn.Source.ParentDesignerItem.IsDirty = True
                conn.UserPickListFilter = up.UserPickListFilter
                conn.ConnectionType = up.ConnectionType
                conn.Prompt = up.Prompt
                conn.PromptForNotes = up.PromptForNotes
                ' During compilation, this flag decides whether the line's own PromptForNotes
                ' value is used or the step's PromptUser default applies.
                conn.ConnectionHasBeenSaved = True
                'pass the checklist to the connection 
                up.SetChecklistTempForConnection(conn)
            End If
        ElseIf conn.StrokeDashStyle = 1 Then
            Dim RS As New RouteStep
            Dim rx As Reminder = Nothing
            ' A dotted line is edited through the reminder stored inside the step tree, so the
            ' tree must be present. Empty or unreadable content raises an exception instead of
            ' opening the dialog.
            If Not m_Anonymous.RouteStepContent = "" Then
                Try
                    RS = CType(Me.Context.Business.TreeRestoreFromString(m_Anonymous.RouteStepContent), JalneVan.RouteStep)
                Catch ex As Exception
                    Throw New Exception("Could not Deserialize RouteStep on Anonymous: " & ex.ToString)
                End Try
            Else
                Throw New Exception("RouteStep on Anonymous can not be found.")
            End If
            ' The move-to reminder whose connection ID matches the clicked line is the one edited.
            For Each rm As Reminder In RS.Reminders
                If rm.ActionType = Reminder.ReminderType.MoveToStep AndAlso CType(rm.Rule.Actions.Item(0), MoveToStep).ID = conn.ID Then
                    rx = rm
                    Exit For
                End If
            Next
            ' A dotted line with no matching move-to reminder opens nothing and changes nothing.
            If rx Is Nothing Then Exit Sub

            ' The reminder dialog gets the reminder object held in RS.Reminders, plus a one-item
            ' list holding only the clicked line.
            Dim cnt As New List(Of DiagramDesigner.Connection)
            cnt.Add(conn)
            Dim m_Form As New JalneVan.UI.Forms.frmReminder(rx, cnt, Me.Context)
            'lock down the user moveto step to its original value, otherwise you will break the tree connections
            For Each ctl As Control In m_Form.Controls
                ' Only top-level GroupBox controls named GBACTION, in any letter case, are
                ' disabled; nested controls are not searched.
                If TypeOf ctl Is GroupBox And ctl.Name.ToUpper = "GBACTION" Then
                    ctl.Enabled = False
                End If
            Next
            If m_Form.ShowDialog = DialogResult.OK Then
                ' rx is the object held in RS.Reminders, so whatever the dialog changed on it is
                ' captured when RS is serialized back. The title and description are refreshed
                ' from the step.
                Me.m_Anonymous.RouteStepContent = RS.TreeBackup
                Me.m_Anonymous.TitleText = RS.Name
                Me.m_Anonymous.DescriptionText = RS.Description
                conn.LabelText = m_Form.tb_DisplayName.Text
                conn.Source.ParentDesignerItem.IsDirty = True
            End If
        End If
    End Sub


#End Region

#Region "Invokes From Canvas"

    '''<summary>
    '''A new DesignerItem was added
    Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
        ' The step is obtained from AddNew on the route's step collection and typed Anonymous on
        ' every call, whatever the operation.
        Dim Route As Route = Me.Context.Route
        Dim RS As RouteStep = Route.RouteSteps.AddNew
        RS.StepType = FBEnumerations.RouteStepType.Anonymous

        ' Only a plain add seeds the stencil, with the step tree in RouteStepContent and an empty
        ' Rule in RuleData. The properties dialog and the compiler then always find a Rule to
        ' deserialize. Any other operation keeps the existing content.
        If e.Operation = DiagramDesigner.DesignerItemOperation.add Then
            Me.m_Anonymous.RouteStepContent = RS.TreeBackup
            Me.m_Anonymous.RuleData = FBFunctions.SerializeToString(New Rule)
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' In the current FB stencils, nothing is written to the database when
    ''' a designer item is deleted. They are saved with a treebackup to the DB
    ''' when they are saved in the Route Wizard. When the stencils are used to make
    ''' a process, the routing engine compiles it into a route to be saved.
    ''' </summary>
    Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, e As CancelEventArgs)

    End Sub


    ''' <summary>
    ''' The designer item can have a property window by double clicking on it
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)
        Dim RS As New RouteStep
        ' With stored content the step is restored and its IDCode is set to this designer item's
        ' ID. With no content, a blank RouteStep is edited instead.
        If Not m_Anonymous.RouteStepContent = "" Then
            Try
                RS = CType(Me.Context.Business.TreeRestoreFromString(m_Anonymous.RouteStepContent), JalneVan.RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Anonymous: " & ex.ToString)
            End Try
            RS.IDCode = dItem.ID.ToString
        Else
            RS = New RouteStep
        End If
        Dim updateEmailSubjectTerm As Term = Nothing
        Dim updateEmailBodyTerm As Term = Nothing
        Dim updateEmailSubjectAction As ExtendedUpdate = Nothing
        Dim updateEmailBodyAction As ExtendedUpdate = Nothing
        Dim updateAnonymousAction As AnonymousForm = Nothing
        Dim cuRule As Rule = Nothing
        ' RuleData holds the settings this dialog saved last time. If deserializing fails,
        ' HandleError reports it and cuRule stays the blank Rule created just before, so the
        ' dialog opens with defaults.
        If Not String.IsNullOrEmpty(m_Anonymous.RuleData) Then
            Try
                cuRule = New Rule
                cuRule = CType(FBFunctions.DeserializeFromString(m_Anonymous.RuleData, cuRule.GetType), Rule)
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
            End Try
        End If
        If cuRule IsNot Nothing Then
            If cuRule.Actions.Count > 0 Then
                For Each a As Action In cuRule.Actions
                    ' Actions are told apart by their Order, the same values this method writes
                    ' when saving: -1 is the email subject update, 0 the email body update and
                    ' -101 the AnonymousForm settings. Other orders are ignored, and a later
                    ' action with the same order replaces an earlier one.
                    Select Case a.Order
                        Case -1
                            If TypeOf a Is ExtendedUpdate Then
                                updateEmailSubjectAction = CType(a, ExtendedUpdate)
                                If updateEmailSubjectAction.ValueTerm IsNot Nothing Then
                                    updateEmailSubjectTerm = updateEmailSubjectAction.ValueTerm
                                End If
                            End If
                        Case 0
                            If TypeOf a Is ExtendedUpdate Then
                                updateEmailBodyAction = CType(a, ExtendedUpdate)
                                If updateEmailBodyAction.ValueTerm IsNot Nothing Then
                                    updateEmailBodyTerm = updateEmailBodyAction.ValueTerm
                                End If
                            End If
                        Case -101
                            If TypeOf a Is AnonymousForm Then
                                updateAnonymousAction = CType(a, AnonymousForm)
                            End If
                    End Select
                Next
            End If
        End If
        ' The form is given the route returned by Clone, wired to the business layer, with RS
        ' added to it. RS is not added to Context.Route itself here.
        Dim r As Route = Me.Context.Route.Clone
        Me.Context.Business.WireObject(r)
        r.RouteSteps.Add(RS)

        'Setup the form and pass it to the connection properties window
        Dim a_Form As New StandardStep(Me.Context, False, True, False)
        ' The canvas is the item's parent, and its children hold every line in the diagram. The
        ' query below keeps only lines whose source belongs to this item, compared by reference.
        Dim c As DiagramDesigner.DesignerCanvas = dItem.Parent
        'get all connections for only this stencil
        a_Form.Connections = (From x In c.Children.OfType(Of DiagramDesigner.Connection)() Where ReferenceEquals(x.Source.ParentDesignerItem, dItem)).ToList

        ' Every outgoing line, solid or dotted, is shown as a temporary task tagged with its
        ' connection. This lets the user order lines and custom tasks in one list. The "
        ' (Connection)" suffix and the Tag mark these tasks, and they are stripped again before
        ' saving.
        For Each Connectors As DiagramDesigner.Connection In a_Form.Connections
            'add as tasks
            Dim rst As New RouteStepTask
            rst.Name = Connectors.LabelText & " (Connection)"
            rst.Caption = Connectors.LabelText & " (Connection)"
            rst.IconNumber = Connectors.TaskIconNumber
            rst.TaskOrder = Connectors.Order
            rst.AutoStep = Connectors.ConnectionType
            rst.UserPickerFilter = Connectors.UserPickListFilter
            rst.Tag = Connectors
            RS.RouteStepTasks.Add(rst)
        Next
        'make sure that all custom tasks have a step_task_order > 0
        For Each rsk As RouteStepTask In RS.RouteStepTasks
            ' A task still at order 0 is placed after the highest order present. For orders 2, 0
            ' and 5, the zero becomes 6. Two zeros next to a 3 become 4 and 5, because the first
            ' update raises the maximum the second one sees.
            If rsk.TaskOrder = 0 Then
                Dim currentLowTO As Integer = 0
                For Each rski As RouteStepTask In RS.RouteStepTasks
                    If rski.TaskOrder > currentLowTO Then currentLowTO = CType(rski.TaskOrder, Integer)
                Next
                rsk.TaskOrder = currentLowTO + 1
            End If
        Next
        'If we deleted something on the reminders window
        'it needs to be deleted from the RS.Reminders AND the action MoveToStep
        'if the action was not configured, we want to ignore it.
        'keep track of the current reminder with a MoveToStep Rule so that we know which reminder is configured
        'with the Reminder Form or not.
        Dim isDisplayed As Boolean = False
        'create a list for those who we will remove from RS.Reminders
        Dim toRemove As New List(Of Reminder)

        ' Only move-to reminders are checked. A move-to reminder is kept only if some connection
        ' task carries the same ID as its MoveToStep; other reminder types are never pruned here.
        For Each remX As Reminder In RS.Reminders

            If remX.ActionType = Reminder.ReminderType.MoveToStep Then

                Dim mts As MoveToStep = CType(remX.Rule.Actions.Item(0), MoveToStep)

                For Each rsk As RouteStepTask In RS.RouteStepTasks
                    If rsk.Tag IsNot Nothing Then
                        If TypeOf rsk.Tag Is DiagramDesigner.Connection Then
                            Dim cx As DiagramDesigner.Connection = CType(rsk.Tag, DiagramDesigner.Connection)
                            If mts.ID = cx.ID Then
                                'dont remove to step since it is being displayed
                                isDisplayed = True
                                Exit For 'exit routine, no connection will have two move tos for the same id.
                            End If
                        End If
                    End If
                Next
                'if there is no connection found in the steps tasks, add it to the list to be deleted.
                If Not isDisplayed Then
                    toRemove.Add(remX)
                End If
                isDisplayed = False 'reset boolean

            End If
        Next

        ' Removal happens after enumeration, because changing RS.Reminders inside its own For Each
        ' would break that loop.
        For Each rmv As Reminder In toRemove
            RS.Reminders.Remove(rmv)
        Next

        ' When the rule gives no subject term, both terms are read from extended properties
        ' instead. This needs a Custom_Email parent whose value is TRUE in any letter case, with
        ' CUSTOM_EMAIL_SUBJECT and CUSTOM_EMAIL_BODY children. Non-empty child values become
        ' string literal terms.
        If updateEmailSubjectTerm Is Nothing Then
            'check it to see if it has EP
            If RS.RouteStepID > 0 Then
                ' The filter limits the database fill to the Custom_Email key. Only a step with an
                ' ID above 0 is filled.
                RS.ExtendedProperties.Filter.PropertyKey = "Custom_Email"
                RS.ExtendedProperties.Fill()
            End If
            If RS.ExtendedProperties.Count > 0 Then
                Dim efp As ExtendedProperty = RS.ExtendedProperties.FindExtendedProperty("Custom_Email")
                If efp IsNot Nothing Then
                    ' The parent is used only if its child collection already has entries. Null
                    ' children and blank values are skipped further down.
                    If efp.ExtendedProperties.Count > 0 AndAlso efp.PropertyValue.ToUpper.Equals("TRUE") Then

                        'WE CAN ONLY FILL  THE EXTENDED PROPERTY COLLECTION IF IT HAS BEEN SAVED TO THE DATABASE
                        'WHEN WE ARE CREATING AND COMPILING A NEW PROJECT VIA THE STENCILS, IT IS IN MEMORY AND HAS NOT SAVED TO DB YET
                        If RS.RouteStepID > 0 Then
                            efp.ExtendedProperties.Fill()
                        End If

                        For Each childefp As ExtendedProperty In efp.ExtendedProperties

                            If childefp Is Nothing Then
                                Continue For
                            End If
                            If String.IsNullOrEmpty(childefp.PropertyValue) Then
                                Continue For
                            End If

                            If childefp.PropertyKey.ToUpper.Equals("CUSTOM_EMAIL_SUBJECT") Then
                                updateEmailSubjectTerm = New LiteralTerm(childefp.PropertyValue, FBEnumerations.RoutingRuleTermEvaluationType.String)
                            ElseIf childefp.PropertyKey.ToUpper.Equals("CUSTOM_EMAIL_BODY") Then
                                updateEmailBodyTerm = New LiteralTerm(childefp.PropertyValue, FBEnumerations.RoutingRuleTermEvaluationType.String)
                            End If
                        Next

                    End If
                End If
            End If
        End If
        ' The subject and body terms, whether from the rule or the extended properties, seed the
        ' custom email editors. Nothing leaves an editor empty.
        a_Form.CustomEmail1.TermUCSubject.Term = updateEmailSubjectTerm
        a_Form.CustomEmail1.TermUCBody.Term = updateEmailBodyTerm
        a_Form.Authenticate.Visible = False
        ' The combo lists the published child web forms of the current project.
        Dim pforms As List(Of Eform) = FBFunctions.GetParentPublishedChildWebFormList(Me.Context.Business, Me.Context.Project.ProjectID)

        a_Form.cboForms.Items.AddRange(pforms.ToArray)
        'set the current project context on the term
        a_Form.termNewVisitEmail.Context = Me.Context
        ' A saved form is matched to the list by EformID. If no item matches, this code selects
        ' none. Without saved settings, nothing is selected and Don't Wait is off, while Set Visit
        ' Email and the email term keep the form's defaults.
        If updateAnonymousAction IsNot Nothing Then
            For ix = 0 To a_Form.cboForms.Items.Count - 1
                Dim eform As Eform = CType(a_Form.cboForms.Items.Item(ix), Eform)
                If updateAnonymousAction.EformID = eform.EformID Then
                    a_Form.cboForms.SelectedIndex = ix
                    Exit For
                End If
            Next
            a_Form.chkAnonymousDontWait.Checked = updateAnonymousAction.DontWait
            a_Form.chkSetVisitEmail.Checked = updateAnonymousAction.SetVisitEmail
            a_Form.termNewVisitEmail.Term = updateAnonymousAction.AnonEmailTerm
        Else
            a_Form.cboForms.SelectedIndex = -1
            a_Form.chkAnonymousDontWait.Checked = False
        End If

        a_Form.TabsAnonymousSetup()

        ' User notification is hidden and cleared for this step. Anonymous notification is on
        ' unless a saved AnonymousForm action says otherwise.
        a_Form.NotifyUsers.Visible = False
        a_Form.NotifyUsers.Checked = False
        If updateAnonymousAction Is Nothing Then
            a_Form.NotifyAnonymous.Checked = True
        Else
            a_Form.NotifyAnonymous.Checked = updateAnonymousAction.Notify
        End If


        ' The form edits this RS object directly, and the same object is read back after OK.
        a_Form.FBObject = RS

        ' In debug mode every TermUC is enabled, switched to debugging and brought to the front.
        ' The listed input control types are disabled, so only the terms stay usable.
        If c.DebugMode Then
            Dim ckDebugingList As New List(Of Control)
            ckDebugingList = FBFunctions.FindControlRecursive(ckDebugingList, a_Form, GetType(TermUC))
            For Each tuc As TermUC In ckDebugingList
                tuc.Enabled = True
                tuc.Debugging = True
                tuc.BringToFront()
            Next
            Dim paneldisabled As New List(Of Control)
            paneldisabled = FBFunctions.FindAllControlsExceptTermUCs(paneldisabled, a_Form)
            For Each ctl1 As Control In paneldisabled
                ' TermUCs are passed over, so the debugging state set just above is kept.
                If TypeOf (ctl1) Is TermUC Then
                    'Do Nothing
                ElseIf TypeOf (ctl1) Is TextBox Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is Label Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is ComboBox Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is CheckBox Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is Button Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is ListView Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is DataGridView Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is FBEditCollection Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is FBCollectionCombo Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is FBEnumerationCombo Then
                    ctl1.Enabled = False
                ElseIf TypeOf (ctl1) Is FBDateTimePicker Then
                    ctl1.Enabled = False
                End If
            Next
        End If

        ' On OK, each list position becomes a 1-based TaskOrder, matched to tasks with Equals. For
        ' the items A, line B, C, the orders are 1, 2 and 3, and line B later gets Order 2.
        If a_Form.ShowDialog("Anonymous Step") = DialogResult.OK Then
            For j = 0 To a_Form.lstTasklst.Items.Count - 1
                For Each rtsk As RouteStepTask In RS.RouteStepTasks
                    If rtsk.Equals(a_Form.lstTasklst.Items(j)) Then
                        'make the task Order 1based.
                        rtsk.TaskOrder = j + 1
                        If rtsk.Tag IsNot Nothing Then
                            If TypeOf rtsk.Tag Is DiagramDesigner.Connection Then
                                Dim cn As DiagramDesigner.Connection = CType(rtsk.Tag, DiagramDesigner.Connection)
                                ' Each tagged line is first reset to solid. It turns dotted again
                                ' only if a move-to reminder in RS targets its ID, so line styles
                                ' follow the reminders configured in the dialog.
                                cn.StrokeDashStyle = 0
                                'NOW CHECK TO SEE IF THE REMINDER ACTIONS HAS A CUSTOM MOVETO FOR THIS CONNECTION
                                'XCHECK TO SEE IF THIS SAME LINE IS ASSOCIATED WITH A REMINDER
                                'IF SO,TURN IT INTO THE SAME AS A NEW ADDEDLINE ON CREATION
                                If a_Form.lstReminderActions.Items.Count > 0 Then
                                    ' This check runs only while the dialog's reminder actions
                                    ' list is not empty; otherwise every tagged line stays solid.
                                    For Each rma As Reminder In RS.Reminders
                                        If rma.ActionType = Reminder.ReminderType.MoveToStep Then
                                            Dim prg As MoveToStep = CType(rma.Rule.Actions.Item(0), MoveToStep)
                                            If prg.ID = cn.ID Then
                                                ' A reminder line carries no task icon. Its label
                                                ' takes the reminder's display name when one is set.
                                                cn.StrokeDashStyle = 1
                                                cn.TaskIconNumber = 0
                                                cn.TaskIcon = Nothing
                                                If Not String.IsNullOrWhiteSpace(rma.DisplayName) Then
                                                    cn.LabelText = rma.DisplayName
                                                End If

                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                        End If
                    End If
                Next
            Next
            'Remove the tasks that were added for the connections
            Dim tobedeleted As New List(Of RouteStepTask)
            ' The temporary connection tasks are removed so they are not saved as real tasks.
            ' Their final order is kept on the line as Connection.Order, which the compiler uses
            ' as the TaskOrder of the task it generates.
            For Each rtsk As RouteStepTask In RS.RouteStepTasks
                If rtsk.Tag IsNot Nothing Then
                    If TypeOf rtsk.Tag Is DiagramDesigner.Connection Then
                        Dim cn As DiagramDesigner.Connection = CType(rtsk.Tag, DiagramDesigner.Connection)
                        cn.Order = rtsk.TaskOrder
                        tobedeleted.Add(rtsk)
                    End If
                End If
            Next
            For Each rs_d As RouteStepTask In tobedeleted
                RS.RouteStepTasks.Remove(rs_d)
            Next
            ' The tree is stored first, then the Rule is rebuilt from scratch, so actions from the
            ' previous save are not carried over.
            Me.m_Anonymous.RouteStepContent = RS.TreeBackup
            cuRule = New Rule


            ' The subject and body updates are always saved, even with empty terms, using orders
            ' -1 and 0 so the load code and Compiler_Finalize_RouteStep recognise them. Both store
            ' RS.StepType in UpdateProperty, which Finalize reads back as the step type.
            updateEmailSubjectAction = New ExtendedUpdate
            updateEmailBodyAction = New ExtendedUpdate
            updateEmailSubjectAction.Order = -1
            updateEmailBodyAction.Order = 0
            updateEmailSubjectAction.ValueTerm = a_Form.CustomEmail1.TermUCSubject.Term

            updateEmailBodyAction.ValueTerm = a_Form.CustomEmail1.TermUCBody.Term
            updateEmailSubjectAction.UpdateProperty = RS.StepType
            updateEmailBodyAction.UpdateProperty = RS.StepType

            'UPDATE ANONYMOUS FORM ACTION
            updateAnonymousAction = New AnonymousForm
            ' Order -101 marks the AnonymousForm action. The action is added only when a form is
            ' selected, and Compiler_Finalize_RouteStep throws when it is missing.
            updateAnonymousAction.Order = -101
            If a_Form.cboForms.SelectedIndex >= 0 Then
                Dim frPform As Eform = CType(a_Form.cboForms.Items(a_Form.cboForms.SelectedIndex), Eform)
                updateAnonymousAction.EformID = frPform.EformID
                updateAnonymousAction.eFormName = frPform.Name
            End If
            updateAnonymousAction.Notify = a_Form.NotifyAnonymous.Checked
            updateAnonymousAction.DontWait = a_Form.chkAnonymousDontWait.Checked
            updateAnonymousAction.SetVisitEmail = a_Form.chkSetVisitEmail.Checked
            updateAnonymousAction.AnonEmailTerm = a_Form.termNewVisitEmail.Term
            cuRule.Actions.Add(updateEmailSubjectAction)
            cuRule.Actions.Add(updateEmailBodyAction)
            If a_Form.cboForms.SelectedIndex >= 0 Then cuRule.Actions.Add(updateAnonymousAction)
            Me.m_Anonymous.RuleData = FBFunctions.SerializeToString(cuRule)

            Me.m_Anonymous.TitleText = RS.Name
            Me.m_Anonymous.DescriptionText = RS.Description
            ' Marks the item as changed so the new stencil content gets saved.
            dItem.IsDirty = True
        End If
    End Sub
#End Region

#Region "Compiler"

    ''' <summary>
    ''' Called by compiler. It takes the tree backup and repopulates the RS
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As JalneVan.RouteStep
        ' Unlike the editor handlers, this does not test for empty content. Any restore failure is
        ' rethrown with the original exception text.
        Dim RS As New RouteStep
        Try
            RS = CType(Me.Context.Business.TreeRestoreFromString(m_Anonymous.RouteStepContent), JalneVan.RouteStep)
        Catch ex As Exception
            Throw New Exception("Could not Deserialize RouteStep on Anonymous: " & ex.ToString)
        End Try


        'Remove auto generated tasks
        Dim removeList As New List(Of RouteStepTask)
        For Each rst As RouteStepTask In RS.RouteStepTasks
            If rst.Name.EndsWith("(AutoGenerated)") Then removeList.Add(rst)
        Next

        ' The list is drained from the front, removing each task from RS in the order it was
        ' found.
        While removeList.Count > 0
            RS.RouteStepTasks.Remove(removeList(0))
            removeList.RemoveAt(0)
        End While

        Return RS
    End Function

    ''' <summary>
    ''' Called by compiler to do initialization work for the RS
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As JalneVan.RouteStep, ByVal Rules As List(Of JalneVan.Rule))
        'turn off buttons active in Workstation, unless otherwise turned on later
        RS.ShowButtonComplete = False
        ' The Complete and Reject buttons are hidden for this step unless something turns them on
        ' later.
        RS.ShowButtonReject = False
        RS.StepType = FBEnumerations.RouteStepType.Anonymous

        ' A step with no users configured stops compilation with a message naming the step.
        If Not FBFunctions.IsUserConfigured(RS) Then
            Throw New Exception(String.Format(My.Resources.Resources.Workflow_Stencil_UserNotConfigured, RS.Name))
        End If

        'AUTOMATION REMINDERS
        If RS.Reminders.Count > 0 Then
            'SETUP A AUTOMATION EVENT RULE TO GET THE LOOP STARTED
            Dim acond As New AlwaysTrue
            ' aeRule runs once on entering the step with an always-true condition. Each of its
            ' SetAutomationEvent actions schedules one reminder and carries a RuleKey.
            aeRule = New Rule
            aeRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            aeRule.Name = "AutomationEvent_Rule"
            aeRule.Order = 0
            aeRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            aeRule.Conditions.Add(acond)

            For Each rmd As Reminder In RS.Reminders
                ' Move-to reminders are skipped here. Compiler_Build_RouteStep_ChildConnection
                ' handles them, because the target step number is known there.
                If rmd.ActionType <> Reminder.ReminderType.MoveToStep Then
                    Dim remRule As Rule = rmd.Rule
                    ' Each reminder rule runs on automation and passes only when the literal key
                    ' equals the script value of "[RuleKey]" compared numerically, which pairs it
                    ' with the event holding the same key. With the counter at 0, two reminders
                    ' get rule orders 1 and 2 and keys 0 and 1.
                    remRule.Order = m_reminderCount + 1
                    remRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation
                    Dim tc As New TermCondition
                    Dim lt As New LiteralTerm
                    Dim vb As New VBScriptTerm
                    lt.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    vb.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    lt.LiteralValue = m_reminderCount
                    ' The doubled quotes make the script text [RuleKey] wrapped in double quotes.
                    vb.VBScriptText = """[RuleKey]"""
                    tc.C_Operator = TermCondition.TermConditionOperator.EqualsNumeric
                    tc.Order = 0
                    tc.LeftTerm = lt
                    tc.RightTerm = vb
                    Dim ise As New Actions.SetAutomationEvent
                    ise.Days = rmd.Days
                    ise.Hours = rmd.Hours
                    ise.Minutes = rmd.Minutes
                    ise.Tense = rmd.Tense
                    ise.Trigger = rmd.Trigger
                    ise.ServerGroupID = rmd.ServerGroup.ServerGroupID
                    ise.Priority = rmd.Priority
                    ise.RuleKey = m_reminderCount
                    ise.BusinessDays = rmd.BusinessDays
                    ' The counter advances only after the condition and the event have taken its
                    ' value, so the next reminder gets the next key.
                    m_reminderCount += 1
                    remRule.Conditions.Add(tc)

                    aeRule.Actions.Add(ise)

                    ' The reminder's own rule object is changed in place and added to the compiled
                    ' rules.
                    Rules.Add(remRule)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' _Children counts calls to the method below. _ChildRS and _ChildConnection keep only the last
    ''' child seen, and Compiler_Finalize_RouteStep uses _ChildRS as the Don't Wait target. None of
    ''' these fields are reset.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    Private _ChildConnection As DiagramDesigner.Connection = Nothing
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As JalneVan.RouteStep, ByVal Rules As List(Of JalneVan.Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As JalneVan.RouteStep)
        'Always create a Move Task regardless of Connection Type
        _Children += 1
        _ChildRS = ChildRS
        _ChildConnection = ChildConnection
        If ChildConnection.StrokeDashStyle = 1 Then 'dotted line
            'build the rule here that will fire when an automation event has been triggered
            'need logic to trigger a Move at hour X, and stop processing the rest of the reminder rules
            If RS.Reminders.Count > 0 Then
                ' The move-to reminder tied to this dotted line by ID gets the child's step number
                ' as its target, then the same keyed automation setup as the other reminders.
                ' aeRule is always set by Compiler_Intialize_RouteStep when reminders exist.
                For Each rmt As Reminder In RS.Reminders
                    If rmt.ActionType = Reminder.ReminderType.MoveToStep AndAlso CType(rmt.Rule.Actions.Item(0), MoveToStep).ID = ChildConnection.ID Then
                        CType(rmt.Rule.Actions.Item(0), MoveToStep).ToStepNumber = ChildRS.StepNumber
                        Dim mtsRule As Rule = rmt.Rule
                        mtsRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation
                        mtsRule.Order = m_reminderCount + 1
                        Dim mtc As New TermCondition
                        Dim mlt As New LiteralTerm
                        Dim mvb As New VBScriptTerm
                        mlt.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                        mvb.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                        mlt.LiteralValue = m_reminderCount
                        mvb.VBScriptText = """[RuleKey]"""
                        mtc.C_Operator = TermCondition.TermConditionOperator.EqualsNumeric
                        mtc.Order = 0
                        mtc.LeftTerm = mlt
                        mtc.RightTerm = mvb
                        Dim mse As New Actions.SetAutomationEvent
                        mse.Days = rmt.Days
                        mse.Hours = rmt.Hours
                        mse.Minutes = rmt.Minutes
                        mse.Tense = rmt.Tense
                        mse.Trigger = rmt.Trigger
                        mse.RuleKey = m_reminderCount
                        mse.ServerGroupID = rmt.ServerGroup.ServerGroupID
                        mse.Priority = rmt.Priority
                        mse.RuleKey = m_reminderCount
                        mse.BusinessDays = rmt.BusinessDays
                        m_reminderCount += 1
                        mtsRule.Conditions.Add(mtc)
                        aeRule.Actions.Add(mse)
                        Rules.Add(mtsRule)
                        If rmt.TaskButtonVisible Then
                            Dim m_task As RouteStepTask = RS.RouteStepTasks.AddNew
                            m_task.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                            m_task.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
                            m_task.AutoNum = ChildRS.StepNumber
                            m_task.Caption = ChildConnection.LabelText
                            m_task.Name = ChildConnection.LabelText & " (AutoGenerated)"
                            m_task.IconNumber = ChildConnection.TaskIconNumber
                            m_task.TaskOrder = ChildConnection.Order
                        End If
                    End If
                Next
            End If
        Else
            ' A solid line becomes a task button whose workflow action is the line's
            ' ConnectionType. It targets the child step number and is ordered by the line's Order.
            Dim a_task As RouteStepTask = RS.RouteStepTasks.AddNew
            a_task.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
            a_task.AutoStep = ChildConnection.ConnectionType
            a_task.AutoNum = ChildRS.StepNumber
            a_task.Caption = ChildConnection.LabelText
            a_task.Name = ChildConnection.LabelText & " (AutoGenerated)"
            a_task.IconNumber = ChildConnection.TaskIconNumber
            a_task.TaskOrder = ChildConnection.Order
            a_task.UserPickerFilter = ChildConnection.UserPickListFilter
            a_task.Prompt = ChildConnection.Prompt
            ' The line's own PromptForNotes is used when it is true or once the line's properties
            ' dialog has been saved. A line that was never saved there, with PromptForNotes false,
            ' follows the step's PromptUser setting.
            If ChildConnection.ConnectionHasBeenSaved Or ChildConnection.PromptForNotes Then
                a_task.PromptForNotes = ChildConnection.PromptForNotes
            Else
                a_task.PromptForNotes = RS.PromptUser
            End If

            'add checklist items
            For Each ctmp As DiagramDesigner.ChecklistTemp In ChildConnection.Checklist
                ' Checklist items drafted on the line are copied into the task with their order
                ' and Required flag.
                Dim newcheck As New RouteStepChecklist
                newcheck.Name = ctmp.Name
                newcheck.Description = ctmp.Description
                newcheck.ChecklistOrder = ctmp.Order
                newcheck.Required = ctmp.Required
                a_task.Checklist.Add(newcheck)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Called by compiler to do final RS work after children have been added
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As JalneVan.RouteStep, ByVal Rules As List(Of JalneVan.Rule))
        Dim updateEmailSubjectTerm As Term = Nothing
        Dim updateEmailBodyTerm As Term = Nothing
        Dim routeStepType As Integer = 0
        Dim updateEmailSubjectAction As ExtendedUpdate = Nothing
        Dim updateEmailBodyAction As ExtendedUpdate = Nothing
        Dim updateAnonymousAction As AnonymousForm = Nothing
        Dim cuRule As Rule = Nothing
        ' RuleData is read as in the properties dialog. On failure, cuRule stays the blank Rule,
        ' which carries no AnonymousForm, so a check further down stops compilation.
        If Not m_Anonymous.RuleData = "" Then
            Try
                cuRule = New Rule
                cuRule = CType(FBFunctions.DeserializeFromString(m_Anonymous.RuleData, cuRule.GetType), Rule)
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
            End Try

        End If
        If cuRule IsNot Nothing Then
            If cuRule.Actions.Count > 0 Then
                For Each a As Action In cuRule.Actions
                    ' routeStepType is taken from UpdateProperty as each tagged action is read, so
                    ' it ends with the last one's value. The -101 case reads it from the body
                    ' update, which the editor saves ahead of the form action.
                    Select Case a.Order
                        Case -1
                            If TypeOf a Is ExtendedUpdate Then
                                updateEmailSubjectAction = CType(a, ExtendedUpdate)
                                If updateEmailSubjectAction.ValueTerm IsNot Nothing Then
                                    updateEmailSubjectTerm = updateEmailSubjectAction.ValueTerm
                                End If
                            End If
                            routeStepType = updateEmailSubjectAction.UpdateProperty
                        Case 0
                            If TypeOf a Is ExtendedUpdate Then
                                updateEmailBodyAction = CType(a, ExtendedUpdate)
                                If updateEmailBodyAction.ValueTerm IsNot Nothing Then
                                    updateEmailBodyTerm = updateEmailBodyAction.ValueTerm
                                End If
                            End If
                            routeStepType = updateEmailBodyAction.UpdateProperty
                        Case -101
                            If TypeOf a Is AnonymousForm Then
                                updateAnonymousAction = CType(a, AnonymousForm)
                            End If
                            routeStepType = updateEmailBodyAction.UpdateProperty
                    End Select
                Next
            End If
        End If
        ' A step still typed Standard takes the stored type instead; any other type is kept.
        If RS.StepType = FBEnumerations.RouteStepType.Standard Then
            RS.StepType = CType(routeStepType, FBEnumerations.RouteStepType)
        End If

        'If user does not have access to the old FBW, 
        'they may have configured the anonymous stencil in the new FB using the Form, 
        'which leaves the Anonymous user with a user id. Make sure Anonymous steps are compiled 
        'correctlyso that they are not configured to run this way.
        If RS.Users.Count = 0 And RS.Groups.Count = 0 And String.IsNullOrEmpty(RS.GroupNameList) And String.IsNullOrEmpty(RS.UserList) Then
            ' This is reached only when Users, Groups, GroupNameList and UserList are all empty.
            Throw New FBException(String.Format("Anonymous Stencil '{0}' has no Users or Groups configured.", m_Anonymous.TitleText))
        End If

        ' Set Visit Email needs an email term, and checking it without one stops compilation.
        If updateAnonymousAction IsNot Nothing AndAlso (updateAnonymousAction.SetVisitEmail = True And updateAnonymousAction.AnonEmailTerm Is Nothing) Then
            Throw New FBException(String.Format("Anonymous Stencil '{0}' has checked Set Visit Email but the Email Term is not configured.", m_Anonymous.TitleText))
        End If

        ' Fresh updates carry only the stored terms and the orders -1 and 0; UpdateProperty is not
        ' copied.
        Dim updateEmailSubjectActionR As New ExtendedUpdate
        Dim updateEmailBodyActionR As New ExtendedUpdate
        updateEmailSubjectActionR.ValueTerm = updateEmailSubjectTerm
        updateEmailSubjectActionR.Order = -1
        updateEmailBodyActionR.ValueTerm = updateEmailBodyTerm
        updateEmailBodyActionR.Order = 0
        ' The email rule runs on entry with an always-true condition and holds only the updates
        ' that have terms. It is added only when a subject term exists, so a body term alone
        ' produces no rule.
        Dim escapeAnonymousRule As New Rule
        escapeAnonymousRule.Order = -1
        escapeAnonymousRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        Dim afe As New AlwaysTrue
        escapeAnonymousRule.Conditions.Add(afe)
        If updateEmailSubjectActionR.ValueTerm IsNot Nothing Then escapeAnonymousRule.Actions.Add(updateEmailSubjectActionR)
        If updateEmailBodyActionR.ValueTerm IsNot Nothing Then escapeAnonymousRule.Actions.Add(updateEmailBodyActionR)

        If updateEmailSubjectTerm IsNot Nothing Then Rules.Add(escapeAnonymousRule)

        ' The automation rule is emitted only now, after every child connection has added its
        ' move-to events.
        If aeRule IsNot Nothing Then Rules.Add(aeRule)

        ' The editor leaves out the AnonymousForm action when no form was picked, so such a step
        ' cannot compile.
        If updateAnonymousAction Is Nothing Then Throw New Exception("Must configure Form on Anonymous stencil")

        Dim AnonymousRule As Rule = New Rule()
        AnonymousRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        Dim atrue As New AlwaysTrue
        AnonymousRule.Conditions.Add(atrue)
        updateAnonymousAction.Order = -101

        AnonymousRule.Actions.Add(updateAnonymousAction)

        ' AnonymousAction 
        If updateAnonymousAction.DontWait Then
            ' With Don't Wait, the entry rule also moves on to _ChildRS, the last child step
            ' handled by Compiler_Build_RouteStep_ChildConnection. Without any child, compilation
            ' stops. The move gets order 2, while the form action has -101.
            Dim moveAnonymous As New MoveToStep
            Dim afd As New AlwaysTrue
            If _ChildRS Is Nothing Then
                Throw New FBException(String.Format("Anonymous Stencil '{0}' has checked Don't Wait but has no connected next step.", m_Anonymous.TitleText))
            End If
            moveAnonymous.ToStepNumber = _ChildRS.StepNumber
            moveAnonymous.Order = 2
            AnonymousRule.Actions.Add(moveAnonymous)

        End If

        Rules.Add(AnonymousRule)

        'clear out the reminders, since they have been converted to Rules
        RS.Reminders.Clear()
        ' A debug rule is added only when the step's Tag is its designer item and that item's
        ' canvas is in debug mode. It pauses while the item's pause button is pressed and
        ' continues otherwise.
        If TypeOf RS.Tag Is DiagramDesigner.DesignerItem Then
            Dim di As DiagramDesigner.DesignerItem = CType(RS.Tag, DiagramDesigner.DesignerItem)
            Dim CurrentCanvas As DiagramDesigner.DesignerCanvas = di.Parent
            If CurrentCanvas.DebugMode Then
                Dim drule As New Rule
                drule.Order = 2
                drule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                Dim dcon As New AlwaysTrue

                drule.Conditions.Add(dcon)

                Dim daction As New DebugAction
                If di.PauseButtonPressed Then
                    daction.DebugEvent = DebugAction.DebugEventEnum.Pause
                Else

                    daction.DebugEvent = DebugAction.DebugEventEnum.Continue
                End If
                drule.Actions.Add(daction)


                Rules.Add(drule)
            End If
        End If
    End Sub


#End Region

    'This routine creates a treebackup that can applied after taking out all of the generated IDs
    'from the tree. When the same project is imported into the project again, new IDs will need 
    'to be generated for all of the objects.
    Public Sub DesignerItemExportRequest(dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest

        ' Empty stencil content exports a blank step.
        Dim RS As New RouteStep
        If Not Me.m_Anonymous.RouteStepContent = "" Then
            Try
                RS = CType(Me.Context.Business.TreeRestoreFromString(Me.m_Anonymous.RouteStepContent), JalneVan.RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on MultiAll: " & ex.ToString)
            End Try
        Else
            RS = New RouteStep
        End If
        ' Name lists are built only when empty, with each name wrapped in commas, so users X and Y
        ' give ",X,,Y,". Import resolves users and groups by these names.
        If RS.UserNameList = "" Then
            For Each userX As User In RS.Users
                RS.UserNameList &= "," & userX.Name & ","
            Next
        End If
        If RS.GroupNameList = "" Then
            For Each groupX As Group In RS.Groups
                RS.GroupNameList &= "," & groupX.Name & ","
            Next
        End If
        ' UserList holds database IDs and is emptied; import rebuilds it from the names.
        RS.UserList = ""
        Me.m_Anonymous.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub

    Public Sub DesignerItemImportRequest(dItem As DiagramDesigner.DesignerItem, lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
        Dim RS As New RouteStep
        If Not Me.m_Anonymous.RouteStepContent = "" Then
            Try
                RS = CType(Me.Context.Business.TreeRestoreFromString(Me.m_Anonymous.RouteStepContent), JalneVan.RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on MultiAll: " & ex.ToString)
            End Try
        Else
            RS = New RouteStep
        End If
        'make sure that the users and groups, if any, are in the project
        Dim userList As Dictionary(Of Long, String) = StencilFunctions.UsersInProject(Me.Context)

        ' The ID list is rebuilt only when names were exported; otherwise UserList is left as
        ' restored. Project users come from a dictionary keyed by ID, so they are matched by name
        ' value.
        If RS.UserNameList <> "" Or RS.GroupNameList <> "" Then
            'there are users in the list, connect to the db and make sure the users and groups exists
            RS.UserList = ""
            ' A user missing from the project is reported as not existing at all or as existing
            ' outside the project, and is left out of UserList. A project user gets its ID
            ' appended.
            For Each usertempx As User In RS.Users
                If Not userList.ContainsValue(usertempx.Name) Then
                    If Not StencilFunctions.CheckUserExists(usertempx.Name, Me.Context) Then
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find User ""{0}""", usertempx.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.USER_NOTEXISTS, dItem.ID, usertempx.Name, Me.Context.Business.LoggedInUser.Admin))
                    Else
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("User ""{0}"" is not in this project", usertempx.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.USER_NOTINPROJECT, dItem.ID, usertempx.Name, Me.Context.Business.LoggedInUser.Admin))
                    End If
                Else
                    Try
                        If Not Me.Context.Business.Users.Filled Then Me.Context.Business.Users.Fill()
                        ' IDs are wrapped in commas and doubled commas are collapsed, so ""
                        ' becomes ",5," and then ",5,7,". A failed lookup skips the user without
                        ' reporting it.
                        RS.UserList &= "," & Me.Context.Business.Users.FindUser(usertempx.Name).UserID & ","
                        RS.UserList = RS.UserList.Replace(",,", ",")
                    Catch
                        Continue For
                    End Try
                End If
            Next

            ' Groups follow the same pattern with a G before the ID, such as ",G3,". They are
            ' checked with the group helpers rather than the user dictionary.
            For Each grouptempx As Group In RS.Groups
                If Not StencilFunctions.CheckGroupIsInProject(grouptempx.Name, Me.Context) Then
                    If Not StencilFunctions.CheckGroupExists(grouptempx.Name, Me.Context) Then
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", grouptempx.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GROUP_NOTEXISTS, dItem.ID, grouptempx.Name, Me.Context.Business.LoggedInUser.Admin))
                    Else
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Group ""{0}"" is not in this project", grouptempx.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GROUP_NOTINPROJECT, dItem.ID, grouptempx.Name, Me.Context.Business.LoggedInUser.Admin))
                    End If
                Else
                    Try
                        If Not Me.Context.Business.Groups.Filled Then Me.Context.Business.Groups.Fill()
                        RS.UserList &= ",G" & Me.Context.Business.Groups.FindGroup(grouptempx.Name).GroupID & ","
                        RS.UserList = RS.UserList.Replace(",,", ",")
                    Catch
                        Continue For
                    End Try
                End If
            Next
        End If

        Dim c As DiagramDesigner.DesignerCanvas = dItem.Parent
        'build the connections for this processstep
        Dim tempConnList As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, (From x In c.Children.OfType(Of DiagramDesigner.Connection)()).ToList)

        ' This item's child connections go through the user and group checks, which add their
        ' findings to the same error list.
        StencilFunctions.ConnectionCheckUsers(dItem, tempConnList, lineItems, Me.Context)

        StencilFunctions.ConnectionCheckGroups(dItem, tempConnList, lineItems, Me.Context)

        'IF THERE ARE REMINDERS, CHECK SERVER GROUPS, AND MESSAGE CENTER EMAIL ATTACHMENTS FOR THE CUSTOM EMAIL ACTION
        If RS.Reminders.Count > 0 Then
            ' Each reminder's server group is looked up by name. A match replaces the exported
            ' object, and a miss is reported for later resolution.
            For Each remx As Reminder In RS.Reminders
                Dim sgc As New ServerGroupCollection
                sgc.Filter.Name = remx.ServerGroup.Name
                Context.Business.GetCollection(sgc)
                If sgc.Count > 0 Then
                    remx.ServerGroup = sgc.Item(0)
                Else
                    'ADD A WARNING THAT THE SERVER GROUP REQUIRED IS NOT IN THE DB
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Server Group ""{0}""", remx.ServerGroup.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.SERVERGROUP_NOTEXISTS, dItem.ID, remx.ServerGroup.Name, Me.Context.Business.LoggedInUser.Admin))
                End If
                ' A custom email reminder lets its SendEmail action report its own import problems
                ' against this item. Errors there go to HandleError and do not stop the import.
                If remx.ActionType = Reminder.ReminderType.SendCustomEmail Then
                    Try
                        'check to see if emailattachments are configured to exist in the target project
                        'Not configuring .ImportResolveRequest(lineItems, dItem.ID) for Importing ===> CAUSE of Bug
                        Dim se As SendEmail = CType(remx.Rule.Actions.Item(0), SendEmail)
                        se.Context = Me.Context
                        se.ImportRequest(lineItems, dItem.ID)
                    Catch ex As Exception
                        FBFunctions.HandleError(ex, "Could not check custom email attachments on Anonymous")
                    End Try
                End If
            Next
        End If
        ' The step is saved back whether or not any problems were reported.
        Me.m_Anonymous.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub
    Public Sub DesignerItemImportResolveRequest(dItem As DiagramDesigner.DesignerItem, ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim RS As New RouteStep
        Dim c As DiagramDesigner.DesignerCanvas = dItem.Parent

        If Not Me.m_Anonymous.RouteStepContent = "" Then
            Try
                RS = CType(Me.Context.Business.TreeRestoreFromString(Me.m_Anonymous.RouteStepContent), JalneVan.RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Anonymous: " & ex.ToString)
            End Try
        Else
            RS = New RouteStep
        End If
        'handle situation where we are pointing to an ID in the FB.
        If ili.ResolvedID <> 0 Then
            ' The resolved user replaces the exported name only if that name is in UserNameList.
            ' For ",Old," resolved to user New with ID 9, UserList gains ",9," and UserNameList
            ' ends as ",New,": it becomes ",Old,,New,", then the old name is cut and the doubled
            ' commas collapse.
            If ili.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.USER_NOTEXISTS Or ili.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.USER_NOTINPROJECT Then
                Dim ux As User = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, ili.ResolvedID), User)
                If RS.UserNameList.Contains("," & ili.ItemName & ",") Then
                    If Not RS.UserList.Contains("," & ux.UserID & ",") Then RS.UserList &= "," & ux.UserID & ","
                    If Not RS.UserNameList.Contains("," & ux.Name & ",") Then RS.UserNameList &= "," & ux.Name & ","
                    If RS.Users.FindUser(ux.Name) Is Nothing Then RS.Users.Add(ux)
                    ' The old name and user are dropped only when the resolved name differs.
                    ' Resolving to the same name just adds the ID.
                    If Not ili.ItemName.Equals(ux.Name) Then
                        RS.UserNameList = RS.UserNameList.Replace("," & ili.ItemName & ",", ",")
                        RS.Users.Remove(RS.Users.FindUser(ili.ItemName))
                    End If
                    RS.UserNameList = RS.UserNameList.Replace(",,", ",")
                    RS.UserList = RS.UserList.Replace(",,", ",")
                End If
                'Get all the immediate children and change the tasks
                Dim checklist As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, (From x In c.Children.OfType(Of DiagramDesigner.Connection)()).ToList)

                ' The child connections get the same replacement of the old name with the resolved
                ' user.
                StencilFunctions.ConnectionFixUser(checklist, ili.ItemName, ux)

            ElseIf ili.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GROUP_NOTEXISTS Or ili.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GROUP_NOTINPROJECT Then
                ' Groups mirror the user case, with G-prefixed IDs in UserList.
                Dim gx As Group = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, ili.ResolvedID), Group)
                If RS.GroupNameList.Contains("," & ili.ItemName & ",") Then
                    If Not RS.UserList.Contains(",G" & gx.GroupID & ",") Then RS.UserList &= ",G" & gx.GroupID & ","
                    If Not RS.GroupNameList.Contains("," & gx.Name & ",") Then RS.GroupNameList &= "," & gx.Name & ","
                    If RS.Groups.FindGroup(gx.Name) Is Nothing Then RS.Groups.Add(gx)
                    If Not ili.ItemName.Equals(gx.Name) Then
                        RS.GroupNameList = RS.GroupNameList.Replace("," & ili.ItemName & ",", ",")
                        RS.Groups.Remove(RS.Groups.FindGroup(ili.ItemName))
                    End If
                    RS.GroupNameList = RS.GroupNameList.Replace(",,", ",")
                    RS.UserList = RS.UserList.Replace(",,", ",")
                End If

                'Get all the immediate children and change the tasks
                Dim checklist As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, (From x In c.Children.OfType(Of DiagramDesigner.Connection)()).ToList)

                StencilFunctions.ConnectionFixGroup(checklist, ili.ItemName, gx)
            End If

            'cycle through the reminders .. what this also accounts for is the Custom Email and Custom To Step  rules as the reminder is attached to the RS
            'must load the automation servergroup here in case it is missing.
            If RS.Reminders.Count > 0 Then
                ' IsMeCheck picks out reminders whose server group is the unresolved one, and
                ' those get the server group with the resolved ID.
                For Each remx As Reminder In RS.Reminders
                    If ili.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.SERVERGROUP_NOTEXISTS, remx.ServerGroup.Name) Then
                        remx.ServerGroup = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.ServerGroup, ili.ResolvedID), ServerGroup)
                    End If
                    ' A custom email reminder also passes the resolution to its SendEmail action;
                    ' any error there is ignored.
                    If remx.ActionType = Reminder.ReminderType.SendCustomEmail Then
                        'check to see if emailattachments are configured to exist in the target project

                        Try
                            Dim se As SendEmail = CType(remx.Rule.Actions.Item(0), SendEmail)
                            se.Context = Me.Context
                            se.ImportResolveRequest(ili)
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        End If
        ' The tree is stored back even when ResolvedID is 0 and nothing changed.
        Me.m_Anonymous.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub
End Class
End Namespace
