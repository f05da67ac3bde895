' Three editor extensions turn a diagram stencil into a route step that runs one rule and then
' moves to the next step. The compile hooks share per-instance state. Compiler_Restore_RouteStep
' creates and names the step, and Compiler_Intialize_RouteStep stamps it.
' Compiler_Build_RouteStep_ChildConnection runs once per outgoing connection and records a count
' and the child step. Compiler_Finalize_RouteStep must come after those calls: it checks that
' there was exactly one child and adds a single rule whose last action moves to that child's step
' number. On the design side, ConnectionAddBeforeRequest refuses a second outgoing connection, and
' DesignerItemPropertiesRequest edits the settings that Finalize later reads back from the
' stencil.
Imports JalneVan.Extensions

Namespace StencilExtensions
''' <summary>
''' Extension for a SocialMedia stencil. Its settings are kept in the stencil's RuleData as a
''' serialized Rule whose first action is a SocialMediaImport.
''' </summary>
Class SocialMediaExt
    Inherits ARRStencil_ExtensionClass
    ''' <summary>
    ''' The stencil whose RuleData and TitleText are read while compiling and written back by the
    ''' properties dialog.
    ''' </summary>
    Private m_SocialMediaStencil As DiagramDesigner.SocialMedia
    Public Property SocialMediaStencil As DiagramDesigner.SocialMedia
        Get
            Return m_SocialMediaStencil
        End Get
        Set(value As DiagramDesigner.SocialMedia)
            m_SocialMediaStencil = value
        End Set
    End Property

    Sub New(argSocialMediaStencil As DiagramDesigner.SocialMedia)
        m_SocialMediaStencil = argSocialMediaStencil
    End Sub

    ''' <summary>
    ''' Compile state. _Children is only incremented here and _ChildRS is overwritten with each
    ''' child, and this class never resets either one, so Finalize sees the totals from every child
    ''' call made on this instance.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    ''' <summary>
    ''' Only the child's RouteStep is used; RS, Rules, ChildConnection and Child are ignored. For
    ''' example, two outgoing connections leave _Children = 2, with _ChildRS set to the step from
    ''' the second call.
    ''' </summary>
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of JalneVan.Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    ''' <summary>
    ''' Validates the recorded children, then builds one rule: the configured import action at Order
    ''' 1, then a MoveToStep at Order 2. With a child step numbered 5, the rule runs the import and
    ''' then moves to step 5. Any failed check throws, and the exception aborts the compile of this
    ''' step.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        'Check that we have single out-going connection
        If _Children <> 1 Then Throw New Exception("Social Media Import Stencil can have only one out-going connection.")
        'Check that we have have _Child <> Nothing
        If _ChildRS Is Nothing Then Throw New Exception("Social Media Import Stencil could not find RouteStep for child connection.")
        'Create rule with 2 actions Import Screen Action and Move To Step Action
        Dim rule As New JalneVan.Rule
        ' AlwaysTrue is the rule's only condition, so its actions run whenever the rule is
        ' evaluated.
        rule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue() With {.Order = 1})
        'Get Import Screen settings
        Dim ImportScrn As JalneVan.Actions.SocialMediaImport = Nothing
        'Get config and settings - use ruleset off stencil
        Dim SocialMediaImportScrn As New JalneVan.Rule
        ' An empty or null RuleData means the dialog was never saved with OK. ImportScrn then
        ' stays Nothing and the check below throws.
        If Not String.IsNullOrEmpty(m_SocialMediaStencil.RuleData) Then
            SocialMediaImportScrn = FBFunctions.DeserializeFromString(m_SocialMediaStencil.RuleData, SocialMediaImportScrn.GetType)
            ' Only the first action is accepted, and only if it is a SocialMediaImport. A null
            ' result, an empty action list or any other action type all fall through to the
            ' not-configured exception.
            If SocialMediaImportScrn IsNot Nothing AndAlso SocialMediaImportScrn.Actions.Count > 0 AndAlso TypeOf (SocialMediaImportScrn.Actions(0)) Is JalneVan.Actions.SocialMediaImport Then
                ImportScrn = SocialMediaImportScrn.Actions(0)
            End If
        End If
        If ImportScrn Is Nothing Then Throw New Exception("Social Media Import Stencil has not been configured.")
        '1st Action is the Import Screen Action
        ImportScrn.Order = 1
        rule.Actions.Add(ImportScrn)
        '2nd the is the Move To Action 
        Dim MoveToStepAction As New JalneVan.Actions.MoveToStep() With {.ToStepNumber = _ChildRS.StepNumber, .Order = 2}
        rule.Actions.Add(MoveToStepAction)
        'Add OnEnter Everytime rule
        rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        rule.Order = 1
        rule.Name = "Social Media Import Rule"
        Rules.Add(rule)
    End Sub

    ''' <summary>
    ''' Every step produced by this stencil gets UserID -999; the Rules list is left untouched.
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        RS.UserID = -999
    End Sub

    ''' <summary>
    ''' Builds a new step named after the stencil title, falling back to a fixed name when the title
    ''' is null or empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim oStep As New RouteStep
        oStep.Name = m_SocialMediaStencil.TitleText
        If String.IsNullOrEmpty(oStep.Name) Then
            oStep.Name = "Social Media Import"
        End If
        Return oStep
    End Function

    ''' <summary>
    ''' Counts connections already on the canvas whose source is the same designer item. If any
    ''' exists, the new one is cancelled, so the stencil keeps at most one outbound connection,
    ''' which matches the count Finalize demands. The CType throws if the item's parent is not a
    ''' DesignerCanvas.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
        Dim sourceItem As DiagramDesigner.DesignerItem = Nothing
        sourceItem = conn.Source.ParentDesignerItem
        If sourceItem IsNot Nothing Then
            'Check only one outbound connection
            Dim iConn As Integer = 0
            Dim parent As DiagramDesigner.DesignerCanvas = CType(sourceItem.Parent, DiagramDesigner.DesignerCanvas)
            iConn = (From c In parent.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is sourceItem).Count()
            If iConn > 0 Then
                MessageBox.Show("Social Media Import Stencil can have only one out-going connection.")
                e.Cancel = True
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' No reaction to connection properties, item adds or item deletes; these overrides leave the
    ''' requests as they are.
    ''' </summary>
    Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
    End Sub

    Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Loads the saved SocialMediaImport from RuleData, or creates a blank one. It then shows that
    ''' action's config screen in an edit form. Only on OK are the settings and title written back
    ''' and the item marked dirty; a cancel leaves the stencil unchanged.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
        Dim stencil As DiagramDesigner.SocialMedia = m_SocialMediaStencil
        'Get config and settings
        Dim rule As New JalneVan.Rule
        Dim configex As JalneVan.Actions.SocialMediaImport = Nothing
        If Not String.IsNullOrEmpty(stencil.RuleData) Then
            rule = FBFunctions.DeserializeFromString(stencil.RuleData, rule.GetType)
            If rule IsNot Nothing AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.SocialMediaImport Then
                configex = rule.Actions(0)
            End If
        End If
        ' When no usable action was found, a fresh SocialMediaImport is appended to the rule, so
        ' saving serializes it along with the rule.
        If configex Is Nothing Then
            configex = New JalneVan.Actions.SocialMediaImport
            rule.Actions.Add(configex)
        End If
        'Set context
        configex.Context = Me.Context
        configex.Title = m_SocialMediaStencil.TitleText
        'Show config screen
        Dim ctrl As System.Windows.Forms.UserControl
        ctrl = configex.ConfigScreen()
        Dim frm As System.Windows.Forms.Form = FBFunctions.GetEditForm(ctrl, "Social Media Import")
        frm.Icon = FBFunctions.CreateIcon(configex.Image16x16)
        Dim result As DialogResult
        result = frm.ShowDialog()
        If result = DialogResult.OK Then
            ' ConfigSave copies the control's values into configex. Because configex is an object
            ' inside rule, serializing rule on the next line captures those edits.
            configex.ConfigSave(ctrl)
            'Save rule
            m_SocialMediaStencil.RuleData = FBFunctions.SerializeToString(rule)
            'Set Title
            m_SocialMediaStencil.TitleText = configex.Title
            'Set Dirty
            dItem.IsDirty = True
        End If
        ' The form is disposed whether the dialog ended with OK or not.
        frm.Dispose()
    End Sub
