' Compiles an e-signature stencil into routing rules and provides its behaviour on the designer
' surface. The configured ESign action is the first action of a Rule serialized in the stencil's
' RuleData. Compiler_Intialize_RouteStep emits the rule that runs this action on entering the
' step. Each child connection reports a Success or Error target step, and
' Compiler_Finalize_RouteStep emits rules that branch to those two steps. When the action waits
' for signing completion, extra automation-driven rules check for completion and branch on the
' check result instead of the send result.
Imports DiagramDesigner
Imports DiagramDesigner.Resources

Namespace StencilExtensions
<CLSCompliant(False)>
Public Class ESignStencilExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' VB names are case-insensitive, so _eSignStencil is this auto-property's generated backing
    ''' field; the constructor and every method reach the same stencil through it.
    ''' </summary>
    Public Property ESignStencil As ESign

    Public Sub New(eSignStencil As ESign)
        _eSignStencil = eSignStencil

    End Sub

    Private _children As Integer = 0
    Private _childRs As RouteStep = Nothing

    ''' <summary>
    ''' Step numbers of the Success and Error targets; 0 means the matching connection has not been
    ''' seen.
    ''' </summary>
    Private _Success As Long = 0
    Private _Error As Long = 0

    ''' <summary>
    ''' Selector value 0 is the Success side and 1 is the Error side; any other value records
    ''' nothing. A second connection on the same side replaces the earlier target.
    ''' </summary>
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(rs As JalneVan.RouteStep, rules As List(Of JalneVan.Rule), childConnection As DiagramDesigner.Connection, child As DiagramDesigner.DesignerItem, childRouteStep As JalneVan.RouteStep)

        Dim start As DesignerItem = rs.Tag
        Dim canvas As DesignerCanvas = start.Parent

        If childConnection.YesNoComboSelector = 0 Then
            _Success = childRouteStep.StepNumber
        ElseIf childConnection.YesNoComboSelector = 1 Then
            _Error = childRouteStep.StepNumber
        End If

    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(rs As JalneVan.RouteStep, rules As List(Of JalneVan.Rule))
        ' Both targets must be set. For example, Success at step 5 with Error still 0 throws.
        If _Success = 0 = True Or _Error = 0 Then
            Throw New Exception("ESign Stencil must have one connection set to Success and one set to Error.")
        End If

        Dim r As New Rule
        Dim a As JalneVan.Actions.ESign = Nothing
        If String.IsNullOrEmpty(_eSignStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(_eSignStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ESign Then
                a = r.Actions(0)
            End If
        End If

        If a Is Nothing Then
            Throw New Exception("ESign Stencil has not been configured.")
        End If

        ' Rule 1 Move to next esign if success.
        Dim r3 As Rule
        Dim c4 As JalneVan.Conditions.VBScriptCondition
        Dim la3 As JalneVan.Actions.MoveToStep
        ' Without waiting, branching uses the send result, and a Success result moves to the
        ' success step at order 2.
        If a.WaitForSigningCompletion = False Then
            Dim r1 As New Rule
            Dim c1 As New JalneVan.Conditions.VBScriptCondition
            ' The script compares the quoted [EsignSendResult] text with the literal "Success";
            ' the Error rule below uses the same pattern.
            c1.Script = "(""[EsignSendResult]"" = ""Success"")"
            c1.Order = 1
            r1.Conditions.Add(c1)

            Dim la1 As New JalneVan.Actions.MoveToStep
            la1.ToStepNumber = _Success
            r1.Actions.Add(la1)

            r1.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r1.Order = 2
            r1.Name = "Successful Esign Check"
            rules.Add(r1)
        End If
        ' The Error branch is emitted in both modes. For example, with Success at step 5, Error at
        ' step 9 and no waiting, the step gets ESign Rule (order 1), Successful Esign Check (order
        ' 2, to 5) and Error Esign Check (order 4, to 9).
        r3 = New Rule
        c4 = New JalneVan.Conditions.VBScriptCondition
        c4.Script = "(""[EsignSendResult]"" = ""Error"")"
        c4.Order = 3
        r3.Conditions.Add(c4)

        la3 = New JalneVan.Actions.MoveToStep
        la3.ToStepNumber = _Error
        r3.Actions.Add(la3)

        r3.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        r3.Order = 4
        r3.Name = "Error Esign Check"
        rules.Add(r3)
        ' When waiting, success on send adds no move. Instead an automation event is scheduled
        ' after the action's reminder delay, counted from now in calendar days rather than
        ' business days.
        If a.WaitForSigningCompletion Then
            ' this should only happen on synchronous esigning.
            Dim r5 As New Rule
            r5.Order = 6
            r5.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r5.Name = "Create ESign automation event"
            Dim c2 As New JalneVan.Conditions.AlwaysTrue
            r5.Conditions.Add(c2)
            Dim la2 As New JalneVan.Actions.SetAutomationEvent
            la2.Days = a.ESignReminder.Days
            la2.Hours = a.ESignReminder.Hours
            la2.Minutes = a.ESignReminder.Minutes
            la2.Tense = Reminder.TenseTrigger.After
            la2.Trigger = Reminder.DateTrigger.Now
            la2.ServerGroupID = a.ESignReminder.ServerGroup.ServerGroupID
            la2.Priority = a.ESignReminder.Priority
            la2.RuleKey = 1
            la2.BusinessDays = False
            r5.Actions.Add(la2)
            rules.Add(r5)

            ' Runs on automation and sets the same event again with the same delay and RuleKey. It
            ' shares the AlwaysTrue condition instance c2 with r5.
            Dim r6 As New Rule
            r6.Order = 7
            r6.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.Automation
            r6.Name = "Reset ESign automation event"
            r6.Conditions.Add(c2)
            Dim la6 As New JalneVan.Actions.SetAutomationEvent
            la6.Days = a.ESignReminder.Days
            la6.Hours = a.ESignReminder.Hours
            la6.Minutes = a.ESignReminder.Minutes
            la6.Tense = Reminder.TenseTrigger.After
            la6.Trigger = Reminder.DateTrigger.Now
            la6.ServerGroupID = a.ESignReminder.ServerGroup.ServerGroupID
            la6.Priority = a.ESignReminder.Priority
            la6.RuleKey = 1
            la6.BusinessDays = False
            r6.Actions.Add(la6)
            rules.Add(r6)

            ' Copies the envelope and the imported-document setting from the configured action
            ' into the completion check; the rule that holds this condition has no actions.
            Dim cStep1 As New JalneVan.Conditions.ESignCheckComplete
            cStep1.EnvelopeGuid = a.EnvelopeGuid
            cStep1.MakeImportedDocRoutedDoc = a.MakeImportedDocRoutedDoc

            Dim r1 As New Rule
            r1.Conditions.Add(cStep1)
            r1.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.Automation
            r1.Order = 10
            r1.Name = "ESgin ES Check Complete Condition"
            rules.Add(r1)

            ' During automation these rules branch on [EsignCheckResult]: Success goes to the
            ' success step at order 12, and Error goes to the error step at order 14.
            Dim r2 As New Rule
            Dim c1 As New JalneVan.Conditions.VBScriptCondition
            c1.Script = "(""[EsignCheckResult]"" = ""Success"")"
            c1.Order = 11
            r2.Conditions.Add(c1)

            Dim la1 As New JalneVan.Actions.MoveToStep
            la1.ToStepNumber = _Success
            r2.Actions.Add(la1)
            r2.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.Automation
            r2.Order = 12
            r2.Name = "Successful Esign ES Check"
            rules.Add(r2)

            Dim r3b As New Rule
            Dim c4b As New JalneVan.Conditions.VBScriptCondition
            c4b.Script = "(""[EsignCheckResult]"" = ""Error"")"
            c4b.Order = 13
            r3b.Conditions.Add(c4b)
            Dim la3b As New JalneVan.Actions.MoveToStep
            la3b.ToStepNumber = _Error
            r3b.Actions.Add(la3b)
            r3b.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.Automation
            r3b.Order = 14
            r3b.Name = "Error Esign ES Check"
            rules.Add(r3b)
        End If

    End Sub

    ''' <summary>
    ''' Emits the rule that runs the ESign action on entering the step. It is placed at order 1,
    ''' ahead of the branching rules that Compiler_Finalize_RouteStep adds, and the method throws
    ''' when no ESign action is stored.
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(rs As JalneVan.RouteStep, rules As List(Of JalneVan.Rule))
        rs.UserID = -999
        Dim r As New Rule
        Dim r2 As New Rule
        Dim a As JalneVan.Actions.ESign = Nothing
        If String.IsNullOrEmpty(_eSignStencil.RuleData) = False Then
            r2 = FBFunctions.DeserializeFromString(_eSignStencil.RuleData, r2.GetType)
            If r2 IsNot Nothing AndAlso r2.Actions.Count > 0 AndAlso TypeOf r2.Actions(0) Is JalneVan.Actions.ESign Then
                a = r2.Actions(0)
            End If
        End If
        If a Is Nothing Then
            Throw New Exception("ESign Stencil has not been configured.")
        End If
        a.Order = 1
        r.Actions.Add(a)

        r.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        r.Order = 1
        r.Name = "ESign Rule"
        rules.Add(r)

    End Sub

#Region " Designer Surface"
    ''' <summary>
    ''' Counts the connections already leaving the same item. With two present the count is 2 and a
    ''' third is cancelled, so at most two remain.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)
        Dim start As DesignerItem = conn.Source.ParentDesignerItem
        If start IsNot Nothing Then
            Dim count As Integer = 0
            Dim canvas As DesignerCanvas = start.Parent
            count = (From c In canvas.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is start).Count()
            If count > 1 Then
                MessageBox.Show("ESign Action must have two out-going connections. Please delete one to redraw.")
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Every accepted connection shows the yes/no selector labelled Success and Error, and
        ' Compiler_Build_RouteStep_ChildConnection later reads its value, 0 or 1.
        conn.YesNoComboVisible = Windows.Visibility.Visible
        conn.YesComboText = "Success (2xx)"
        conn.NoComboText = "Error (non-2xx)"

    End Sub


    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)

    End Sub

    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)

    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Loads the stored ESign action or creates one, opens its config screen, and saves only on OK.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)

        Dim a As JalneVan.Actions.ESign = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(_eSignStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(_eSignStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ESign Then
                a = r.Actions(0)
            End If
        End If
        If a Is Nothing Then
            a = New JalneVan.Actions.ESign
            r.Actions.Add(a)
        End If
        a.Context = Context
        ' The stencil title is pushed into the action before editing and copied back after OK, so
        ' the dialog can change it.
        a.TitleText = _eSignStencil.TitleText
        Dim c = a.ConfigScreen()
        ' CType requires the config screen to be an ESignUc; its two role lists are filled from
        ' the action's check lists before the form opens.
        CType(c, Actions.ESignUc).ListOfRoles = a.ListOfChecks
        CType(c, Actions.ESignUc).ListOfHelloSignRoles = a.ListOfHelloSignChecks
        Dim f As Form = FBFunctions.GetEditForm(c, a.ShortDescription)
        f.Icon = FBFunctions.CreateIcon(a.Image16x16)
        Dim d = f.ShowDialog()
        If d = Windows.Forms.DialogResult.OK Then
            a.ConfigSave(c)
            _eSignStencil.RuleData = FBFunctions.SerializeToString(r)
            _eSignStencil.TitleText = a.TitleText
            dItem.IsDirty = True
        Else

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Names the restored step from the stencil title, with no default when the title is empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim rs As New RouteStep
        rs.Name = _eSignStencil.TitleText
        Return rs

    End Function

#Region " Export Import "
    ''' <summary>
    ''' Export and import require no work for this stencil, so these handlers do nothing.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
    End Sub
    Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
    End Sub
    Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
    End Sub
#End Region

End Class
End Namespace
