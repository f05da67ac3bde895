' Turns a send-email stencil on the designer canvas into route rules, and handles its designer and
' export/import hooks. The child-connection hook counts outgoing connections and keeps the child
' route step. The finalize hook must run after it: it requires exactly one connection and adds up
' to three rules (email, diagnostics, move to the child). The properties hook edits the stencil's
' serialized rule with either a summary form or the action's own configuration screen. The
' export/import hooks restore the stencil's stored RouteStep and rule text, let each action that
' implements IARR_ExportImport adjust itself, and write the results back.
Imports DiagramDesigner

Namespace StencilExtensions
Friend Class SendEmailStencilExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' The wrapped designer stencil; its RuleData, ToEmail, Enabled, DiagnosticLevel, TitleText and
    ''' RouteStepContent are the shared state that every hook reads or writes.
    ''' </summary>
    Private m_SendEmailStencil As DiagramDesigner.SendEmail
    Private m_EmailAddress As String

#Region "Properties"
    Public Property SendEmailStencil() As DiagramDesigner.SendEmail
        Get
            Return m_SendEmailStencil
        End Get
        Set(ByVal value As DiagramDesigner.SendEmail)
            m_SendEmailStencil = value
        End Set
    End Property
    Public Property EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal value As String)
            m_EmailAddress = value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal SendEmailStencil As DiagramDesigner.SendEmail)
        m_SendEmailStencil = SendEmailStencil

    End Sub

