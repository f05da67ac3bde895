' Configures and compiles an OCR step on a route diagram. When the item is dropped, an OCR action
' with default settings is serialized into its rule data. The properties dialog edits that action
' and the error-email settings, then writes them back. At compile time, each child-connection call
' appends a move-to-step rule and updates counters kept in instance fields. Finalize checks those
' counters, so it depends on the child calls having run first. The resulting rules all run on step
' entry, ordered OCR (1), exception (2), success (3).
Imports DiagramDesigner
Namespace StencilExtensions
<CLSCompliant(False)> Class OCRExt
    Inherits ARRStencil_ExtensionClass
    ''' <summary>
    ''' Item given to the constructor; the compile methods read its rule data, title and email
    ''' settings through it.
    ''' </summary>
    Private _OCR As OCR
    Public Property OCR As OCR
        Get
            Return _OCR
        End Get
        Set(value As OCR)
            _OCR = value
        End Set
    End Property

    ''' <summary>
    ''' Compile state set by the child-connection build: the count of outgoing connections, the most
    ''' recently built child step, and whether any connection was the Success branch. Nothing in
    ''' this class resets them.
    ''' </summary>
    Private _Children As Int32 = 0
    Private _ChildRS As RouteStep = Nothing
    Private _Success As Boolean = False

    Public Sub New(ByVal OCR As OCR)
        MyBase.New()
        _OCR = OCR
    End Sub
    ''' <summary>
    ''' Preloads OCRForm from the item's stored rule and email settings. On OK it replaces the rule
    ''' data with a new rule holding only one OCRAction built from the form, so any other actions in
    ''' the old rule are dropped.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim OCR = DirectCast(dItem.Content, DiagramDesigner.OCR)
        Dim frm = New OCRForm
        Dim R = DirectCast(FBFunctions.DeserializeFromString(OCR.RuleData, GetType(Rule)), Rule)
        ' The route type decides what the form's OCR checkbox means and whether the overwrite
        ' option appears.
        frm.RouteType = Context.Route.RouteType
        If R IsNot Nothing Then
            Dim OCRAction As JalneVan.Actions.OCRAction = R.Actions.FirstOrDefault(Function(a) TypeOf (a) Is JalneVan.Actions.OCRAction)
            frm.StoreOCRSearch = OCRAction.FullTextSearching
            frm.StoreWords = OCRAction.PointAndClickSupport
            frm.OverwriteDocument = OCRAction.OverwriteDocument
        End If
        frm.ToEmail = OCR.ToEmail
        frm.SendErrorNotification = OCR.SendErrorEmail

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OCR.EmailActive = frm.EmailActive
            OCR.SendErrorEmail = frm.SendErrorNotification
            OCR.ToEmail = frm.ToEmail
            dItem.IsDirty = True
            Dim OCRAction = New JalneVan.Actions.OCRAction
            Dim R2 = New Rule
            OCRAction.FullTextSearching = frm.StoreOCRSearch
            OCRAction.PointAndClickSupport = frm.StoreWords
            OCRAction.OverwriteDocument = frm.OverwriteDocument
            R2.Actions.Add(OCRAction)
            CType(OCR, ProcessStep).RuleData = FBFunctions.SerializeToString(R2)
        End If
    End Sub
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
        ' With two connections, _ChildRS ends as whichever was built last, so finalize can only
        ' check that some child step was found.
        _Children += 1
        _ChildRS = ChildRS
        If _ChildRS Is Nothing Then Throw New Exception("OCR Stencil could not find RouteStep for child connection.")
        If ChildConnection.YesNoComboSelector = 0 Then '= Success
            _Success = True
            ' Success branch: an always-true move to the child step at rule order 3, so it runs
            ' after the OCR rule and the exception rule.
            Dim R = New Rule
            R.Conditions.Add(New JalneVan.Conditions.AlwaysTrue)
            Dim AMTS = New JalneVan.Actions.MoveToStep With {
                    .Order = 2,
                    .ToStepNumber = _ChildRS.StepNumber
                }
            R.Actions.Add(AMTS)
            R.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            R.Order = 3
            R.Name = "OCR Move to Step Rule"
            Rules.Add(R)
        ElseIf ChildConnection.YesNoComboSelector = 1 Then
            ' Exception branch: matches only when the document STATUS, compared numerically,
            ' equals Indexing_OCRError. ToString("D") renders that enum as its number.
            Dim R = New Rule
            Dim C1 = New JalneVan.Conditions.TermCondition
            Dim AMTS = New JalneVan.Actions.MoveToStep
            Dim ASV = New JalneVan.Actions.SetVariable
            C1.LeftTerm = New JalneVan.Conditions.DocumentTerm With {.ItemName = "STATUS"}
            C1.RightTerm = New JalneVan.Conditions.LiteralTerm With {.LiteralValue = FBEnumerations.DocumentStatus.Indexing_OCRError.ToString("D"), .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric}
            C1.C_Operator = JalneVan.Conditions.TermCondition.TermConditionOperator.EqualsNumeric
            ASV.ContextIndex = 7
            ASV.VariableName = "FBAUTOMATION_FAILUREMESSAGE"
            ' The Chr(34) quotes make the script yield a string. The same text is reused below as
            ' the email body.
            ASV.Term = New JalneVan.Conditions.VBScriptTerm With {.VBScriptText = Chr(34) & "{Route.DisplayName} process has failed to OCR a template to Document ID: {Document.ID}" & Chr(34), .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            ASV.Order = 1
            AMTS.Order = 3
            AMTS.ToStepNumber = _ChildRS.StepNumber
            R.Conditions.Add(C1)
            ' The email action is ordered 2, before the move at order 3, and it includes a link to
            ' the document.
            If OCR.SendErrorEmail Then
                Dim AS1 As JalneVan.Actions.SendEmail
                Dim ASV1 = New JalneVan.Conditions.LiteralTerm With {
                    .LiteralValue = OCR.ToEmail,
                    .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
                }
                Dim ASV2 = New JalneVan.Conditions.VBScriptTerm With {
                    .VBScriptText = Chr(&H22) + "JalneVan Automation {Route.DisplayName} OCR Error has Occurred" + Chr(&H22),
                    .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
                }
                Dim ASV3 = New JalneVan.Conditions.VBScriptTerm With {
                    .VBScriptText = CType(ASV.Term, JalneVan.Conditions.VBScriptTerm).VBScriptText,
                    .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
                }
                Dim ASV4 = New JalneVan.Actions.SendEmail With {
                    .Order = 2,
                    .ToEmail = ASV1,
                    .Subject = ASV2,
                    .Body = ASV3
                }
                AS1 = ASV4
                AS1.IncludeItems = New List(Of String)
                AS1.IncludeItems.Add("URL Link to Document")
                R.Actions.Add(AS1)
            End If
            R.Actions.Add(AMTS)
            R.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            R.Order = 2
            R.Name = "OCR Move to Step Rule"
            Rules.Add(R)
        End If
    End Sub
    ''' <summary>
    ''' Fails unless a Success branch exists and there are one or two connections. It then reloads
    ''' the configured OCRAction and adds it as rule order 1 with an always-true condition, so OCR
    ''' runs first on entering the step.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))
        If _Success = False Then Throw New Exception("OCR must have one connection set to Success.")
        If _Children < 1 Or _Children > 2 Then Throw New Exception("OCR Stencil must have one or two out-going connections.")
        If _ChildRS Is Nothing Then Throw New Exception("OCR Stencil could not find RouteStep for child connection.")
        Dim R = DirectCast(FBFunctions.DeserializeFromString(_OCR.RuleData, GetType(Rule)), Rule)
        Dim OCRAction As Actions.OCRAction = Nothing
        If R IsNot Nothing Then
            OCRAction = R.Actions.FirstOrDefault(Function(a) TypeOf (a) Is JalneVan.Actions.OCRAction)
        End If
        ' Rule data that deserializes to Nothing, or a rule without an OCRAction, stops
        ' compilation here.
        If OCRAction Is Nothing Then Throw New Exception("OCR Stencil has not been configured.")
        OCRAction.Order = 1
        R.Conditions.Add(New JalneVan.Conditions.AlwaysTrue)
        R.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
        R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        R.Order = 1
        R.Name = "OCR Rule"
        Rules.Add(R)
    End Sub
    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))
        RS.UserID = -999
    End Sub
    ''' <summary>
    ''' Names the step after the item's title, falling back to "OCR" when the title is null or
    ''' empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim RS = New RouteStep
        RS.Name = _OCR.TitleText
        If String.IsNullOrEmpty(RS.Name) Then RS.Name = "OCR"
        Return RS
    End Function
    ''' <summary>
    ''' Counts the connections on the canvas whose source belongs to this item. If two already
    ''' exist, the new one is cancelled. The combo is labelled Success and Exception either way, and
    ''' at compile time selector 0 is read as Success.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As ComponentModel.CancelEventArgs)
        If conn.Source.ParentDesignerItem IsNot Nothing Then
            Dim count As Int32 = 0
            Dim children As DesignerCanvas = CType(conn.Source.ParentDesignerItem.Parent, DesignerCanvas)
            count = (From x As Connection In children.Children.OfType(Of Connection)() Where x.Source.ParentDesignerItem Is conn.Source.ParentDesignerItem).Count
            If count >= 2 Then
                MessageBox.Show("OCR Stencil can have one or two out-going connections.")
                e.Cancel = True
            End If
        End If
        conn.YesNoComboVisible = System.Windows.Visibility.Visible
        conn.YesComboText = "Success"
        conn.NoComboText = "Exception"
    End Sub
    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)

    End Sub
    ''' <summary>
    ''' A new item starts with the title "OCR" and rule data holding a default OCRAction, so
    ''' finalize finds an action even if the dialog is never opened.
    ''' </summary>
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
        CType(_OCR, ProcessStep).TitleText = "OCR"
        Dim R = New Rule
        R.Actions.Add(New JalneVan.Actions.OCRAction)
        CType(_OCR, ProcessStep).RuleData = FBFunctions.SerializeToString(R)
        dItem.IsDirty = True
    End Sub
    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As ComponentModel.CancelEventArgs)

    End Sub
End Class
End Namespace
