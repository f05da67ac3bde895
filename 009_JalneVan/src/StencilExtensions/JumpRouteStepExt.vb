' Provides the diagram-designer behaviour and route-step compilation for a jump step, whose
' settings live as a serialized Rule string in the stencil's RuleData. The first action of that
' Rule, a JumpRouteStepAction, is the real configuration, and every method that needs it
' deserializes RuleData, takes that action, and in some paths writes the Rule back. The properties
' dialog edits and saves the action, while the compiler methods turn it into a routing rule for
' the compiled RouteStep. During compilation the child-connection callback records state in
' instance fields that the finalize step checks, so the callbacks for child connections must run
' before Compiler_Finalize_RouteStep.
Option Explicit On
Imports ProjectLink
Imports JalneVan.Actions
Imports JalneVan.Conditions

Namespace StencilExtensions
    Class JumpRouteStepExt
        Inherits ARRStencil_ExtensionClass

        Implements IARRStencil_ExportImport

        ''' <summary>
        ''' Backing field for the stencil being extended; all methods read and write RuleData,
        ''' TitleText and the step IDs through it.
        ''' </summary>
        Private m_JumpRouteStep As DiagramDesigner.JumpRouteStep
        Public Property JumpRouteStep() As DiagramDesigner.JumpRouteStep
            Get
                Return m_JumpRouteStep
            End Get
            Set(ByVal value As DiagramDesigner.JumpRouteStep)
                m_JumpRouteStep = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps a reference to the given stencil, so later edits change that stencil's own
        ''' properties.
        ''' </summary>
        Sub New(JumpRouteStep As DiagramDesigner.JumpRouteStep)
            m_JumpRouteStep = JumpRouteStep
        End Sub

        ''' <summary>
        ''' Cancels any new connection whose source end belongs to a designer item, after showing a
        ''' message, so the user cannot draw the connection onto the canvas.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
            Dim conn_sourceItem As DiagramDesigner.DesignerItem = Nothing
            conn_sourceItem = conn.Source.ParentDesignerItem
            If conn_sourceItem IsNot Nothing Then
                MessageBox.Show("Jump Route Step Stencil can not have out-going connections.")
                e.Cancel = True
                Return
            End If
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
        End Sub

        ''' <summary>
        ''' Gives a newly added stencil the default title "Jump Step" until the properties dialog
        ''' sets the action's title.
        ''' </summary>
        Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
            m_JumpRouteStep.TitleText = "Jump Step"
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)
        End Sub

        ''' <summary>
        ''' Opens the configuration dialog for the jump action and, on OK, stores the edited action
        ''' back into RuleData and copies its title and IDs onto the stencil.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
            Dim JumpRouteStepAction As JumpRouteStepAction = Nothing
            Dim JumpRouteStepRule As New Rule
            ' Empty RuleData keeps the fresh Rule; a stored Rule is used only if its first action
            ' is a JumpRouteStepAction, otherwise a new action is created below.
            If Not String.IsNullOrEmpty(m_JumpRouteStep.RuleData) Then
                JumpRouteStepRule = DirectCast(FBFunctions.DeserializeFromString(m_JumpRouteStep.RuleData, JumpRouteStepRule.GetType), Rule)
                If JumpRouteStepRule IsNot Nothing AndAlso JumpRouteStepRule.Actions.Count > 0 AndAlso TypeOf JumpRouteStepRule.Actions(0) Is JumpRouteStepAction Then
                    JumpRouteStepAction = DirectCast(JumpRouteStepRule.Actions(0), JumpRouteStepAction)
                End If
            End If
            ' The new action is appended to whichever Rule is in hand, so saving later serializes
            ' it as that Rule's action list entry.
            If JumpRouteStepAction Is Nothing Then
                JumpRouteStepAction = New JumpRouteStepAction
                JumpRouteStepRule.Actions.Add(JumpRouteStepAction)
            End If
            ' Context is assigned before ConfigScreen so the screen is built with the current
            ' context.
            JumpRouteStepAction.Context = Context
            Dim uc As UserControl = JumpRouteStepAction.ConfigScreen()
            Dim NewForm As Form = FBFunctions.GetEditForm(uc, JumpRouteStepAction.ShortDescription)
            NewForm.Icon = FBFunctions.CreateIcon(JumpRouteStepAction.Image16x16)
            Dim dCanvas As DiagramDesigner.DesignerCanvas = CType(dItem.Parent, DiagramDesigner.DesignerCanvas)
            ' The parallel text box is shown only when the same canvas holds at least one
            ' SplitStencil item.
            If TypeOf uc Is JumpRouteStepUC Then
                Dim ucJumpRouteStepUC As JumpRouteStepUC = CType(uc, JumpRouteStepUC)
                Dim dis = dCanvas.Children.OfType(Of DiagramDesigner.DesignerItem)()
                Dim i = dis.Where(Function(x) TypeOf x.Content Is DiagramDesigner.SplitStencil).FirstOrDefault
                ucJumpRouteStepUC.txtParallel.Visible = (i IsNot Nothing)
            End If
            ' In debug mode the condition term controls stay usable and are switched to debugging,
            ' while the other editors below are disabled.
            If dCanvas.DebugMode Then
                Dim tList As New List(Of Control)
                tList = FBFunctions.FindControlRecursive(tList, uc, GetType(JalneVan.Conditions.TermUC))
                For Each c In tList
                    Dim TermUC As JalneVan.Conditions.TermUC = DirectCast(c, JalneVan.Conditions.TermUC)
                    TermUC.Enabled = True
                    TermUC.Debugging = True
                    TermUC.BringToFront()
                Next
                ' Disables each listed control type that FindAllControlsExceptTermUCs returns; any
                ' control of a type not listed keeps its enabled state.
                Dim tList2 As New List(Of Control)
                tList2 = FBFunctions.FindAllControlsExceptTermUCs(tList2, uc)
                For Each c In tList2
                    If TypeOf c Is JalneVan.Conditions.TermUC Then
                        'all Terms are handled above right now. This prevents it from being handled twice.
                    ElseIf TypeOf c Is TextBox Then
                        c.Enabled = False
                    ElseIf TypeOf c Is Label Then
                        c.Enabled = False
                    ElseIf TypeOf c Is ComboBox Then
                        c.Enabled = False
                    ElseIf TypeOf c Is CheckBox Then
                        c.Enabled = False
                    ElseIf TypeOf c Is Button Then
                        c.Enabled = False
                    ElseIf TypeOf c Is ListView Then
                        c.Enabled = False
                    ElseIf TypeOf c Is DataGridView Then
                        c.Enabled = False
                    ElseIf TypeOf c Is UI.Forms.FBEditCollection Then
                        c.Enabled = False
                    ElseIf TypeOf c Is UI.Forms.FBCollectionCombo Then
                        c.Enabled = False
                    ElseIf TypeOf c Is UI.Forms.FBEnumerationCombo Then
                        c.Enabled = False
                    ElseIf TypeOf c Is UI.Forms.FBDateTimePicker Then
                        c.Enabled = False
                    End If
                Next
            End If
            ' Nothing is saved unless the dialog returns OK; on Cancel, RuleData and the title
            ' stay as they were.
            Dim OK As DialogResult = NewForm.ShowDialog()
            If OK = DialogResult.OK Then
                JumpRouteStepAction.ConfigSave(uc)
                ' ConfigSave writes the UI values into the action before the whole Rule is
                ' re-serialized, so this order matters.
                m_JumpRouteStep.RuleData = FBFunctions.SerializeToString(JumpRouteStepRule)
                m_JumpRouteStep.TitleText = JumpRouteStepAction.TitleText
                ' IDCode and RouteStepID are copied onto the stencil only when a Context with a
                ' Business is present; the title is copied either way.
                If Context IsNot Nothing AndAlso Context.Business IsNot Nothing Then
                    m_JumpRouteStep.IDCode = JumpRouteStepAction.IDCode
                    m_JumpRouteStep.RouteStepID = JumpRouteStepAction.RouteStepID
                    m_JumpRouteStep.TitleText = JumpRouteStepAction.TitleText
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds a RouteStep from the stencil's stored ID, title and description only; no rule
        ''' data is restored here.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim rs As New RouteStep
            rs.RouteStepID = m_JumpRouteStep.RouteStepID
            rs.Name = m_JumpRouteStep.TitleText
            rs.Description = m_JumpRouteStep.DescriptionText
            Return rs
        End Function

        ''' <summary>
        ''' Sets a fixed UserID of -999 on the step; the stencil's settings do not affect it.
        ''' </summary>
        Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' Per-instance compile state filled by the child-connection callback and checked in the
        ''' finalize step; nothing in this class resets it.
        ''' </summary>
        Dim _Children As Integer = 0
        Dim _ChildRS As RouteStep = Nothing
        Dim _ChildConnection As DiagramDesigner.Connection = Nothing

        ''' <summary>
        ''' Called once for each out-going connection; it counts them and remembers the last child
        ''' step and connection seen.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
            _ChildConnection = ChildConnection
        End Sub

        Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
            ' Any recorded child connection fails compilation, so a valid jump step has no
            ' out-going connections.
            If _Children > 0 Then Throw New Exception("Jump Route Step Stencil can not have out-going connections.")
            If _ChildRS IsNot Nothing Then Throw New Exception("Jump Route Step Stencil can not be connected to another step.")
            ' The compiled rule always fires: an AlwaysTrue condition with the jump action, run on
            ' enter and on leave, added to the step's rule list.
            Dim Rule As New Rule
            Dim AlwaysTrue As New JalneVan.Conditions.AlwaysTrue
            AlwaysTrue.Order = 1
            Rule.Conditions.Add(AlwaysTrue)
            Dim jumpRS As JumpRouteStepAction = Nothing
            Dim JumpRouteStepRule As New Rule
            ' Same RuleData lookup as in the properties dialog: a stored Rule is used only when
            ' its first action is a JumpRouteStepAction.
            If Not String.IsNullOrEmpty(m_JumpRouteStep.RuleData) Then
                JumpRouteStepRule = DirectCast(FBFunctions.DeserializeFromString(m_JumpRouteStep.RuleData, JumpRouteStepRule.GetType), Rule)
                If JumpRouteStepRule IsNot Nothing AndAlso JumpRouteStepRule.Actions.Count > 0 AndAlso TypeOf JumpRouteStepRule.Actions(0) Is JumpRouteStepAction Then
                    jumpRS = DirectCast(JumpRouteStepRule.Actions(0), JumpRouteStepAction)
                End If
            End If
            ' With no stored action, a new one is filled from the step's own IDCode, ID and name,
            ' so the lookup below would then match this same step.
            If jumpRS Is Nothing Then
                jumpRS = New JumpRouteStepAction
                jumpRS.IDCode = RS.IDCode
                jumpRS.RouteStepID = RS.RouteStepID
                jumpRS.RouteStepName = RS.Name
                JumpRouteStepRule.Actions.Add(jumpRS)
            End If

            ' The action object is shared between the deserialized Rule and the compiled rule;
            ' setting Order here affects both.
            jumpRS.Order = 1
            Rule.Actions.Add(jumpRS)
            Rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave
            Rule.Order = 1
            Rule.Name = "Jump Route Step Rule"
            Rules.Add(Rule)
            ' The target must be a sibling in the step's parent RouteStepCollection whose IDCode
            ' matches the action's, compared as strings; a Nothing action title also fails the
            ' match.
            Dim RouteStepCollection As RouteStepCollection = DirectCast(RS.Parent, RouteStepCollection)
            Dim TargetRouteStep As RouteStep = RouteStepCollection.OfType(Of RouteStep)().Where(Function(i As RouteStep) jumpRS.TitleText IsNot Nothing And i.IDCode.ToString() = jumpRS.IDCode.ToString()).FirstOrDefault
            If TargetRouteStep Is Nothing Then
                Throw New Exception("Jump Route Step Stencil not configured.")
            End If
            ' Finds the canvas item whose ID string equals the action's IDCode, which is the item
            ' being jumped to.
            Dim CurrentDestinationDesignerItem As DiagramDesigner.DesignerItem = CType(RS.Tag, DiagramDesigner.DesignerItem)
            Dim dCanvas As DiagramDesigner.DesignerCanvas = CType(CurrentDestinationDesignerItem.Parent, DiagramDesigner.DesignerCanvas)
            Dim DesignerItem As DiagramDesigner.DesignerItem = dCanvas.Children.OfType(Of DiagramDesigner.DesignerItem)().Where(Function(i As DiagramDesigner.DesignerItem) i.ID.ToString() = jumpRS.IDCode.ToString()).FirstOrDefault
            'Ensure there is a path from where we are jumping to to Start.
            Dim VisitedDesignerItems1 As New List(Of DiagramDesigner.DesignerItem)
            Dim foundStart As Boolean = False
            ' Walks backwards from the target item; compilation fails unless some chain of
            ' incoming connections reaches a Start stencil.
            RecurseConnectionsToStart(DesignerItem, VisitedDesignerItems1, foundStart)
            If Not foundStart Then
                Throw New Exception("Jump Route Step Stencil: Stencil jumped to doesn't have a connection to Start.")
            End If
            ' When the canvas is in debug mode and this stencil's pause button is pressed, a
            ' second rule (order 2, on enter only) adds a pause debug action.
            If TypeOf RS.Tag Is DiagramDesigner.DesignerItem Then
                Dim StencilDesignerItem As DiagramDesigner.DesignerItem = CType(RS.Tag, DiagramDesigner.DesignerItem)
                Dim dCanvas2 As DiagramDesigner.DesignerCanvas = CType(StencilDesignerItem.Parent, DiagramDesigner.DesignerCanvas)
                If (dCanvas2.DebugMode And StencilDesignerItem.PauseButtonPressed) Then
                    Dim r As New Rule
                    r.Order = 2
                    r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    Dim a = New JalneVan.Conditions.AlwaysTrue
                    r.Conditions.Add(a)
                    Dim DebugAction As DebugAction = New DebugAction
                    DebugAction.DebugEvent = Actions.DebugAction.DebugEventEnum.Pause
                    r.Actions.Add(DebugAction)
                    Rules.Add(r)
                    If _ChildConnection IsNot Nothing Then
                        Dim rsTask As New RouteStepTask
                        rsTask.Name = _ChildConnection.LabelText
                        rsTask.Caption = _ChildConnection.LabelText
                        rsTask.IconNumber = _ChildConnection.TaskIconNumber
                        rsTask.TaskOrder = _ChildConnection.Order
                        rsTask.Tag = _ChildConnection
                        RS.RouteStepTasks.Add(rsTask)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' For export, the action prepares itself through ExportRequest and the Rule is then
        ''' re-serialized into RuleData; with no stored action nothing changes.
        ''' </summary>
        Sub DesignerItemExportRequest(dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim JumpRouteStepAction As JumpRouteStepAction = Nothing
            Dim JumpRouteStepRule As New Rule
            If Not String.IsNullOrEmpty(m_JumpRouteStep.RuleData) Then
                JumpRouteStepRule = DirectCast(FBFunctions.DeserializeFromString(m_JumpRouteStep.RuleData, JumpRouteStepRule.GetType), Rule)
                If JumpRouteStepRule IsNot Nothing AndAlso JumpRouteStepRule.Actions.Count > 0 AndAlso TypeOf JumpRouteStepRule.Actions(0) Is JumpRouteStepAction Then
                    JumpRouteStepAction = DirectCast(JumpRouteStepRule.Actions(0), JumpRouteStepAction)
                End If
            End If
            If JumpRouteStepAction IsNot Nothing Then
                JumpRouteStepAction.Context = Context
                JumpRouteStepAction.ExportRequest()
                m_JumpRouteStep.RuleData = FBFunctions.SerializeToString(JumpRouteStepRule)
            End If
        End Sub

        ''' <summary>
        ''' For import, the stored action reports problems into lineItems, tagged with this item's
        ''' ID; RuleData is left as it was.
        ''' </summary>
        Sub DesignerItemImportRequest(dItem As DiagramDesigner.DesignerItem, lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            Dim JumpRouteStepAction As JumpRouteStepAction = Nothing
            Dim JumpRouteStepRule As New Rule
            If Not String.IsNullOrEmpty(m_JumpRouteStep.RuleData) Then
                JumpRouteStepRule = DirectCast(FBFunctions.DeserializeFromString(m_JumpRouteStep.RuleData, JumpRouteStepRule.GetType), Rule)
                If JumpRouteStepRule IsNot Nothing AndAlso JumpRouteStepRule.Actions.Count > 0 AndAlso TypeOf JumpRouteStepRule.Actions(0) Is JumpRouteStepAction Then
                    JumpRouteStepAction = DirectCast(JumpRouteStepRule.Actions(0), JumpRouteStepAction)
                End If
            End If
            If JumpRouteStepAction IsNot Nothing Then
                JumpRouteStepAction.Context = Context
                JumpRouteStepAction.ImportRequest(lineItems, dItem.ID)
            End If
        End Sub

        ''' <summary>
        ''' Passes one import problem line to the stored action to resolve; with no stored action
        ''' the line is ignored.
        ''' </summary>
        Sub DesignerItemImportResolveRequest(dItem As DiagramDesigner.DesignerItem, ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim JumpRouteStepAction As JumpRouteStepAction = Nothing
            Dim JumpRouteStepRule As New Rule
            If Not String.IsNullOrEmpty(m_JumpRouteStep.RuleData) Then
                JumpRouteStepRule = DirectCast(FBFunctions.DeserializeFromString(m_JumpRouteStep.RuleData, JumpRouteStepRule.GetType), Rule)
                If JumpRouteStepRule IsNot Nothing AndAlso JumpRouteStepRule.Actions.Count > 0 AndAlso TypeOf JumpRouteStepRule.Actions(0) Is JumpRouteStepAction Then
                    JumpRouteStepAction = DirectCast(JumpRouteStepRule.Actions(0), JumpRouteStepAction)
                End If
            End If
            If JumpRouteStepAction IsNot Nothing Then
                JumpRouteStepAction.Context = Context
                JumpRouteStepAction.ImportResolveRequest(ili)
            End If
        End Sub

        ''' <summary>
        ''' Depth-first search against connection direction: from an item it follows each incoming
        ''' connection to its source until it finds a Start stencil, then sets foundStart and
        ''' unwinds.
        ''' </summary>
        Sub RecurseConnectionsToStart(DesignerItem As DiagramDesigner.DesignerItem, VisitedDesignerItems As List(Of DiagramDesigner.DesignerItem), ByRef foundStart As Boolean)
            VisitedDesignerItems.Add(DesignerItem)
            Dim dCanvas As DiagramDesigner.DesignerCanvas = CType(DesignerItem.Parent, DiagramDesigner.DesignerCanvas)
            ' Incoming connections are those whose sink item ID string equals this item's ID; for
            ' Start -> A -> B, starting at B finds A, then Start.
            Dim lst As List(Of DiagramDesigner.Connection) = dCanvas.Children.OfType(Of DiagramDesigner.Connection)().Where(Function(i As DiagramDesigner.Connection) i.Sink.ParentDesignerItem.ID.ToString() = DesignerItem.ID.ToString()).ToList
            For Each c In lst
                Dim tDesignerItem As DiagramDesigner.DesignerItem = c.Source.ParentDesignerItem
                ' The visited list stops cycles from recursing forever, and the Start check
                ' applies only to source items, not to the item the search starts from.
                If Not VisitedDesignerItems.Contains(tDesignerItem) Then
                    If TypeOf tDesignerItem.Content Is DiagramDesigner.StartStencil Then
                        foundStart = True
                        Return
                    Else
                        RecurseConnectionsToStart(tDesignerItem, VisitedDesignerItems, foundStart)
                        If foundStart Then Return
                    End If
                End If
            Next
        End Sub

    End Class
End Namespace
