' Three designer stencil extensions turn canvas items into routing rules for a RouteStep and check
' the item's outgoing connections while the user draws them. When compiling,
' Compiler_Intialize_RouteStep stamps the step, Compiler_Build_RouteStep_ChildConnection is called
' once per outgoing connection, and Compiler_Finalize_RouteStep checks what those calls recorded
' and may add more rules; Compiler_Restore_RouteStep builds a bare step named after the stencil.
' Each extension holds its stencil, whose RuleData string is a serialized Rule; the configured
' condition or action is read from its first Conditions or Actions entry. Per-instance counters
' and flags set during Build are only read in Finalize, so every Build call must come before
' Finalize.
Imports System.ComponentModel
Imports DiagramDesigner
Imports JalneVan.Actions
Imports JalneVan.Conditions

Namespace StencilExtensions
''' <summary>
''' Compiles an integration item into two branch rules: a success rule conditioned on the configured
''' Integrate condition, and an error rule that is always true, with Order 1 and 2 respectively.
''' </summary>
Friend Class IntegrationsExt

  Inherits ARRStencil_ExtensionClass
  Implements IARRStencil_ExportImport

  ''' <summary>
  ''' Its RuleData holds the serialized Rule whose first condition is the Integrate configuration
  ''' edited in DesignerItemPropertiesRequest.
  ''' </summary>
  Private m_IntegrationsStencil As DiagramDesigner.Integrations

  Property IntegrationsStencil() As DiagramDesigner.Integrations
    Get
      Return m_IntegrationsStencil
    End Get
    Set(ByVal value As DiagramDesigner.Integrations)
      m_IntegrationsStencil = value
    End Set
  End Property

  Public Sub New(ByVal IntegrationsStencil As DiagramDesigner.Integrations)
    m_IntegrationsStencil = IntegrationsStencil
  End Sub

  Dim _ChildRS As RouteStep = Nothing
  ''' <summary>
  ''' Set only in Build, by a selector 0 or selector 1 connection respectively; Finalize needs both
  ''' to be True.
  ''' </summary>
  Dim _Success As Boolean = False
  Dim _Error As Boolean = False

  ''' <summary>
  ''' Selector 0 is the combo's Yes side, labelled "Success (2xx)" in ConnectionAddBeforeRequest,
  ''' and selector 1 is the No side, "Error (non-2xx)"; any other selector value adds no rule and
  ''' sets no flag.
  ''' </summary>
  Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
    ' RS.Tag must hold the DesignerItem and its Parent must be the canvas, otherwise DirectCast
    ' throws; both are needed only for the debug check below.
    Dim ask As DiagramDesigner.DesignerItem = DirectCast(RS.Tag, DiagramDesigner.DesignerItem)
    Dim canvas As DiagramDesigner.DesignerCanvas = DirectCast(ask.Parent, DiagramDesigner.DesignerCanvas)

    If ChildConnection.YesNoComboSelector = 0 Then
      _Success = True
      Dim i As Conditions.Integrate = Nothing
      ' An empty or Nothing RuleData skips deserialization, leaving i Nothing so the check below
      ' throws "not configured".
      If (String.IsNullOrEmpty(m_IntegrationsStencil.RuleData) = False) Then
        Dim r As New Rule
        Try
          ' Any failure while deserializing is rethrown with the stencil title and the full
          ' original exception text appended.
          r = CType(FBFunctions.DeserializeFromString(m_IntegrationsStencil.RuleData, r.GetType), Rule)
          If Not r Is Nothing Then
            If r.Conditions.Count > 0 Then
              If TypeOf r.Conditions(0) Is Conditions.Integrate Then
                ' Only the first condition is looked at; a stored rule whose first condition is
                ' another type counts as unconfigured.
                i = r.Conditions(0)
              End If
            End If
          End If
        Catch ex As Exception
          Throw New Exception("Error in Process Compile[523]: Integration Stencil could not deserialize Rules. (" & m_IntegrationsStencil.TitleText & ") - " & ex.ToString)
        End Try
      End If
      If i Is Nothing Then Throw New Exception("Integration Stencil has not been configured.")

      ' A fresh rule is built around the Integrate condition alone; nothing else from the stored
      ' rule is carried over.
      Dim r0 = New Rule
      r0.Conditions.Add(i)

      ' When debug mode is on and the item's pause button is pressed, a task action (Order 1) and
      ' a pause action (Order 2) go in ahead of the move (Order 3) and stop (Order 4). The fixed
      ' numbers keep move and stop in the same positions either way.
      If canvas.DebugMode And ask.PauseButtonPressed Then
        Dim cta = New Actions.CreateTaskAction
        cta.ToStep = ChildRS.StepNumber
        cta.Order = 1
        cta.IconNumber = 17
        cta.Caption = "Success"
        r0.Actions.Add(cta)

        Dim da = New Actions.DebugAction
        da.DebugEvent = Actions.DebugAction.DebugEventEnum.Pause
        da.Order = 2
        r0.Actions.Add(da)
      End If

      Dim m As New Actions.MoveToStep
      m.ToStepNumber = ChildRS.StepNumber
      m.Order = 3
      r0.Actions.Add(m)

      ' Appended after the move, so this rule ends the rule run once it has sent the item to the
      ' success step.
      Dim s = New Actions.StopRules
      s.Order = 4
      r0.Actions.Add(s)

      r0.Order = 1
      r0.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
      r0.Name = "Yes Branch Rule"
      Rules.Add(r0)
    ElseIf ChildConnection.YesNoComboSelector = 1 Then
      ' Error branch: the condition is AlwaysTrue, so the rule's Order of 2, after the success
      ' rule's 1, is what sets it apart from the success branch.
      _Error = True

      Dim r1 = New Rule
      Dim m As New MoveToStep
      m.ToStepNumber = ChildRS.StepNumber
      m.Order = 3
      Dim ct = New Conditions.AlwaysTrue()
      r1.Conditions.Add(ct)
      r1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
      r1.Order = 2
      r1.Name = "No Branch Rule"

      ' Same debug pair as the success branch, captioned "Error".
      If canvas.DebugMode And ask.PauseButtonPressed Then
        Dim cta = New Actions.CreateTaskAction
        cta.ToStep = ChildRS.StepNumber
        cta.Order = 1
        cta.IconNumber = 17
        cta.Caption = "Error"
        r1.Actions.Add(cta)

        Dim da = New Actions.DebugAction
        da.DebugEvent = Actions.DebugAction.DebugEventEnum.Pause
        da.Order = 2
        r1.Actions.Add(da)
      End If

      ' Added after any debug actions so the list order matches the Order values 1, 2, 3.
      r1.Actions.Add(m)

      Rules.Add(r1)

    End If

  End Sub

  ''' <summary>
  ''' Example: a diagram with only a Success connection leaves _Error False, so compiling throws
  ''' here.
  ''' </summary>
  Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    If Not (_Success And _Error) Then Throw New Exception("Integration Stencil must have one connection set to Success and one set to Error.")
  End Sub

  ''' <summary>
  ''' Every step compiled by this extension gets the same fixed UserID.
  ''' </summary>
  Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    RS.UserID = -999
  End Sub

  ''' <summary>
  ''' Only the name is filled in, taken from the stencil title.
  ''' </summary>
  Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
    Dim restoreRS As New RouteStep()
    restoreRS.Name = m_IntegrationsStencil.TitleText
    Return restoreRS
  End Function

  ''' <summary>
  ''' Counts connections on the canvas whose source belongs to the same item. If two or more are
  ''' found the new connection is cancelled and the method returns before labelling it.
  ''' </summary>
  Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, e As CancelEventArgs)
    Dim ask As DiagramDesigner.DesignerItem = Nothing
    ask = conn.Source.ParentDesignerItem
    ' When the source has no parent item the count check is skipped, but the Yes/No combo is still
    ' set up.
    If Not ask Is Nothing Then
      Dim count As Integer = 0
      Dim canvas As DiagramDesigner.DesignerCanvas = DirectCast(ask.Parent, DiagramDesigner.DesignerCanvas)
      count = (From x As DiagramDesigner.Connection In canvas.Children.[OfType](Of DiagramDesigner.Connection)().Where(Function(x) ReferenceEquals(x.Source.ParentDesignerItem, ask))).Count
      If count > 1 Then
        System.Windows.Forms.MessageBox.Show("Integration Stencil must have two out-going connections. Please delete one to redraw.")
        e.Cancel = True
        Return
      End If
    End If
    ' The selector shown here sets YesNoComboSelector, which decides the branch each connection
    ' compiles into.
    conn.YesNoComboVisible = System.Windows.Visibility.Visible
    conn.YesComboText = "Success (2xx)"
    conn.NoComboText = "Error (non-2xx)"
  End Sub

  Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
  End Sub

  Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
  End Sub

  Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As CancelEventArgs)
  End Sub

  ''' <summary>
  ''' Loads the stored rule, or starts a new one, so that the Integrate condition can be edited in a
  ''' modal dialog.
  ''' </summary>
  Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)
    Dim i As Conditions.Integrate = Nothing
    Dim r As New Rule
    If (String.IsNullOrEmpty(m_IntegrationsStencil.RuleData) = False) Then
      r = CType(FBFunctions.DeserializeFromString(m_IntegrationsStencil.RuleData, r.GetType), Rule)
      If Not r Is Nothing Then
        If r.Conditions.Count > 0 Then
          If TypeOf r.Conditions(0) Is Conditions.Integrate Then
            i = r.Conditions(0)
          End If
        End If
      End If
    End If
    If i Is Nothing Then
      ' With no Integrate found, a new one is created and appended to the rule that will be saved.
      i = New Conditions.Integrate()
      r.Conditions.Add(i)
    End If
    ' Context comes from the base extension and is set before the config screen is built.
    i.Context = Context
    Dim uc As System.Windows.Forms.UserControl = i.ConfigScreen()
    Dim f As System.Windows.Forms.Form = FBFunctions.GetEditForm(uc, i.ShortDescription)
    f.ShowIcon = False
    Dim dr As System.Windows.Forms.DialogResult = f.ShowDialog()
    ' Only OK saves: ConfigSave reads the control back into i, then the whole rule is reserialized
    ' into RuleData and the item marked dirty. Cancel leaves RuleData unchanged.
    If dr = System.Windows.Forms.DialogResult.OK Then
      i.ConfigSave(uc)
      m_IntegrationsStencil.RuleData = FBFunctions.SerializeToString(r)
      dItem.IsDirty = True
    Else
      'from the designer, there is no view/config components, only for creating event rules
    End If

  End Sub

  ''' <summary>
  ''' Export needs no work for this stencil.
  ''' </summary>
  Sub DesignerItemExportRequest(ByVal dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
  End Sub

  ''' <summary>
  ''' Reads the Integrate condition the same way as the properties dialog. Only if one is found does
  ''' it run the import with the item's ID and reserialize the rule so the changes persist; an
  ''' unconfigured stencil is left alone.
  ''' </summary>
  Sub DesignerItemImportRequest(ByVal dItem As DesignerItem, ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
    Dim i As Conditions.Integrate = Nothing
    Dim r As New Rule
    If (String.IsNullOrEmpty(m_IntegrationsStencil.RuleData) = False) Then
      r = CType(FBFunctions.DeserializeFromString(m_IntegrationsStencil.RuleData, r.GetType), Rule)
      If Not r Is Nothing Then
        If r.Conditions.Count > 0 Then
          If TypeOf r.Conditions(0) Is Conditions.Integrate Then
            i = r.Conditions(0)
          End If
        End If
      End If
    End If
    If Not i Is Nothing Then
      i.Context = Context
      i.ImportRequest(lineItems, dItem.ID)
      m_IntegrationsStencil.RuleData = FBFunctions.SerializeToString(r)
    End If
  End Sub

  Sub DesignerItemImportResolveRequest(ByVal dItem As DesignerItem, ByVal ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
  End Sub

End Class

''' <summary>
''' Compiles a records destruction item into up to three rules: the destruction rule added in
''' Finalize (Order 1), an exception rule (Order 2) and a success move rule (Order 3).
''' </summary>
<CLSCompliant(False)>
Public Class RecordsDestructionStencilExt

  Inherits ARRStencil_ExtensionClass

  Private m_RecordsDestructionStencil As DiagramDesigner.RecordsDestruction

  Public Sub New(ByVal RecordsDestructionStencil As DiagramDesigner.RecordsDestruction)
    m_RecordsDestructionStencil = RecordsDestructionStencil
  End Sub

  ''' <summary>
  ''' _Children counts Build calls. _ChildRS keeps the most recent child step; Finalize only checks
  ''' that it is not Nothing.
  ''' </summary>
  Dim _Children As Integer = 0
  Dim _ChildRS As RouteStep = Nothing
  Dim _Success As Boolean = False
  Dim _Exception As Boolean = False

  Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
    _Children += 1
    _ChildRS = ChildRS
    ' Selector 0, "Success": unconditional move to the child step.
    If ChildConnection.YesNoComboSelector = 0 Then
      _Success = True
      Dim r0 = New Rule
      r0.Conditions.Add(New Conditions.AlwaysTrue)
      Dim m As New MoveToStep
      m.Order = 2
      m.ToStepNumber = _ChildRS.StepNumber
      r0.Actions.Add(m)
      r0.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
      r0.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
      r0.Order = 3
      r0.Name = "Records Destruction Move to Step Rule"
      Rules.Add(r0)
    ElseIf ChildConnection.YesNoComboSelector = 1 Then
      _Exception = True
      Dim r As New Rule
      Dim rc As New Conditions.TermCondition
      Dim ma As New MoveToStep
      Dim sv As New SetVariable
      rc.LeftTerm = New Conditions.DocumentTerm With {.ItemName = "STATUS"}
      ' CInt(...).ToString turns the enum into its integer text, which is compared as a number
      ' through the Numeric evaluation type and EqualsNumeric.
      rc.RightTerm = New Conditions.LiteralTerm With {.LiteralValue = CInt(FBEnumerations.DocumentStatus.Recycled).ToString(), .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric}
      rc.C_Operator = Conditions.TermCondition.TermConditionOperator.EqualsNumeric
      sv.ContextIndex = 7
      sv.VariableName = "FBAUTOMATION_FAILUREMESSAGE"
      ' The doubled quotes make the script text a quoted string literal, so the term evaluates to
      ' this message, which is stored in the failure-message variable.
      sv.Term = New Conditions.VBScriptTerm With {.VBScriptText = """{Route.DisplayName} process has failed to delete a document with Document ID: {Document.ID}""",
        .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
      sv.Order = 1
      ma.Order = 3
      ma.ToStepNumber = _ChildRS.StepNumber
      r.Conditions.Add(rc)
      r.Actions.Add(sv)
      ' When enabled, the email action (Order 2) goes between the variable (Order 1) and the move
      ' (Order 3). Its body reuses the variable's script text, and the document link is included.
      If m_RecordsDestructionStencil.SendErrorEmail = True Then
        Dim emailTo = New Conditions.LiteralTerm With {.LiteralValue = m_RecordsDestructionStencil.ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
        Dim emailSub = New Conditions.VBScriptTerm With {.VBScriptText = """JalneVan Automation {Route.DisplayName} RecordsDestruction Error has Occurred""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
        ' This DirectCast cannot fail, because sv.Term was assigned a VBScriptTerm just above.
        Dim emailBody = New Conditions.VBScriptTerm With {.VBScriptText = DirectCast(sv.Term, Conditions.VBScriptTerm).VBScriptText, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
        Dim sendAction = New Actions.SendEmail With {.Order = 2, .ToEmail = emailTo, .Subject = emailSub, .Body = emailBody}
        sendAction.IncludeItems = New List(Of String)
        sendAction.IncludeItems.Add("URL Link to Document")
        r.Actions.Add(sendAction)
      End If
      r.Actions.Add(ma)
      r.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
      r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
      r.Order = 2
      r.Name = "Records Destruction Move to Step Rule"
      Rules.Add(r)
    End If
  End Sub

  ''' <summary>
  ''' Example: a single Exception connection gives _Children 1 but _Success False, so it throws. Two
  ''' Success connections give _Children 2 and pass.
  ''' </summary>
  Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    If _Success = False Then Throw New Exception("Records Destruction must have one connection set to Success.")
    ' The accepted range is one or two Build calls; zero or three throw.
    If _Children < 1 Or _Children > 2 Then Throw New Exception("Records Destruction Stencil must have one or two out-going connections.")
    If _ChildRS Is Nothing Then
      Throw New Exception("Records Destruction Stencil could not find RouteStep for child connection.")
    End If
    Dim r As New Rule
    Dim rda As RecordsDestructionAction = Nothing
    rda = New Actions.RecordsDestructionAction
    rda.Order = 1
    rda.Context = Context
    r.Conditions.Add(New Conditions.AlwaysTrue)
    r.Actions.Add(rda)
    ' RuleData is overwritten with this newly built rule, replacing the one seeded in
    ' DesignerItemAddRequest.
    m_RecordsDestructionStencil.RuleData = FBFunctions.SerializeToString(r)
    If rda Is Nothing Then
      Throw New Exception("Records Destruction Stencil has not been configured.")
    End If
    r.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
    r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
    r.Order = 1
    r.Name = "Records Destruction Rule"
    ' The destruction rule is added last to the list, but its Order of 1 is lower than either
    ' branch rule's.
    Rules.Add(r)
  End Sub

  ''' <summary>
  ''' Same fixed UserID as the other stencils.
  ''' </summary>
  Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    RS.UserID = -999
  End Sub

  Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
    Dim restoreRS As New RouteStep()
    restoreRS.Name = m_RecordsDestructionStencil.TitleText
    ' Falls back to a default name when the title is Nothing or empty.
    If (String.IsNullOrEmpty(restoreRS.Name)) Then
      restoreRS.Name = "Records Destruction"
    End If
    Return restoreRS
  End Function

  ''' <summary>
  ''' If two or more connections already leave this item, or reading the canvas throws, the request
  ''' is cancelled. There is no early return, so the combo labels are still set on a cancelled
  ''' connection.
  ''' </summary>
  Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, e As CancelEventArgs)
    Dim asm As DiagramDesigner.DesignerItem = Nothing
    asm = conn.Source.ParentDesignerItem()
    Try
      If Not asm Is Nothing Then
        Dim count As Integer = 0
        Dim canvas As DiagramDesigner.DesignerCanvas = DirectCast(asm.Parent, DiagramDesigner.DesignerCanvas)
        count = (From x As DiagramDesigner.Connection In canvas.Children.[OfType](Of DiagramDesigner.Connection)().Where(Function(x) ReferenceEquals(x.Source.ParentDesignerItem, asm))).Count
        If count > 1 Then
          System.Windows.Forms.MessageBox.Show("Records Destruction Stencil can have only one or two out-going connections.")
          e.Cancel = True
        End If
      End If
    Catch ex As Exception
      System.Windows.Forms.MessageBox.Show("Canvas not found")
      e.Cancel = True
    End Try
    conn.YesNoComboVisible = System.Windows.Visibility.Visible
    conn.YesComboText = "Success"
    conn.NoComboText = "Exception"
  End Sub

  Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
  End Sub

  ''' <summary>
  ''' A new item gets a default title and a RuleData seeded with one RecordsDestructionAction, and
  ''' is marked dirty.
  ''' </summary>
  Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
    m_RecordsDestructionStencil.TitleText = "Records Destruction"
    Dim r As New Rule
    r.Actions.Add(New RecordsDestructionAction)
    m_RecordsDestructionStencil.RuleData = FBFunctions.SerializeToString(r)
    dItem.IsDirty = True
  End Sub

  Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As CancelEventArgs)
  End Sub

  Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)
  End Sub

End Class

''' <summary>
''' Compiles a file transfer item with exactly one outgoing connection, which must lead to an End
''' stencil, into a transfer rule and a leave rule.
''' </summary>
Friend Class FileTransferExt

  Inherits ARRStencil_ExtensionClass
  Implements IARRStencil_ExportImport

  Private m_FileTransferStencil As DiagramDesigner.FileTransfer

  Property FileTransferStencil() As DiagramDesigner.FileTransfer
    Get
      Return m_FileTransferStencil
    End Get
    Set(ByVal value As DiagramDesigner.FileTransfer)
      m_FileTransferStencil = value
    End Set
  End Property

  Public Sub New(ByVal FileTransferStencil As DiagramDesigner.FileTransfer)
    m_FileTransferStencil = FileTransferStencil
  End Sub

  ''' <summary>
  ''' Filled by Build and checked in Finalize, which needs exactly one connection and its child
  ''' step.
  ''' </summary>
  Dim _Children As Integer = 0
  Dim _ChildRS As RouteStep = Nothing

  ''' <summary>
  ''' No rules are built per connection; both are produced in Finalize.
  ''' </summary>
  Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
    _Children += 1
    _ChildRS = ChildRS
  End Sub

  Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    ' Example: zero or two Build calls throw; only exactly one passes.
    If (_Children <> 1) Then Throw New Exception("File Transfer Stencil can have only one out-going connection.")
    If (_ChildRS Is Nothing) Then
      Throw New Exception("File Transfer Stencil could not find RouteStep for child connection.")
    End If

    ' The stored FileTransfer action is moved into this fresh rule with a new AlwaysTrue
    ' condition. Other content of the stored rule is not used.
    Dim r0 As Rule = New Rule
    Dim ct0 = New Conditions.AlwaysTrue()
    ct0.Order = 1
    r0.Conditions.Add(ct0)


    Dim r1 As Rule = New Rule
    Dim ft As JalneVan.Actions.FileTransfer = Nothing
    If (String.IsNullOrEmpty(m_FileTransferStencil.RuleData) = False) Then
      r1 = CType(FBFunctions.DeserializeFromString(m_FileTransferStencil.RuleData, r1.GetType), Rule)
      If Not r1 Is Nothing Then
        If r1.Actions.Count > 0 Then
          If TypeOf r1.Actions(0) Is JalneVan.Actions.FileTransfer Then
            ft = r1.Actions(0)
          End If
        End If
      End If
    End If
    ' Thrown when RuleData is empty or Nothing, or its first action is not a FileTransfer.
    If ft Is Nothing Then Throw New Exception("File Transfer Stencil has not been configured.")
    ft.Order = 1
    r0.Actions.Add(ft)
    r0.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
    r0.Order = 1
    r0.Name = "File Transfer Rule"
    Rules.Add(r0)

    ' The leave rule has Order 2, after the transfer rule, and sends the item to the single child
    ' step. Its MoveToStep has no Order set here.
    Dim r As New Rule
    Dim ct = New Conditions.AlwaysTrue()
    r.Conditions.Add(ct)
    Dim m As New MoveToStep
    m.ToStepNumber = _ChildRS.StepNumber
    r.Actions.Add(m)
    r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
    r.Order = 2
    r.Name = "Leave Rule"
    Rules.Add(r)

  End Sub

  Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    RS.UserID = -999

  End Sub

  Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
    Dim restoreRS As New RouteStep()
    restoreRS.Name = m_FileTransferStencil.TitleText
    Return restoreRS
  End Function

  ''' <summary>
  ''' Any connection already leaving this item cancels the new one. The sink must also be an End
  ''' stencil.
  ''' </summary>
  Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, e As CancelEventArgs)
    'not handling branch children because this stencil will have only ONE out-going connection
    Dim ask As DiagramDesigner.DesignerItem = Nothing
    ask = conn.Source.ParentDesignerItem
    If Not ask Is Nothing Then
      Dim count As Integer = 0
      Dim canvas As DiagramDesigner.DesignerCanvas = DirectCast(ask.Parent, DiagramDesigner.DesignerCanvas)
      count = (From x As DiagramDesigner.Connection In canvas.Children.[OfType](Of DiagramDesigner.Connection)().Where(Function(x) ReferenceEquals(x.Source.ParentDesignerItem, ask))).Count
      If count > 0 Then
        System.Windows.Forms.MessageBox.Show("File Transfer Action can only have one out-going connection. Please delete one to redraw.")
        e.Cancel = True
        Return
      End If
      Dim ask2 As DiagramDesigner.DesignerItem = Nothing
      ask2 = conn.Sink.ParentDesignerItem
      ' The Then branch is empty; only a non-End sink triggers the message and the cancel.
      If TypeOf ask2.Content Is DiagramDesigner.EndStencil Then
      Else
        System.Windows.Forms.MessageBox.Show("File Transfer Action must be followed by an End control.")
        e.Cancel = True
      End If
    Else
    End If
  End Sub

  Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
  End Sub

  Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
  End Sub

  Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As CancelEventArgs)
  End Sub

  ''' <summary>
  ''' Edits the FileTransfer action in a modal dialog, creating and appending one if RuleData holds
  ''' none.
  ''' </summary>
  Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)
    Dim uc As System.Windows.Forms.UserControl
    Dim ft As JalneVan.Actions.FileTransfer = Nothing
    Dim r1 As New Rule
    If (String.IsNullOrEmpty(m_FileTransferStencil.RuleData) = False) Then
      r1 = CType(FBFunctions.DeserializeFromString(m_FileTransferStencil.RuleData, r1.GetType), Rule)
      If Not r1 Is Nothing Then
        If r1.Actions.Count > 0 Then
          If TypeOf r1.Actions(0) Is JalneVan.Actions.FileTransfer Then
            ft = r1.Actions(0)
          End If
        End If
      End If
    End If
    If ft Is Nothing Then
      ft = New JalneVan.Actions.FileTransfer
      r1.Actions.Add(ft)
    End If
    ft.Context = Context
    ' The stencil title is passed to the action before the dialog. After OK, the action's title is
    ' copied back to the stencil so both stay the same.
    ft.Title = m_FileTransferStencil.TitleText
    uc = ft.ConfigScreen()
    Dim dialog As System.Windows.Forms.Form = FBFunctions.GetEditForm(uc, ft.ShortDescription)
    dialog.ShowIcon = False
    Dim dr As System.Windows.Forms.DialogResult = dialog.ShowDialog()
    ' Cancel leaves RuleData, the title and the dirty flag unchanged.
    If dr = System.Windows.Forms.DialogResult.OK Then
      ft.ConfigSave(uc)
      m_FileTransferStencil.RuleData = FBFunctions.SerializeToString(r1)
      m_FileTransferStencil.TitleText = ft.Title
      dItem.IsDirty = True
    Else
      'from the designer, there is no view/config components, only for creating event rules
    End If

  End Sub

  Sub DesignerItemExportRequest(ByVal dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
  End Sub

  ''' <summary>
  ''' Same lookup as the properties dialog. The import runs only when a FileTransfer action is
  ''' found, and the rule is then reserialized into RuleData.
  ''' </summary>
  Sub DesignerItemImportRequest(ByVal dItem As DesignerItem, ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
    Dim ft As JalneVan.Actions.FileTransfer = Nothing
    Dim r As New Rule
    If (String.IsNullOrEmpty(m_FileTransferStencil.RuleData) = False) Then
      r = CType(FBFunctions.DeserializeFromString(m_FileTransferStencil.RuleData, r.GetType), Rule)
      If Not r Is Nothing Then
        If r.Actions.Count > 0 Then
          If TypeOf r.Actions(0) Is JalneVan.Actions.FileTransfer Then
            ft = r.Actions(0)
          End If
        End If
      End If
    End If
    If Not ft Is Nothing Then
      ft.Context = Context
      ft.ImportRequest(lineItems, dItem.ID)
      m_FileTransferStencil.RuleData = FBFunctions.SerializeToString(r)
    End If
  End Sub

  Sub DesignerItemImportResolveRequest(ByVal dItem As DesignerItem, ByVal ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
  End Sub

End Class

End Namespace
