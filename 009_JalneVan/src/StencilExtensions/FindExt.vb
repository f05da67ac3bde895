' Supports the "Find" automation stencil in the route designer. It edits the stencil's settings
' through FindForm and stores them as a serialized Rule holding a FindAction in the stencil's
' RuleData. It also turns the stencil into routing rules when a route is compiled. Each outgoing
' connection adds a move-to-step rule and updates the instance counters, and
' Compiler_Finalize_RouteStep then checks those counters and adds the Find rule itself. For that
' reason, every child connection of the step must be processed before finalizing.
' ConnectionAddBeforeRequest limits a Find item to two outgoing connections and labels them
' Success and Exception.
Imports JalneVan.StencilExtensions
Imports CyreRa
Imports DiagramDesigner
Imports JalneVan.BusinessLogic.DAL
Imports JalneVan.Core.Models.Process

Namespace StencilExtensions

<CLSCompliant(False)> Friend Class FindExt
    Inherits ARRStencil_ExtensionClass

    ''' <summary>
    ''' The stencil this extension serves; compilation reads its RuleData, email settings, Priority,
    ''' TitleText and Parent.
    ''' </summary>
    Private m_Find As Find
    Public Property Find As Find
        Get
            Return m_Find
        End Get
        Set(ByVal value As Find)
            m_Find = value
        End Set
    End Property

    Public Sub New(ByVal Find As Find)
        m_Find = Find
    End Sub

    ''' <summary>
    ''' Edits the item's own content rather than m_Find, and on OK replaces RuleData with a new Rule
    ''' that contains only the new FindAction.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim a As Find = dItem.Content
        'Launch FindForm
        Dim p As New FindForm
        ' If RuleData does not deserialize into a Rule, the action-based form fields keep their
        ' defaults, while the email fields below are still loaded from the stencil.
        Dim rule As Rule = FBFunctions.DeserializeFromString(a.RuleData, GetType(Rule))
        p.RouteType = Context.Route.RouteType


        'Add a "All Projects" to cmbProjFilter list
        Dim prj As New Project
        ' A pseudo project with ID 0 sits at index 0 as "All Projects"; the fallback selection
        ' further down relies on it being first.
        prj.ProjectID = 0
        prj.Name = My.Resources.Projects_DDLAllProjects
        p.cmbProjectFilter.Items.Add(prj)

        ' Fills the business collections only on first use, so the lists below are never
        ' enumerated empty merely because they were not loaded.
        If Context.Business.Projects.Filled = False Then Context.Business.Projects.Fill()
        For Each Item As Project In Context.Business.Projects
            p.cmbProjectFilter.Items.Add(Item)
            p.clbProjects_RM.Items.Add(Item)
            p.clbProjects_SiteOCR.Items.Add(Item)
            p.clbProjects_RBCleaner.Items.Add(item)
            p.cmbProject_FW.Items.Add(item)
        Next

        If Context.Business.Users.Filled = False Then Context.Business.Users.Fill()
        For Each Item As User In Context.Business.Users
            p.clbUsers_RBCleaner.Items.Add(Item)
        Next

        If Not rule Is Nothing Then
            ' The code below expects the stored rule to contain a FindAction, which
            ' DesignerItemAddRequest provides when the stencil is created.
            Dim action As JalneVan.Actions.FindAction = rule.Actions.OfType(Of JalneVan.Actions.FindAction).FirstOrDefault

            'Set Project filter setting
            Dim idx As Integer = 0
            Dim Found As Boolean = False
            ' Steps the combo through each index until an item's ProjectID equals the first stored
            ' filter ID, so only that first ID drives the combo. For example, with filter IDs {5,
            ' 7} and items [All(0), A(3), B(5)], it stops at index 2. With an empty filter list it
            ' never matches and falls back to index 0.
            Do While idx < p.cmbProjectFilter.Items.Count
                p.cmbProjectFilter.SelectedIndex = idx
                If action.ProjectFilterID.Count > 0 Then
                    If CType(p.cmbProjectFilter.SelectedItem, Project).ProjectID = action.ProjectFilterID().Item(0) Then
                        Found = True
                        Exit Do
                    End If
                End If
                idx = idx + 1
            Loop
            If Found = False Then
                p.cmbProjectFilter.SelectedIndex = 0

            End If

            'Set Integer Values Setting
            p.ProjectFilterID = action.ProjectFilterID
            p.NumberOfDocuments = action.FindDocCount
            p.ProjectSelectionType = action.ProjectSelectionType
            p.UserFilterID = action.UserFilterID
            p.UserSelectionType = action.UserSelectionType
            p.DeleteDays = action.DeleteDays
            p.DeleteHours = action.DeleteHours
            p.TypeSelection = action.TypeSelection
            p.FileFilter = action.FileFilter
            p.RouteAction = action.RouteAction
            p.Route = action.Route
            p.Separator = action.Separator
            p.Divider = action.Divider
            p.Eform = action.Eform
            p.DoNotRouteAgain = action.DoNotRouteAgain
        End If
        p.ToEmail = a.ToEmail
        p.SendErrorNotification = a.SendErrorEmail
        p.SendFoundCountReport = a.SendFoundCount
        p.SendProcessedNotification = a.SendProcessedNotification
        p.FBBusiness = Context.Business

        ' Nothing is written back when the dialog is cancelled, so the stencil keeps its previous
        ' settings.
        If p.ShowDialog = DialogResult.OK Then
            a.SendProcessedNotification = p.SendProcessedNotification
            a.SendErrorEmail = p.SendErrorNotification
            a.SendFoundCount = p.SendFoundCountReport
            a.EmailActive = p.EmailActive
            a.ToEmail = p.ToEmail
            ' Priority, ServerGroupID, ToEmail and Order are not stored here;
            ' Compiler_Finalize_RouteStep fills them in from the stencil and canvas at compile
            ' time.
            Dim action As New JalneVan.Actions.FindAction
            'Pick up project filter action. 
            Dim rule2 As New Rule

            'Set Integer Values Setting
            action.ProjectFilterID = p.ProjectFilterID
            action.FindDocCount = p.NumberOfDocuments
            action.ProjectSelectionType = p.ProjectSelectionType
            action.UserSelectionType = p.UserSelectionType
            action.UserFilterID = p.UserFilterID
            action.DeleteDays = p.DeleteDays
            action.DeleteHours = p.DeleteHours
            action.TypeSelection = p.TypeSelection
            action.FileFilter = p.FileFilter
            action.RouteAction = p.RouteAction
            action.Route = p.Route
            action.Separator = p.Separator
            action.Divider = p.Divider
            action.Eform = p.Eform
            action.DoNotRouteAgain = p.DoNotRouteAgain

            action.SendProcessedNotification = p.SendProcessedNotification
            action.SendErrorNotification = p.SendErrorNotification
            rule2.Actions.Add(action)
            a.RuleData = FBFunctions.SerializeToString(rule2)
            ' The dirty flag is raised only after RuleData has been replaced, so the save sees the
            ' new serialized rule.
            dItem.IsDirty = True 'mark as updated            
        End If
    End Sub


    ''' <summary>
    ''' Per-instance compile state: the connection count, the last child step seen, and whether a
    ''' Success or an Exception connection was found.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    Private _Success As Boolean = False
    Private _Exception As Boolean = False

    'Each Connection can go to a colorAction or Action. 
    'Because the Connection is an arrow we change its color and the next Action is the MOVETOSTEP Action
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
        ' Every outgoing connection increments the count and overwrites _ChildRS, so after two
        ' connections it holds the second child's step.
        _Children += 1
        _ChildRS = ChildRS
        ' Selector 0 and 1 correspond to the "Success" and "Exception" labels set in
        ' ConnectionAddBeforeRequest.
        If ChildConnection.YesNoComboSelector = 0 Then 'Connect to Success
            _Success = True 'Set a flag to indicate that we found the Success Connection
            Dim rule As New Rule
            rule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue)
            Dim NextStep As New JalneVan.Actions.MoveToStep
            ' This rule runs on Automation with order 3, and its move action has order 2. The
            ' Exception rule is order 2 on step entry, and the Find rule is order 1.
            NextStep.Order = 2
            NextStep.ToStepNumber = _ChildRS.StepNumber
            rule.Actions.Add(NextStep)
            rule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation
            rule.Order = 3
            rule.Name = "Find Move to Step Rule"
            Rules.Add(rule)
        ElseIf ChildConnection.YesNoComboSelector = 1 Then 'Connection to Exception
            _Exception = True 'Set a flag to indicate that we found the Exception Connection
            Dim rule As New Rule

            ' Matches only when the document's STATUS item numerically equals the
            ' Indexing_QueuedError status value.
            Dim condition1 As New JalneVan.Conditions.TermCondition
            Dim NextStep As New JalneVan.Actions.MoveToStep
            Dim setDictAction As New JalneVan.Actions.SetVariable
            condition1.LeftTerm = New JalneVan.Conditions.DocumentTerm With {.ItemName = "STATUS"}
            condition1.RightTerm = New JalneVan.Conditions.LiteralTerm With {.LiteralValue = CInt(FBEnumerations.DocumentStatus.Indexing_QueuedError).ToString, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric}
            condition1.C_Operator = JalneVan.Conditions.TermCondition.TermConditionOperator.EqualsNumeric

            ' The failure message is rebuilt from the route's display name plus the current
            ' dictionary value. Its order of 1 puts it ahead of the optional email (2) and the
            ' move (3).
            setDictAction.ContextIndex = 7
            setDictAction.VariableName = "FBAUTOMATION_FAILUREMESSAGE"
            setDictAction.Term = New JalneVan.Conditions.VBScriptTerm With {.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String, .VBScriptText = """{Route.DisplayName} Error: {Dictionary.FBAUTOMATION_FAILUREMESSAGE}"""}
            setDictAction.Order = 1
            NextStep.Order = 3
            NextStep.ToStepNumber = _ChildRS.StepNumber

            rule.Conditions.Add(condition1)
            ' The error email is added only when the stencil asks for it; without it, the rule
            ' just sets the message and moves the document.
            If m_Find.SendErrorEmail Then
                Dim sendEmailTo As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = m_Find.ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                Dim sendEmailSub As New JalneVan.Conditions.VBScriptTerm With {.VBScriptText = """JalneVan Automation: {Route.DisplayName} Find Error has Occurred""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                ' The cast below holds because Term was assigned a VBScriptTerm just above, so the
                ' email body uses the same script text in a separate term object.
                Dim body = setDictAction.Term
                Dim sendEmailBody As New JalneVan.Conditions.VBScriptTerm With {.VBScriptText = CType(body, JalneVan.Conditions.VBScriptTerm).VBScriptText, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                Dim action = New JalneVan.Actions.SendEmail With {.Order = 2, .ToEmail = sendEmailTo, .Subject = sendEmailSub, .Body = sendEmailBody}
                action.IncludeItems = New System.Collections.Generic.List(Of String)
                action.IncludeItems.Add("URL Link to Document")
                rule.Actions.Add(action)
            End If

            rule.Actions.Add(NextStep)
            rule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            ' Unlike the Success rule, this one runs on entering the step, and only when the error
            ' status condition is true.
            rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            rule.Order = 2
            rule.Name = "Find Move to Step Rule"
            Rules.Add(rule)
        End If
    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))

        ' Checks run in this order, so two Exception connections fail on the Success check before
        ' the count check. Three connections with one Success fail on the count.
        If _Success = False Then
            Throw New Exception("Find must have one connection set to Success.")
        End If
        If (_Children < 1 Or _Children > 2) Then
            'One or Two 
            Throw New Exception("Find Stencil must have one or two out-going connections.")
        End If
        If _ChildRS Is Nothing Then
            Throw New Exception("Find Stencil could not find RouteStep for child connection.")
        End If
        ' Group 1 is kept whenever the lookup fails. Any exception is swallowed, including First()
        ' finding no StartStencil on the canvas or the item's parent not being a DesignerCanvas.
        Dim serverGroupID As Integer = 1
        Try
            Dim dItem As DesignerItem = DirectCast(m_Find.Parent, DesignerItem)
            Dim designerCanvas As DesignerCanvas = DirectCast(dItem.Parent, DesignerCanvas)
            Dim startDesignerItem As DesignerItem = Nothing
            Dim startStencil As StartStencil = Nothing
            Dim designerItems As IEnumerable(Of DesignerItem) = designerCanvas.Children.OfType(Of DesignerItem)()
            Dim designerItem = (From x In designerItems Where (TypeOf x.Content Is DiagramDesigner.StartStencil)).First()
            startDesignerItem = designerItem
            If (startDesignerItem IsNot Nothing) Then

                'Get Server GroupId 
                startStencil = DirectCast(startDesignerItem.Content, StartStencil)
                serverGroupID = startStencil.ServerGroupID

            End If
        Catch ex As Exception

        End Try


        Dim rule As New Rule
        rule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue)

        Dim FindAction As JalneVan.Actions.FindAction = Nothing
        ' The stored action supplies the find settings, while priority, server group, found-count
        ' email and recipient are copied from the stencil at compile time.
        Dim rule2 As Rule = FBFunctions.DeserializeFromString(m_Find.RuleData, GetType(Rule))
        If Not rule2 Is Nothing Then
            FindAction = rule2.Actions.OfType(Of JalneVan.Actions.FindAction).FirstOrDefault()
            FindAction.Priority = m_Find.Priority
            FindAction.ServerGroupID = serverGroupID
            FindAction.SendFindCountEmail = m_Find.SendFoundCount
            FindAction.ToEmail = m_Find.ToEmail
            FindAction.Order = CShort(1)
        End If

        ' A stencil whose RuleData does not deserialize cannot compile; DesignerItemAddRequest
        ' normally seeds a default action to avoid this.
        If (FindAction Is Nothing) Then
            Throw New Exception("Find Stencil has not been configured.")
        End If
        rule.Actions.Add(FindAction)
        rule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
        rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        rule.Order = CShort(1)
        rule.Name = "Find Rule"
        Rules.Add(rule)
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
        'When designing a stencil, Initialize must set the User to the Value -999, since 0 means ANY User
        RS.UserID = -999 'This will force the UI to not show the person as an assignedUser, since Find steps only run on Automation
    End Sub

    ''' <summary>
    ''' Rebuilds a RouteStep named after the stencil's title, falling back to "Find" when the title
    ''' is empty.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim RS As New RouteStep
        RS.Name = m_Find.TitleText
        If String.IsNullOrEmpty(RS.Name) Then
            RS.Name = "Find"
        End If
        Return RS
    End Function

    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)
        Dim sourceFind As DesignerItem = conn.Source.ParentDesignerItem
        If Not sourceFind Is Nothing Then
            'Maximum two OutGoing Connections
            Dim count As Integer = 0
            Dim designerCanvas As DesignerCanvas = DirectCast(sourceFind.Parent, DesignerCanvas)
            ' Counts every connection on the canvas whose source belongs to this Find item; with a
            ' count above one, the add is cancelled.
            count = (From x In designerCanvas.Children.OfType(Of Connection)() Where x.Source.ParentDesignerItem Is sourceFind).Count

            If count > 1 Then
                System.Windows.Forms.MessageBox.Show("Find Stencil can have one or two out-going connection.")
                e.Cancel = True
            End If
        End If
        ' The Success/Exception selector and its labels are set even when the add has just been
        ' cancelled.
        conn.YesNoComboVisible = System.Windows.Visibility.Visible
        conn.YesComboText = "Success"
        conn.NoComboText = "Exception"
    End Sub

    'NOT USED for Automation Stencils
    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)
    End Sub

    ''' <summary>
    ''' Seeds a default title and a rule with an empty FindAction, so the properties dialog and
    ''' Compiler_Finalize_RouteStep find an action from the start.
    ''' </summary>
    Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)

        'When a stencil gets added
        CType(m_Find, DiagramDesigner.ProcessStep).TitleText = "Find"
        Dim rule As New Rule
        Dim action As New JalneVan.Actions.FindAction
        rule.Actions.Add(action)
        CType(m_Find, DiagramDesigner.ProcessStep).RuleData = FBFunctions.SerializeToString(rule)
        dItem.IsDirty = True 'mark as updated
    End Sub

    ''' <summary>
    ''' Left empty, so deleting a Find item is never cancelled here.
    ''' </summary>
    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub

End Class

End Namespace