End Class

''' <summary>
''' Extension for an ExchangeMailboxImport stencil. It follows the same compile and edit flow as the
''' social media extension, with three differences: it copies the stencil's DiagnosticLevel into the
''' action at compile time, takes its default step name from resources, and titles the edit form
''' with the stencil title.
''' </summary>
Class ExchangeMailboxImportExt
    Inherits ARRStencil_ExtensionClass
    Private m_ExchangeMailboxImportStencil As DiagramDesigner.ExchangeMailboxImport
    Public Property ExchangeMailboxImportStencil As DiagramDesigner.ExchangeMailboxImport
        Get
            Return m_ExchangeMailboxImportStencil
        End Get
        Set(value As DiagramDesigner.ExchangeMailboxImport)
            m_ExchangeMailboxImportStencil = value
        End Set
    End Property

    Sub New(ExchangeMailboxImportStencil As DiagramDesigner.ExchangeMailboxImport)
        m_ExchangeMailboxImportStencil = ExchangeMailboxImportStencil
    End Sub

    ''' <summary>
    ''' Compile state, counted and overwritten exactly as in the social media extension; this class
    ''' never resets it either.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of JalneVan.Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    ''' <summary>
    ''' Same validation and two-action rule as the social media finalize, using an
    ''' ExchangeMailboxImport action read from RuleData.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        'Check that we have single out-going connection
        If _Children <> 1 Then Throw New Exception("E-mail Import Stencil can have only one out-going connection.")
        'Check that we have have _Child <> Nothing
        If _ChildRS Is Nothing Then Throw New Exception("E-mail Import Stencil could not find RouteStep for child connection.")
        'Create rule with 2 actions Import Screen Action and Move To Step Action
        Dim rule As New JalneVan.Rule
        rule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue() With {.Order = 1})
        'Get Import Screen settings
        Dim ImportScrn As JalneVan.Actions.ExchangeMailboxImport = Nothing
        'Get config and settings - use ruleset off stencil
        Dim EmailImportScrn As New JalneVan.Rule
        If Not String.IsNullOrEmpty(m_ExchangeMailboxImportStencil.RuleData) Then
            EmailImportScrn = FBFunctions.DeserializeFromString(m_ExchangeMailboxImportStencil.RuleData, EmailImportScrn.GetType)
            If EmailImportScrn IsNot Nothing AndAlso EmailImportScrn.Actions.Count > 0 AndAlso TypeOf (EmailImportScrn.Actions(0)) Is JalneVan.Actions.ExchangeMailboxImport Then
                ImportScrn = EmailImportScrn.Actions(0)
            End If
        End If
        If ImportScrn Is Nothing Then Throw New Exception("E-mail Import Stencil has not been configured.")
        '1st Action is the Import Screen Action
        ImportScrn.Order = 1
        ' The stencil's DiagnosticLevel replaces any value that came from the serialized settings,
        ' so the level set on the stencil is the one compiled.
        ImportScrn.DiagnosticLevel = m_ExchangeMailboxImportStencil.DiagnosticLevel
        rule.Actions.Add(ImportScrn)
        '2nd the is the Move To Action 
        Dim MoveToStepAction As New JalneVan.Actions.MoveToStep() With {.ToStepNumber = _ChildRS.StepNumber, .Order = 2}
        rule.Actions.Add(MoveToStepAction)
        'Add OnEnter Everytime rule
        rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        rule.Order = 1
        rule.Name = "Exchange Mailbox Import Rule"
        Rules.Add(rule)
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim oStep As New RouteStep
        oStep.Name = m_ExchangeMailboxImportStencil.TitleText
        If String.IsNullOrEmpty(oStep.Name) Then
            ' The fallback name comes from the resource Email_Import_Process_Name rather than a
            ' literal.
            oStep.Name = My.Resources.Email_Import_Process_Name
        End If
        Return oStep
    End Function

    ''' <summary>
    ''' Refuses a connection when one already leaves the same source item, keeping the single child
    ''' that Finalize requires.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
        Dim sourceItem As DiagramDesigner.DesignerItem = Nothing
        sourceItem = conn.Source.ParentDesignerItem
        If sourceItem IsNot Nothing Then
            'Check only one outbound connection
            Dim iConn As Integer = 0
            Dim parent As DiagramDesigner.DesignerCanvas = CType(sourceItem.Parent, DiagramDesigner.DesignerCanvas)
            iConn = (From c In parent.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is sourceItem).Count()
            If iConn > 0 Then
                MessageBox.Show("E-mail Import Stencil can have only one out-going connection.")
                e.Cancel = True
                Return
            End If
        End If
    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
    End Sub

    Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Same load-or-create, dialog and save-on-OK flow as the social media properties handler, for
    ''' an ExchangeMailboxImport action.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
        Dim stencil As DiagramDesigner.ExchangeMailboxImport = m_ExchangeMailboxImportStencil
        'Get config and settings
        Dim rule As New JalneVan.Rule
        Dim configex As JalneVan.Actions.ExchangeMailboxImport = Nothing
        If Not String.IsNullOrEmpty(stencil.RuleData) Then
            rule = FBFunctions.DeserializeFromString(stencil.RuleData, rule.GetType)
            If rule IsNot Nothing AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ExchangeMailboxImport Then
                configex = rule.Actions(0)
            End If
        End If
        If configex Is Nothing Then
            configex = New JalneVan.Actions.ExchangeMailboxImport
            rule.Actions.Add(configex)
        End If
        'Set context
        configex.Context = Me.Context
        configex.Title = m_ExchangeMailboxImportStencil.TitleText
        'Show config screen
        Dim ctrl As System.Windows.Forms.UserControl
        ctrl = configex.ConfigScreen()
        ' The edit form is titled with the stencil's current TitleText, which can be empty on a
        ' new stencil.
        Dim frm As System.Windows.Forms.Form = FBFunctions.GetEditForm(ctrl, m_ExchangeMailboxImportStencil.TitleText)
        frm.Icon = FBFunctions.CreateIcon(configex.Image16x16)
        Dim result As DialogResult
        result = frm.ShowDialog()
        If result = DialogResult.OK Then
            configex.ConfigSave(ctrl)
            'Save rule
            m_ExchangeMailboxImportStencil.RuleData = FBFunctions.SerializeToString(rule)
            'Set Title
            m_ExchangeMailboxImportStencil.TitleText = configex.Title
            'Set Dirty
            dItem.IsDirty = True
        End If
        frm.Dispose()
    End Sub
