' Configures and compiles a diagram stencil that starts a child route. The stencil's settings are
' kept as a serialized Rule in the wrapped stencil's RuleData, and that Rule's first action is a
' ChildRoute action. The properties dialog, export, import and import-resolve handlers each
' deserialize that Rule, work on the action, and most of them write it back. When compiling,
' Compiler_Build_RouteStep_ChildConnection records the outgoing connection before
' Compiler_Finalize_RouteStep reads that record to emit the start rule, an optional debug pause,
' and the move to the child step.
Imports System.Windows.Forms
Imports DiagramDesigner
Imports System.Runtime.Serialization.Formatters.Binary
Imports Core.Models.Framework
Imports DiagramDesigner.Resources
Imports JalneVan.Conditions
Imports JalneVan.Actions
Imports Core.Models
Imports System.ComponentModel

Namespace StencilExtensions

    ''' <summary>
    ''' Canvas and compiler hook for one ChildRoute stencil, enforcing a single outgoing connection
    ''' both while editing and at compile time.
    ''' </summary>
    Class ChildRouteStencilExt
        Inherits JalneVan.ARRStencil_ExtensionClass
        Implements JalneVan.IARRStencil_ExportImport

        ''' <summary>
        ''' Wrapped stencil; its RuleData string is the only persisted copy of this stencil's
        ''' configuration.
        ''' </summary>
        Private m_ChildRouteStencil As DiagramDesigner.ChildRoute

        Public Property ChildRouteStencil() As DiagramDesigner.ChildRoute
            Get
                Return m_ChildRouteStencil
            End Get
            Set(ByVal value As DiagramDesigner.ChildRoute)
                m_ChildRouteStencil = value
            End Set
        End Property

        ''' <summary>
        ''' Filled by Compiler_Build_RouteStep_ChildConnection and checked by
        ''' Compiler_Finalize_RouteStep, which needs exactly one recorded child connection and its
        ''' route step.
        ''' </summary>
        Private _Children As Integer = 0
        Private _ChildRS As RouteStep = Nothing
        Private _ChildConnection As Connection = Nothing


        Public Sub New(ByVal ChildRouteStencil As DiagramDesigner.ChildRoute)
            MyBase.New()
            m_ChildRouteStencil = ChildRouteStencil
        End Sub

        ''' <summary>
        ''' Cancels a new connection when the source item already has one or more outgoing
        ''' connections on its canvas, so the first connection is allowed and a second (count 1) is
        ''' refused. A source with no parent designer item skips the check.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
            Dim dItem As DesignerItem = Nothing
            dItem = conn.Source.ParentDesignerItem
            If Not dItem Is Nothing Then
                Dim conCount = 0
                ' The item's parent must be a DesignerCanvas; any other parent makes this cast
                ' throw.
                Dim canvas = CType(dItem.Parent, DesignerCanvas)
                conCount = (From c In canvas.Children.OfType(Of Connection)() Where (c.Source.ParentDesignerItem Is dItem)).Count()
                If conCount > 0 Then
                    MessageBox.Show("Child Process Stencil can only have one out-going connections.")
                    e.Cancel = True
                Else
                End If
            Else
            End If

        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
            ' Nothing to do
        End Sub

        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
            ' Nothing to do.
        End Sub
        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As CancelEventArgs)
            ' Nothing To Do.
        End Sub
        ''' <summary>
        ''' Loads or creates the ChildRoute action, shows its config screen in a modal form, and on
        ''' OK writes the edited rule, title and wait flag back to the stencil.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
            Dim action As JalneVan.Actions.ChildRoute = Nothing
            Dim rule As New Rule
            If Not String.IsNullOrEmpty(m_ChildRouteStencil.RuleData) Then
                ' Only the action at index 0 counts. A rule whose first action is of another type
                ' leaves action Nothing, and a default action is then appended.
                rule = CType(FBFunctions.DeserializeFromString(m_ChildRouteStencil.RuleData, rule.GetType), Rule)
                If (Not rule Is Nothing) AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ChildRoute Then
                    action = CType(rule.Actions(0), JalneVan.Actions.ChildRoute)
                End If

            End If
            If action Is Nothing Then
                ' A new action starts with RouteWait True, so an unconfigured stencil waits for
                ' the child route by default.
                action = New JalneVan.Actions.ChildRoute
                action.RouteWait = True
                ' Adding the action to the rule is what lets the later SerializeToString(rule)
                ' capture the edits made through the dialog.
                rule.Actions.Add(action)
            End If
            ' Context is passed before ConfigScreen so the screen is built with the current
            ' context.
            action.Context = Context
            Dim C As UserControl = action.ConfigScreen()
            Dim F As Form = FBFunctions.GetEditForm(C, action.ShortDescription)
            F.Icon = FBFunctions.CreateIcon(action.Image16x16)
            Dim cnvs As DesignerCanvas = CType(dItem.Parent, DesignerCanvas)
            ' In debug mode, term controls are enabled for debugging while ordinary input controls
            ' are disabled, leaving only the terms usable.
            If cnvs.DebugMode Then
                Dim tcList As New List(Of Control)
                tcList = FBFunctions.FindControlRecursive(tcList, C, GetType(JalneVan.Conditions.TermUC))
                For Each t As TermUC In tcList
                    t.Enabled = True
                    t.Debugging = True
                    t.BringToFront()
                Next
                Dim allList As New List(Of Control)
                ' This second list is meant to exclude TermUCs; the loop still checks the type and
                ' skips any it finds.
                allList = FBFunctions.FindAllControlsExceptTermUCs(allList, C)
                For Each t As Control In allList
                    If TypeOf t Is TermUC Then
                        '
                        ' Skip, do nothing
                        '
                    Else

                        ' Only the listed control types are disabled; a control of any other type
                        ' keeps its current Enabled state.
                        If TypeOf t Is TextBox Then
                            t.Enabled = False
                        ElseIf TypeOf t Is System.Windows.Forms.Label Then
                            t.Enabled = False
                        ElseIf TypeOf t Is ComboBox Then
                            t.Enabled = False
                        ElseIf TypeOf t Is CheckBox Then
                            t.Enabled = False
                        ElseIf TypeOf t Is Button Then
                            t.Enabled = False
                        ElseIf TypeOf t Is ListView Then
                            t.Enabled = False
                        ElseIf TypeOf t Is DataGridView Then
                            t.Enabled = False
                        ElseIf TypeOf t Is JalneVan.UI.Forms.FBEditCollection Then
                            t.Enabled = False
                        ElseIf TypeOf t Is JalneVan.UI.Forms.FBCollectionCombo Then
                            t.Enabled = False
                        ElseIf TypeOf t Is JalneVan.UI.Forms.FBEnumerationCombo Then
                            t.Enabled = False
                        ElseIf TypeOf t Is JalneVan.UI.Forms.FBDateTimePicker Then
                            t.Enabled = False
                        End If
                    End If
                Next
            End If

            Dim result As DialogResult = F.ShowDialog
            If result = DialogResult.OK Then
                ' ConfigSave updates the action object held inside rule.Actions, so the rule
                ' serialized next carries the new settings.
                action.ConfigSave(C)
                ' Serialize Action into stencil
                Me.m_ChildRouteStencil.RuleData = FBFunctions.SerializeToString(rule)
                ' Update the Title
                Me.m_ChildRouteStencil.TitleText = action.TitleText

                ' Update the "wait"
                m_ChildRouteStencil.RouteWait = action.RouteWait


                ' When business access is available, the route's DisplayName replaces the title
                ' that was just copied from the action. Without a context, the action's TitleText
                ' stays.
                If Me.Context IsNot Nothing AndAlso Me.Context.Business IsNot Nothing Then
                    Dim rt As Route
                    rt = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, action.RouteID), Route)
                    Me.m_ChildRouteStencil.TitleText = rt.DisplayName
                End If
                ' A dirty action marks the diagram item dirty; a clean one leaves the item's flag
                ' unchanged.
                If action.IsDirty Then
                    dItem.IsDirty = True
                End If


            End If
        End Sub

        ''' <summary>
        ''' Rebuilds a route step from the stencil alone, using the stencil's ChildRouteID as the
        ''' step ID and its title and description as name and description.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As JalneVan.RouteStep
            Dim RS As New RouteStep
            RS.RouteStepID = m_ChildRouteStencil.ChildRouteID
            RS.Name = m_ChildRouteStencil.TitleText
            RS.Description = m_ChildRouteStencil.DescriptionText

            Return RS
        End Function

        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As JalneVan.RouteStep, ByVal Rules As List(Of JalneVan.Rule))
            RS.UserID = -999
        End Sub

        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As JalneVan.RouteStep, ByVal Rules As System.Collections.Generic.List(Of JalneVan.Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As JalneVan.RouteStep)
            ' Called once per outgoing connection. The count grows each time while the step and
            ' connection keep only the last one, so Finalize relies on the count to reject extras.
            _Children += 1
            _ChildRS = ChildRS
            _ChildConnection = ChildConnection
        End Sub
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As JalneVan.RouteStep, ByVal Rules As System.Collections.Generic.List(Of JalneVan.Rule))
            ' Zero connections (count 0) or two (count 2) both stop compilation here.
            If Not _Children = 1 Then
                Throw New Exception("Start Child Process Stencil can have only one out-going connection.")
            End If

            If _ChildRS Is Nothing Then
                Throw New Exception("Create Child Process Stencil could not find RouteStep for child connection.")
            End If


            ' The emitted start rule pairs an AlwaysTrue condition with the configured ChildRoute
            ' action and runs on both enter and leave.
            Dim R As New Rule
            Dim AT As New AlwaysTrue
            AT.Order = 1
            R.Conditions.Add(AT)
            Dim action As JalneVan.Actions.ChildRoute = Nothing
            Dim rule As New Rule
            ' Reads the stored configuration afresh rather than reusing the one from the
            ' properties dialog.
            If Not String.IsNullOrEmpty(m_ChildRouteStencil.RuleData) Then
                rule = CType(FBFunctions.DeserializeFromString(m_ChildRouteStencil.RuleData, rule.GetType), Rule)
                If (Not rule Is Nothing) AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ChildRoute Then
                    action = CType(rule.Actions(0), JalneVan.Actions.ChildRoute)
                End If

            End If
            If action Is Nothing Then
                Throw New Exception("Start Child Process Stencil has not been configured.")
            End If

            ' A RouteID of zero or less counts as unset. A positive ID must match a route in the
            ' current project's Routes collection once it is filtered by that ID.
            If action.RouteID > 0 Then
                ' to get a route we have to go through the project object.
                Dim proj As Project
                ' Unlike the properties dialog, this path does not check Context or Business for
                ' Nothing before using them.
                proj = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Me.Context.Project.ProjectID), Project)
                proj.Routes.Filter.RouteID = action.RouteID
                proj.Routes.Fill()
                If proj.Routes.Count = 0 Then
                    Throw New Exception("Child Process not found.")
                End If

            Else
                Throw New Exception("Child Process not found")
            End If

            action.Order = 1
            R.Actions.Add(action)
            R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave
            R.Order = 1
            R.Name = "Start Child Process Rule"
            Rules.Add(R)


            ' A pause point is added only when the step is tagged with its designer item, the
            ' canvas is in debug mode and that item's pause button is pressed.
            If TypeOf RS.Tag Is DesignerItem Then

                Dim dItem As DesignerItem = CType(RS.Tag, DesignerItem)

                Dim cnvs As DesignerCanvas = CType(dItem.Parent, DesignerCanvas)
                If cnvs.DebugMode And dItem.PauseButtonPressed Then

                    ' The debug rule pauses on entering the step, and the task built from the
                    ' single child connection gives the paused step its outgoing choice.
                    Dim rule2 As New Rule
                    rule2.Order = 2
                    rule2.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    Dim CT As New AlwaysTrue
                    rule2.Conditions.Add(CT)
                    Dim deb2 As New DebugAction
                    deb2.DebugEvent = DebugAction.DebugEventEnum.Pause
                    rule2.Actions.Add(deb2)
                    Rules.Add(rule2)
                    Dim rst As New RouteStepTask
                    rst.Name = Me._ChildConnection.LabelText
                    rst.Caption = Me._ChildConnection.LabelText
                    rst.IconNumber = Me._ChildConnection.TaskIconNumber
                    rst.TaskOrder = Me._ChildConnection.Order
                    rst.Tag = Me._ChildConnection
                    RS.RouteStepTasks.Add(rst)



                End If
            End If


            ' Add a move to
            Dim MT As New JalneVan.Actions.MoveToStep
            ' The move targets the child connection's step number, taken from the route step
            ' recorded during Build.
            MT.ToStepNumber = _ChildRS.StepNumber
            Dim H As New HaltWF
            ' RouteWait decides when the step moves on. False: a rule on entering moves straight
            ' to the child step. True: the move runs only when leaving the step, followed by
            ' HaltWF at order 2.
            If Not action.RouteWait Then
                Dim mtRule As New Rule
                mtRule.Name = "moveto"
                mtRule.Order = 2
                mtRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                MT.Order = 1
                H.Order = 2
                mtRule.Actions.Add(MT)
                Rules.Add(mtRule)
            Else
                Dim mtRule As New Rule
                mtRule.Name = "moveto"
                mtRule.Order = 2
                mtRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
                MT.Order = 1
                mtRule.Actions.Add(MT)
                H.Order = 2
                mtRule.Actions.Add(H)
                Rules.Add(mtRule)
            End If

        End Sub

#Region "IARRStencil_ExportImport"

        ' Export Request
        Public Sub DesignerItemExportRequest(ByVal dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            ' Export lets the action prepare its data and then re-serializes the rule so those
            ' changes are stored. Without a ChildRoute action, RuleData is left untouched.
            Dim action As JalneVan.Actions.ChildRoute = Nothing
            Dim rule As New Rule
            If Not String.IsNullOrEmpty(m_ChildRouteStencil.RuleData) Then
                rule = CType(FBFunctions.DeserializeFromString(m_ChildRouteStencil.RuleData, rule.GetType), Rule)
                If (Not rule Is Nothing) AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ChildRoute Then
                    action = CType(rule.Actions(0), JalneVan.Actions.ChildRoute)
                End If

            End If

            If Not action Is Nothing Then
                action.Context = Context
                action.ExportRequest()
                ' Serialize Action into stencil
                Me.m_ChildRouteStencil.RuleData = FBFunctions.SerializeToString(rule)

            End If

        End Sub

        ' Import Request
        Public Sub DesignerItemImportRequest(ByVal dItem As DesignerItem, ByVal lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            ' Import passes the item's ID so reported problems are tied to this stencil; nothing
            ' is written back to RuleData here.
            Dim action As JalneVan.Actions.ChildRoute = Nothing
            Dim rule As New Rule
            If Not String.IsNullOrEmpty(m_ChildRouteStencil.RuleData) Then
                rule = CType(FBFunctions.DeserializeFromString(m_ChildRouteStencil.RuleData, rule.GetType), Rule)
                If (Not rule Is Nothing) AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ChildRoute Then
                    action = CType(rule.Actions(0), JalneVan.Actions.ChildRoute)
                End If

            End If

            If Not action Is Nothing Then
                action.Context = Context
                action.ImportRequest(lineItems, dItem.ID)

            End If

        End Sub

        'Import Resolve Request
        Public Sub DesignerItemImportResolveRequest(ByVal dItem As DesignerItem, ByVal ili As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            ' Resolving an import item may change the action, so the rule is re-serialized and the
            ' title is replaced with the action's RouteName.
            Dim action As JalneVan.Actions.ChildRoute = Nothing
            Dim rule As New Rule
            If Not String.IsNullOrEmpty(m_ChildRouteStencil.RuleData) Then
                rule = CType(FBFunctions.DeserializeFromString(m_ChildRouteStencil.RuleData, rule.GetType), Rule)
                If (Not rule Is Nothing) AndAlso rule.Actions.Count > 0 AndAlso TypeOf (rule.Actions(0)) Is JalneVan.Actions.ChildRoute Then
                    action = CType(rule.Actions(0), JalneVan.Actions.ChildRoute)
                End If

            End If

            If Not action Is Nothing Then
                action.Context = Context
                action.ImportResolveRequest(ili)

                ' Serialize Action into stencil
                Me.ChildRouteStencil.RuleData = FBFunctions.SerializeToString(rule)
                ' provide new name
                Me.ChildRouteStencil.TitleText = action.RouteName

            End If

        End Sub

#End Region


    End Class
End Namespace
