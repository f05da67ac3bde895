' Compiles a template-match stencil into routing rules and edits its settings through a dialog. A
' newly added item gets a default title and RuleData holding a default TemplateMatchAction. During
' compilation, the child-connection hook builds one move rule per outgoing connection, chosen by
' that connection's Success/Exception selector, and records what it saw. The finalize hook then
' checks that a Success connection exists and that there are one or two children. Finally it adds
' the rule that runs the template-match action with the stencil's indexing and quality-control
' flags. Rule orders put the match first, then the Exception branch, then the Success move.
Imports DiagramDesigner
Imports JalneVan.Actions
Imports ProjectLink.FBAutomated.PL
Namespace StencilExtensions
    Friend Class TemplateMatchExt
        Inherits ARRStencil_ExtensionClass
        ''' <summary>
        ''' Stencil whose title, email settings and flags are read at compile time.
        ''' </summary>
        Private m_TemplateMatch As TemplateMatch
        Public Property TemplateMatch() As TemplateMatch
            Get
                Return Me.m_TemplateMatch
            End Get
            Set(value As TemplateMatch)
                Me.m_TemplateMatch = value
            End Set
        End Property
        Public Sub New(ByVal TemplateMatch As DiagramDesigner.TemplateMatch)
            MyBase.New()
            Me.m_TemplateMatch = TemplateMatch
        End Sub
        ''' <summary>
        ''' Edits the stencil found in dItem.Content rather than the m_TemplateMatch field. The form
        ''' is seeded from it, and on OK its values are copied back and the item is marked dirty.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)

            Dim tmStencil As TemplateMatch = CType(dItem.Content, TemplateMatch)
            Dim pl As New TemplateMatchForm()
            pl.ToEmail = tmStencil.ToEmail
            pl.SendErrorNotification = tmStencil.SendErrorEmail
            pl.ApplyDocumentTypeIndexing = tmStencil.ApplyDocumentTypeIndexing
            pl.SendToQualityControl = tmStencil.SendToQualityControl
            If pl.ShowDialog = DialogResult.OK Then
                tmStencil.EmailActive = pl.EmailActive
                tmStencil.SendErrorEmail = pl.SendErrorNotification
                tmStencil.ToEmail = pl.ToEmail
                tmStencil.ApplyDocumentTypeIndexing = pl.ApplyDocumentTypeIndexing
                tmStencil.SendToQualityControl = pl.SendToQualityControl
                dItem.IsDirty = True
            End If
        End Sub
        ''' <summary>
        ''' Count of compiled child connections; finalize accepts only 1 or 2.
        ''' </summary>
        Private _Children As Integer = 0
        Private _ChildRS As RouteStep = Nothing
        ''' <summary>
        ''' Set when a Success (selector 0) connection is compiled; finalize throws without it.
        ''' </summary>
        Private _Success As Boolean = False
        Private _Exception As Boolean = False
        ''' <summary>
        ''' Each call builds the rule for its branch at once. A selector other than 0 or 1 adds no
        ''' rule but still counts as a child and replaces _ChildRS.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
            ' Success branch: an unconditional move to the child at rule Order 3, so it comes
            ' after the match rule (1) and the Exception rule (2).
            If ChildConnection.YesNoComboSelector = 0 Then 'the YES
                _Success = True
                Dim rr As New Rule
                rr.Conditions.Add(New Conditions.AlwaysTrue())
                Dim a As Actions.MoveToStep = New Actions.MoveToStep
                a.Order = 2
                a.ToStepNumber = _ChildRS.StepNumber
                rr.Actions.Add(a)
                rr.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
                rr.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                rr.Order = 3
                rr.Name = "TemplateMatch Move to Step Rule"
                Rules.Add(rr)
            ElseIf ChildConnection.YesNoComboSelector = 1 Then 'the NO
                _Exception = True
                Dim rr As New Rule
                Dim t As New Conditions.TermCondition
                Dim a As Actions.MoveToStep = New Actions.MoveToStep
                Dim setM As SetVariable = New SetVariable
                t.LeftTerm = New Conditions.DocumentTerm With {.ItemName = "STATUS"}
                t.RightTerm = New Conditions.LiteralTerm With {.LiteralValue = CInt(FBEnumerations.DocumentStatus.Indexing_TemplateMatchError).ToString, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric}
                t.C_Operator = Conditions.TermCondition.TermConditionOperator.EqualsNumeric
                setM.ContextIndex = 7
                setM.VariableName = "FBAUTOMATION_FAILUREMESSAGE"
                setM.Term = New Conditions.VBScriptTerm With {.VBScriptText = """{Route.DisplayName} process has failed to match a template to Document ID: {Document.ID}""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                setM.Order = 1
                a.Order = 3
                a.ToStepNumber = _ChildRS.StepNumber
                rr.Conditions.Add(t)
                'Check if we need to send error email
                If Me.m_TemplateMatch.SendErrorEmail Then
                    Dim toL As New Conditions.LiteralTerm() With {.LiteralValue = m_TemplateMatch.ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                    Dim sub1 As New Conditions.VBScriptTerm() With {.VBScriptText = """JalneVan Automation {Route.DisplayName} Template Match Error has Occurred""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                    Dim body1 As Conditions.VBScriptTerm = New Conditions.VBScriptTerm With {.VBScriptText = CType(setM.Term, Conditions.VBScriptTerm).VBScriptText, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                    Dim email As Actions.SendEmail = New Actions.SendEmail With {.Order = 2, .ToEmail = toL, .Subject = sub1, .Body = body1}
                    email.IncludeItems = New List(Of String)
                    email.IncludeItems.Add("URL Link to Document")
                    rr.Actions.Add(email)
                End If

                ' The move is added last, after the email when one is present.
                rr.Actions.Add(a)
                rr.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
                rr.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                rr.Order = 2
                rr.Name = "TemplateMatch Move to Step Rule"
                Rules.Add(rr)
            End If
        End Sub
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            ' A missing Success connection is reported before the count check. For example, a lone
            ' Exception connection fails here, while three connections including one Success fail
            ' on the count.
            If _Success = False Then
                Throw New System.Exception("TemplateMatch must have one connection set to Success.")
            End If
            If _Children < 1 Or _Children > 2 Then
                Throw New System.Exception("TemplateMatch Stencil can only have one or two out-going connections.")
            End If
            If _ChildRS Is Nothing Then
                Throw New System.Exception("TemplateMatch Stencil could not find RouteStep for child connection.")
            End If

            ' Match rule with Order 1, always true on entering the step. Its flags are copied from
            ' the stencil at compile time, not read from RuleData.
            Dim r As Rule = New Rule
            r.Conditions.Add(New Conditions.AlwaysTrue())
            Dim action As TemplateMatchAction = New TemplateMatchAction With {.Order = 1}
            action.ApplyDocTypeIndexing = TemplateMatch.ApplyDocumentTypeIndexing
            action.SendToQualityControl = TemplateMatch.SendToQualityControl
            If action Is Nothing Then Throw New System.Exception("TemplateMatch Stencil has not been configured.")
            r.Actions.Add(action)
            r.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r.Order = 1
            r.Name = "TemplateMatch Rule"
            Rules.Add(r)
        End Sub
        ''' <summary>
        ''' Sets the step's UserID to the fixed value -999 before its rules are built.
        ''' </summary>
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            RS.UserID = -999
        End Sub
        ''' <summary>
        ''' Falls back to "Template Match" when the stencil's title is empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim rs As New RouteStep
            rs.Name = Me.m_TemplateMatch.TitleText
            If String.IsNullOrEmpty(rs.Name) Then rs.Name = "Template Match"
            Return rs
        End Function
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, ByVal e As System.ComponentModel.CancelEventArgs)
            Dim cnt As Integer = 0
            Dim di As DesignerItem = Nothing
            di = conn.Source.ParentDesignerItem
            If Not di Is Nothing Then
                cnt = 0
                Dim canvas As DesignerCanvas = CType(di.Parent, DesignerCanvas)
                cnt = canvas.Children.OfType(Of Connection)().Where(Function(x) x.Source.ParentDesignerItem Is di).Count
                ' Cancels when two connections already leave this item, so a third is refused.
                If cnt > 1 Then
                    System.Windows.Forms.MessageBox.Show("TemplateMatch Stencil can have one or two out-going connections.")
                    e.Cancel = True
                End If
            End If
            ' Runs whether or not the connection was cancelled; the selector shown here supplies
            ' the 0/1 value that picks the branch at compile time.
            conn.YesNoComboVisible = System.Windows.Visibility.Visible
            conn.YesComboText = "Success"
            conn.NoComboText = "Exception"
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
        End Sub
        ''' <summary>
        ''' Gives a new item its default title and seeds RuleData with a Rule holding a default
        ''' TemplateMatchAction, then marks the item dirty.
        ''' </summary>
        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
            Me.m_TemplateMatch.TitleText = "Template Match"
            Dim r As Rule = New Rule()
            Dim action As TemplateMatchAction = New TemplateMatchAction()
            r.Actions.Add(action)
            Me.m_TemplateMatch.RuleData = FBFunctions.SerializeToString(r)
            dItem.IsDirty = True
        End Sub
        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
        End Sub

    End Class
End Namespace