End Class

''' <summary>
''' Extension for a SendSummary stencil. Its settings are the stencil's own Enabled and ToEmail
''' values, not a serialized rule, and the compiled rule only includes the send action when Enabled
''' is set.
''' </summary>
Class SendSummaryStencilExt
    Inherits ARRStencil_ExtensionClass
    Private m_SendSummaryStencil As DiagramDesigner.SendSummary

    Sub New(SendEmailStencil As DiagramDesigner.SendSummary)
        m_SendSummaryStencil = SendEmailStencil
    End Sub

    ''' <summary>
    ''' Compile state, counted and overwritten as in the other two extensions.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of JalneVan.Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        'Check that we have single out-going connection
        If _Children <> 1 Then Throw New Exception("Send Summary Stencil can have only one out-going connection.")
        'Check that we have have _Child <> Nothing
        If _ChildRS Is Nothing Then Throw New Exception("Send Summary Stencil could not find RouteStep for child connection.")
        'Check e-mail Address
        If m_SendSummaryStencil.Enabled AndAlso Not m_SendSummaryStencil.ToEmail.IsValidEmail() Then Throw New Exception("Send Summary Stencil Email address is invalid.")
        'Create rule with 2 actions conditionaleval email to step for notication
        Dim rule As New JalneVan.Rule
        rule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue() With {.Order = 1})
        '1st Action is the Send Email Action
        Dim EmailRule As New JalneVan.Rule
        ' When the stencil is disabled, this block is skipped and the rule contains only the
        ' MoveToStep action.
        If m_SendSummaryStencil.Enabled Then

            'Build the send summary action
            Dim emailaddy As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = m_SendSummaryStencil.ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            ' The subject is a VBScript term whose script text is a quoted string literal
            ' containing the {Route.DisplayName} placeholder; the body is a SummaryTerm.
            Dim subject As New JalneVan.Conditions.VBScriptTerm With {.VBScriptText = """JalneVan Automation {Route.DisplayName} Summary Notification""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            Dim body As New JalneVan.Conditions.SummaryTerm With {.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}

            ' The initializer sets Order = 2, but the next line changes it to 1, so the send
            ' action comes before the MoveToStep at Order 2.
            Dim sendsummaryaction As New JalneVan.Actions.SendSummaryEmail() With {.Order = 2, .ToEmail = emailaddy, .Subject = subject, .Body = body}
            sendsummaryaction.Order = 1
            rule.Actions.Add(sendsummaryaction)
        End If
        '2nd the is the Move To Action 
        Dim MoveToStepAction As New JalneVan.Actions.MoveToStep() With {.ToStepNumber = _ChildRS.StepNumber, .Order = 2}
        rule.Actions.Add(MoveToStepAction)
        'Add OnEnter Everytime rule
        rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        rule.Order = 1
        rule.Name = "Send Email Rule"
        Rules.Add(rule)
    End Sub

    ''' <summary>
    ''' Marks the step with UserID -999, as the other extensions do.
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of JalneVan.Rule))
        RS.UserID = -999
    End Sub

    ''' <summary>
    ''' Names the step after the stencil title, or "Send Summary" when the title is null or empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim oStep As New RouteStep
        oStep.Name = m_SendSummaryStencil.TitleText
        If String.IsNullOrEmpty(oStep.Name) Then
            oStep.Name = "Send Summary"
        End If
        Return oStep
    End Function

    Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
        Dim sourceItem As DiagramDesigner.DesignerItem = Nothing
        sourceItem = conn.Source.ParentDesignerItem
        If sourceItem IsNot Nothing Then
            'Check only one outbound connection
            Dim iConn As Integer = 0
            Dim parent As DiagramDesigner.DesignerCanvas = CType(sourceItem.Parent, DiagramDesigner.DesignerCanvas)
            iConn = (From c In parent.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is sourceItem).Count()
            If iConn > 0 Then
                MessageBox.Show("Send Summary Stencil can have only one out-going connection.")
                e.Cancel = True
                Return
            End If
        End If
    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
    End Sub

    Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Reads the stencil from dItem.Content rather than the stored field, and edits Enabled and
    ''' ToEmail through SendSummaryForm. Values are copied back and the item marked dirty only on
    ''' OK; the form is disposed either way.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
        Dim stencil As DiagramDesigner.SendSummary = CType(dItem.Content, DiagramDesigner.SendSummary)
        Dim f As New SendSummaryForm()
        f.ToEmail = stencil.ToEmail
        f.SendEmail = stencil.Enabled

        If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            stencil.Enabled = f.SendEmail
            stencil.ToEmail = f.ToEmail
            dItem.IsDirty = True
        End If
        f.Dispose()
    End Sub
End Class
End Namespace