#End Region

    ''' <summary>
    ''' Raised by one on each child-connection call and checked by finalize, which accepts only 1;
    ''' nothing in this class resets it.
    ''' </summary>
    Dim _Children As Integer = 0
    ''' <summary>
    ''' Holds the child step from the most recent child-connection call; finalize uses it as the
    ''' target of the move rule.
    ''' </summary>
    Dim _ChildRS As RouteStep = Nothing
    ''' <summary>
    ''' Adds no rules; it only records that this connection exists, so the rules can be built in
    ''' finalize once the connection count is known.
    ''' </summary>
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), _
    ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    ''' <summary>
    ''' Emits rules with Order 1 (email), 2 (diagnostics) and 3 (move), all run on entering the
    ''' step; the email rule is skipped in debug mode, and the diagnostics rule is added only when
    ''' DiagnosticLevel is 1 or more.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))

        ' Zero connections fail here as well as two or more, so a stencil with nothing after it
        ' cannot compile.
        If _Children <> 1 Then
            Throw New Exception("Send E-mail Stencil can have only one out-going connection.")
        End If

        If _ChildRS Is Nothing Then
            Throw New Exception("Send E-mail Stencil could not find RouteStep for child connection.")
        Else
            ' The address check applies only to automation processes when the Beta setting,
            ' trimmed, is not "61", and only when the stencil is enabled; a disabled stencil may
            ' carry any address.
            If (Me.Context.Route.IsAutomationProcess And Me.Context.Business.Settings.GetPropertyValue("Beta").Trim() <> "61") Then
                If m_SendEmailStencil.Enabled AndAlso Not Extensions.Text.IsValidEmail(m_SendEmailStencil.ToEmail) Then
                    Throw New Exception("Send E-mail Stencil Email address is invalid.")
                End If
            End If

            ' Expects the stencil's parent to be a DesignerItem placed directly on a
            ' DesignerCanvas; any other parent makes CType throw.
            Dim parentCanvas As DesignerCanvas = CType(CType(m_SendEmailStencil.Parent, DesignerItem).Parent, DesignerCanvas)

            ' In debug mode no email rule is built, but the diagnostics and move rules below are
            ' still added.
            If Not parentCanvas.DebugMode Then
                Dim rl As New Rule
                If Me.Context.Route.IsAutomationProcess Then
                    Dim varc As New Conditions.VBScriptCondition
                    ' The rule fires when the items-processed value is nonzero or the message is
                    ' non-empty; the leading 0 turns an empty items value into 0, and "12" becomes
                    ' 012, which is 12.
                    varc.Script = "(0{RoutePath.FB_ItemsProcessed} <> 0) OR (""{RoutePath.FB_Message}"" <> """")"
                    varc.Order = 1
                    rl.Conditions.Add(varc)

                Else
                    ' Outside automation processes the email rule has no real condition and fires
                    ' on every entry to the step.
                    Dim ac As New Conditions.AlwaysTrue
                    ac.Order = 1
                    rl.Conditions.Add(ac)
                End If


                Dim enrule As New Rule
                Dim emailAction As Object = Nothing


                ' Only the first action of the stored rule is used, and only when it is a
                ' SendEmail or an OEM_SendEmail; any other content leaves emailAction as Nothing.
                If Not String.IsNullOrEmpty(m_SendEmailStencil.RuleData) Then      'DeSerialize Email Action
                    enrule = DirectCast(FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, enrule.GetType), Rule)
                    If Not enrule Is Nothing AndAlso enrule.Actions.Count > 0 AndAlso _
                            (TypeOf enrule.Actions(0) Is Actions.SendEmail Or TypeOf enrule.Actions(0) Is Actions.OEM_SendEmail) Then
                        emailAction = enrule.Actions(0)
                    End If
                End If


                ' Covers empty RuleData, a null deserialization result, a rule with no actions and
                ' a first action of the wrong type.
                If emailAction Is Nothing Then '   If What should be an email could not be Deserialized or there is no action
                    Throw New Exception("Send E-mail Stencil has not been configured.")
                Else

                    ' Uses the same test as the check above, plus Enabled; And evaluates all three
                    ' operands. The stencil's ToEmail then replaces whatever recipient the stored
                    ' action held, as a literal string term.
                    If Me.m_SendEmailStencil.Enabled And Context.Business.Settings.GetPropertyValue("Beta").Trim() <> "61" And Me.Context.Route.IsAutomationProcess Then
                        Dim term As New Conditions.LiteralTerm
                        term.LiteralValue = m_SendEmailStencil.ToEmail
                        term.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
                        ' emailAction is typed Object, so these member accesses are late-bound.
                        ' Both SendEmail and OEM_SendEmail must expose each member used, or the
                        ' call fails at run time.
                        emailAction.ToEmail = term
                    End If

                    ' Copied on every compile, so the stencil's level overrides the one stored in
                    ' the action.
                    emailAction.DiagnosticLevel = m_SendEmailStencil.DiagnosticLevel

                    Try
                        Dim AR As DiagramDesigner.AutoReport = Nothing
                        ' Only the first AutoReport stencil on the same canvas is consulted; with
                        ' none, the email action keeps its own report and error-notification
                        ' settings.
                        Dim deAR As DiagramDesigner.DesignerItem = parentCanvas.Children _
                            .OfType(Of DiagramDesigner.DesignerItem) _
                            .Where(Function(x) TypeOf x.Content Is DiagramDesigner.AutoReport) _
                            .FirstOrDefault()

                        If Not deAR Is Nothing Then

                            AR = CType(deAR.Content, DiagramDesigner.AutoReport)

                            Dim arrule As New Rule
                            arrule = FBFunctions.DeserializeFromString(AR.RuleData, arrule.GetType)

                            Dim A As Actions.AutoReportAction = Nothing
                            If arrule.Actions.Count > 0 Then
                                ' DirectCast throws if the AutoReport rule's first action is not
                                ' an AutoReportAction; the Catch below wraps that failure with the
                                ' stencil's message.
                                A = DirectCast(arrule.Actions(0), Actions.AutoReportAction)
                            End If

                            emailAction.FBReport = A.FBReport
                            emailAction.SendErrorNotification = A.SendErrorNotification
                            ' The AutoReport action's EmailAddress becomes the error-notification
                            ' address of the email action.
                            emailAction.ErrorNotificationAddress = A.EmailAddress

                        End If
                    Catch ex As Exception
                        Throw New Exception("Send E-mail Stencil could not read the AutoReport stencil settings: " & ex.Message, ex)
                    End Try

                    ' Outside automation the action is always attached. Inside automation it is
                    ' attached only when Enabled, so a disabled stencil still adds a rule, but one
                    ' with no actions.
                    If Not Context.Route.IsAutomationProcess Then 'send email if not automation process
                        emailAction.Order = 1
                        rl.Actions.Add(emailAction)
                    Else
                        If Me.m_SendEmailStencil.Enabled And Context.Route.IsAutomationProcess Then
                            emailAction.Order = 1
                            rl.Actions.Add(emailAction)
                        End If
                    End If

                    rl.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    rl.Order = 1

                    rl.Name = "Send Email Rule"

                    Rules.Add(rl)

                End If
            End If

            ' A DiagnosticLevel of 0 or less adds nothing; 1 or more adds an always-true
            ' DiagnosticAction rule sent to DiagnosticEmail.
            If m_SendEmailStencil.DiagnosticLevel >= 1 Then
                Dim rulediag As New Rule
                rulediag.Order = 2
                rulediag.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                Dim alwaysTrueCondition As New Conditions.AlwaysTrue
                rulediag.Conditions.Add(alwaysTrueCondition)

                Dim diagAction As New Actions.DiagnosticAction
                diagAction.Order = 1
                diagAction.EmailAddress = m_SendEmailStencil.DiagnosticEmail
                rulediag.Actions.Add(diagAction)
                Rules.Add(rulediag)
            End If


            ' The move rule is always added, even in debug mode, so the route continues to the
            ' single child once the step's other rules are processed.
            Dim rl2 As New Rule

            Dim mts As New Actions.MoveToStep
            mts.ToStepNumber = _ChildRS.StepNumber

            mts.Order = 1

            rl2.Actions.Add(mts)

            rl2.Conditions.Add(New Conditions.AlwaysTrue)

            rl2.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            rl2.Order = 3
            rl2.Name = "Move Step Rule"

            Rules.Add(rl2)
        End If
    End Sub
    Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
        RS.UserID = -999

    End Sub
    ''' <summary>
    ''' The step name falls back to "Create SendEmail" when TitleText is null or empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim rs As New RouteStep
        rs.Name = m_SendEmailStencil.TitleText
        If String.IsNullOrEmpty(rs.Name) Then
            rs.Name = "Create SendEmail"
        End If

        Return rs

    End Function
    ''' <summary>
    ''' Runs before a connection is added: any connection already on the canvas from the same source
    ''' item cancels the new one, which matches the single-connection rule that finalize enforces at
    ''' compile time.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim DI As DesignerItem = Nothing
        DI = conn.Source.ParentDesignerItem
        If Not DI Is Nothing Then
            Dim cnt As Integer = 0
            Dim canvas As DesignerCanvas = CType(DI.Parent, DesignerCanvas)
            cnt = canvas.Children.OfType(Of Connection).Where(Function(x) x.Source.ParentDesignerItem Is DI).Count()
            If cnt > 0 Then
                MessageBox.Show("Send E-mail Stencil can have only one out-going connection.")
                e.Cancel = True

            End If
        End If
    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)

    End Sub
    Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)


    End Sub
    Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub
    Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
        ' Settings are loaded on first use so that the Beta lookup below has data.
        If Me.Context.Business.Settings.Filled = False Then
            Me.Context.Business.Settings.Fill()
        End If
        ' Picks one of three editors: the summary form for AutoReport automation routes, the
        ' summary form for other automation routes, or the action's full configuration screen for
        ' everything else.
        If (Me.Context.Route.IsAutomationProcess And Me.Context.Business.Settings.GetPropertyValue("Beta").Trim() <> "61") Then

            Dim summaryForm As New SendSummaryForm
            If Me.Context.Route.RouteType = FBEnumerations.RouteType.AutoReport Then
                Try
                    Dim emailAction As Object = Nothing
                    Dim enrule As New Rule
                    If Not String.IsNullOrEmpty(m_SendEmailStencil.RuleData) Then      'DeSerialize Email Action
                        enrule = FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, enrule.GetType)
                        ' Only a SendEmail first action is read here; with an OEM_SendEmail
                        ' action, neither format radio is preselected.
                        If Not enrule Is Nothing AndAlso enrule.Actions.Count > 0 AndAlso _
                            TypeOf enrule.Actions(0) Is Actions.SendEmail Then
                            emailAction = enrule.Actions(0)
                        End If

                    End If
                    Dim sendEmailStencal As DiagramDesigner.SendEmail = CType(dItem.Content, DiagramDesigner.SendEmail)

                    summaryForm.RouteType = Me.Context.Route.RouteType
                    summaryForm.ToEmail = sendEmailStencal.ToEmail
                    summaryForm.SendEmail = sendEmailStencal.Enabled
                    If emailAction IsNot Nothing Then
                        ' ReportFormat is read late-bound through Object.
                        If emailAction.ReportFormat = Actions.SendEmail.ReportType.CSV Then
                            summaryForm.rdCSV.Checked = True
                        ElseIf emailAction.ReportFormat = Actions.SendEmail.ReportType.PDF Then
                            summaryForm.rdPDF.Checked = True
                        End If
                    End If

                    ' OK always enables the stencil and replaces RuleData with a new rule holding
                    ' one fresh SendEmail action, so earlier action settings other than the chosen
                    ' format are not carried over.
                    If summaryForm.ShowDialog() = DialogResult.OK Then
                        sendEmailStencal.Enabled = True
                        sendEmailStencal.ToEmail = summaryForm.ToEmail
                        Dim newRule As New Rule
                        Dim newAction As New Actions.SendEmail
                        ' If neither radio is checked, ReportFormat keeps the value a new
                        ' SendEmail gives it.
                        If summaryForm.rdPDF.Checked Then
                            newAction.ReportFormat = Actions.SendEmail.ReportType.PDF
                        ElseIf summaryForm.rdCSV.Checked Then
                            newAction.ReportFormat = Actions.SendEmail.ReportType.CSV
                        End If

                        Dim sub_term As New Conditions.LiteralTerm
                        ' The subject comes from a resource string and the body is fixed text;
                        ' neither can be edited in this form.
                        sub_term.LiteralValue = My.Resources.AutomationProcess_AutoReport_Title
                        sub_term.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String

                        Dim body_term As New Conditions.LiteralTerm
                        body_term.LiteralValue = "Please find the attached report"
                        body_term.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String


                        newAction.Subject = sub_term
                        newAction.Body = body_term
                        newAction.RouteType = Me.Context.Route.RouteType
                        newRule.Actions.Add(newAction)

                        sendEmailStencal.RuleData = FBFunctions.SerializeToString(newRule)


                        dItem.IsDirty = True
                    End If


                Catch ex As Exception
                    Throw New Exception("Error - " & ex.Message, ex.InnerException)
                End Try
            Else

                Try
                    Dim sendEmailStencal As DiagramDesigner.SendEmail = CType(dItem.Content, DiagramDesigner.SendEmail)

                    summaryForm.RouteType = Me.Context.Route.RouteType
                    summaryForm.ToEmail = sendEmailStencal.ToEmail
                    summaryForm.SendEmail = sendEmailStencal.Enabled

                    ' Unlike the AutoReport branch, Enabled follows the form's choice here, and
                    ' RuleData is left untouched; only the flag and address change.
                    If summaryForm.ShowDialog() = DialogResult.OK Then
                        sendEmailStencal.Enabled = summaryForm.SendEmail
                        sendEmailStencal.ToEmail = summaryForm.ToEmail
                        dItem.IsDirty = True

                    End If


                Catch ex As Exception
                    Throw New Exception("Error - " & ex.Message, ex.InnerException)
                End Try
            End If

        Else

            Dim emailAction As Object = Nothing
            Dim enrule As New Rule   'Deserialize Send Email stencal's rule
            If Not String.IsNullOrEmpty(m_SendEmailStencil.RuleData) Then
                enrule = FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, enrule.GetType)
                If Not enrule Is Nothing AndAlso enrule.Actions.Count > 0 AndAlso _
                    (TypeOf enrule.Actions(0) Is Actions.SendEmail Or TypeOf enrule.Actions(0) Is Actions.OEM_SendEmail) Then
                    emailAction = enrule.Actions(0)
                End If
            End If

            ' With no usable action, a new one is created: an OEM_SendEmail when the project type,
            ' uppercased, is "OEM", otherwise a SendEmail. It is appended to the deserialized
            ' rule.
            If emailAction Is Nothing Then
                If Context.Project.ProjectType.ToUpper = "OEM" Then
                    emailAction = New Actions.OEM_SendEmail
                Else
                    emailAction = New Actions.SendEmail
                End If
                enrule.Actions.Add(emailAction) 'add action to rule
            End If


            ' Context and Title are set before ConfigScreen is requested, through late-bound calls
            ' on Object.
            emailAction.Context = Context
            emailAction.Title = m_SendEmailStencil.TitleText

            Dim enuc As UserControl = emailAction.ConfigScreen
            Dim frm As Form = FBFunctions.GetEditForm(enuc, "Send E-Mail")
            frm.Icon = FBFunctions.CreateIcon(emailAction.Image16x16)
            Dim result As DialogResult = frm.ShowDialog()

            ' Only OK persists anything; on cancel, the edited action and rule stay in memory
            ' only, and the stencil's RuleData and title are unchanged.
            If result = Windows.Forms.DialogResult.OK Then
                emailAction.ConfigSave(enuc)

                m_SendEmailStencil.RuleData = FBFunctions.SerializeToString(enrule)    'Serialize Send Email stencal's rule
                ' The title edited in the action becomes the stencil's TitleText, which the
                ' restore hook uses as the step name.
                m_SendEmailStencil.TitleText = emailAction.Title
                dItem.IsDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the stored RouteStep (or starts a new one when the text is empty), lets each action
    ''' that implements IARR_ExportImport run ExportRequest, reserializes the rule, and writes the
    ''' RouteStep back with TreeBackup.
    ''' </summary>
    Public Sub DesignerItemExportRequest(ByVal dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
        Dim RS As New RouteStep

        If m_SendEmailStencil.RouteStepContent <> "" Then
            Try
                ' A RouteStepContent that cannot be restored stops the export with the full
                ' exception text in the message.
                RS = CType(Context.Business.TreeRestoreFromString(m_SendEmailStencil.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Assignable Step: " & ex.ToString())
            End Try
        Else
            RS = New RouteStep
        End If

        'Export Rule
        Dim rl As Rule = Nothing
        If m_SendEmailStencil.RuleData <> "" Then
            Try
                rl = New Rule
                rl = CType(FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, rl.GetType), Rule)
            Catch ex As Exception
                ' Rule failures are reported through HandleError rather than thrown, so the export
                ' goes on to the RouteStep write-back.
                FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
            End Try
        End If

        If rl IsNot Nothing Then
            If rl.Actions.Count > 0 Then

                For Each act As Action In rl.Actions
                    ' IsAssignableFrom picks out only the actions that implement
                    ' IARR_ExportImport; other actions are passed over unchanged.
                    If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                        act.Context = Context
                        CType(act, IARR_ExportImport).ExportRequest()
                    End If
                Next
            End If
            m_SendEmailStencil.RuleData = FBFunctions.SerializeToString(rl)

        End If

        m_SendEmailStencil.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub
    ''' <summary>
    ''' Restores the RouteStep, checks the users and groups on child connections, maps reminder
    ''' server groups by name, and calls ImportRequest on actions. Each problem is recorded as an
    ''' ImportErrorLineItem in lineItems instead of being thrown, and only RouteStepContent is
    ''' written back.
    ''' </summary>
    Public Sub DesignerItemImportRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
        Dim RS As New RouteStep            'Import Stencil's RouteStep
        If m_SendEmailStencil.RouteStepContent <> "" Then
            Try
                RS = CType(Context.Business.TreeRestoreFromString(m_SendEmailStencil.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Assignable Step: " & ex.ToString())
            End Try

        Else
            RS = New RouteStep
        End If

        'Import Connections 
        Dim canvas As DiagramDesigner.DesignerCanvas = CType(dItem.Parent, DiagramDesigner.DesignerCanvas)
        ' Only child (outgoing) connections of this item are passed to the user and group checks.
        Dim ChildConnections As List(Of DiagramDesigner.Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, canvas.Children.OfType(Of DiagramDesigner.Connection).ToList())
        StencilFunctions.ConnectionCheckUsers(dItem, ChildConnections, lineItems, Context)
        StencilFunctions.ConnectionCheckGroups(dItem, ChildConnections, lineItems, Context)

        'Import Reminders
        If RS.Reminders.Count > 0 Then
            For Each stepReminder As Reminder In RS.Reminders
                Dim SG As New ServerGroupCollection
                ' The first server group whose name matches is used; with no match, the reminder
                ' keeps its group and a ServerGroups line item records the name, the item ID and
                ' the logged-in user's Admin flag.
                SG.Filter.Name = stepReminder.ServerGroup.Name
                Context.Business.GetCollection(SG)
                If SG.Count > 0 Then
                    stepReminder.ServerGroup = SG(0)
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Server Group ""{0}""", stepReminder.ServerGroup.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ServerGroups, dItem.ID, stepReminder.ServerGroup.Name, Context.Business.LoggedInUser.Admin))
                End If

                If stepReminder.ActionType = Reminder.ReminderType.SendCustomEmail Then
                    Try
                        ' Custom-email reminders have their first action called late-bound; any
                        ' exception here is caught and ignored, so one bad reminder does not stop
                        ' the import.
                        Dim act As Object = stepReminder.Rule.Actions(0)
                        act.Context = Context

                        act.ImportRequest(lineItems, dItem.ID)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

        'Import Stencil's Rule
        Dim rl As Rule = Nothing
        If m_SendEmailStencil.RuleData <> "" Then
            Try
                rl = New Rule
                rl = CType(FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, rl.GetType), Rule)
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
            End Try
        End If

        If rl IsNot Nothing Then
            If rl.Actions.Count > 0 Then
                For Each act As Action In rl.Actions
                    If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                        act.Context = Context
                        CType(act, IARR_ExportImport).ImportRequest(lineItems, dItem.ID)
                    End If
                Next
            End If
        End If

        m_SendEmailStencil.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub
    ''' <summary>
    ''' Runs after the user has resolved an import line item: the rule's actions get the resolved
    ''' item only when ResolvedID is set, and the rule is reserialized only if it was loaded.
    ''' </summary>
    Public Sub DesignerItemImportResolveRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim RS As New RouteStep     'Resolve Stencil's RouteStep
        If m_SendEmailStencil.RouteStepContent <> "" Then
            Try
                RS = CType(Context.Business.TreeRestoreFromString(m_SendEmailStencil.RouteStepContent), RouteStep)
            Catch ex As Exception
                Throw New Exception("Could not Deserialize RouteStep on Assignable Step: " & ex.ToString())
            End Try

        Else
            RS = New RouteStep
        End If

        Dim rl As Rule = Nothing
        ' Comparing with Nothing using <> tests against the default value of ResolvedID's type; a
        ' default value skips the actions entirely.
        If lineItem.ResolvedID <> Nothing Then
            If m_SendEmailStencil.RuleData <> "" Then
                Try
                    rl = New Rule
                    rl = CType(FBFunctions.DeserializeFromString(m_SendEmailStencil.RuleData, rl.GetType), Rule)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If

            If rl IsNot Nothing Then
                If rl.Actions.Count > 0 Then
                    For Each act As Action In rl.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                            act.Context = Context
                            CType(act, IARR_ExportImport).ImportResolveRequest(lineItem)
                        End If
                    Next
                End If
            End If
        End If

        If rl IsNot Nothing Then
            m_SendEmailStencil.RuleData = FBFunctions.SerializeToString(rl)
        End If

        ' The RouteStep is written back on every call, even when none of the actions ran.
        m_SendEmailStencil.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
    End Sub

End Class
End Namespace
