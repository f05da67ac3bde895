' Backs a custom-action box on a diagram canvas, keeping its list of actions as a serialized Rule
' in the model's RuleData string. Editing deserializes that string into a dialog and, on OK,
' serializes the dialog's list back and rebuilds the icon tooltip summary. At compile time
' Compiler_Build_RouteStep_ChildConnection runs for each outgoing connection, adding an actions
' rule and recording the child in shared fields. Compiler_Finalize_RouteStep then reads those
' fields to add the move-to rule and to require exactly one child. The export and import methods
' deserialize the same string and hand each action that implements IARR_ExportImport the current
' Context.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports JalneVan.Conditions
Imports Core.Models.FB
Imports DiagramDesigner
Imports DiagramDesigner.Resources

Namespace StencilExtensions
    Friend Class CustomActionStencilExt
        Inherits ARRStencil_ExtensionClass
        Implements IARRStencil_ExportImport

#Region "Class Members"

        ''' <summary>
        ''' The model object this extension edits and compiles; its RuleData, TitleText and
        ''' ActionIcons fields are read and written by the methods below.
        ''' </summary>
        Private m_CustomActionStencil As CustomAction
        ''' <summary>
        ''' Counts calls to Compiler_Build_RouteStep_ChildConnection; Compiler_Finalize_RouteStep
        ''' adds the move-to rule when it is above zero and throws unless it is exactly 1.
        ''' </summary>
        Private _Children As Integer = 0
        ''' <summary>
        ''' The child step and connection from the most recent Build call; Finalize uses the step's
        ''' StepNumber as the jump target and the connection's label, icon and order for the debug
        ''' task.
        ''' </summary>
        Private _ChildRS As RouteStep = Nothing
        Private _ChildConnection As Connection = Nothing
        Private aeRule As Rule = Nothing
#End Region

#Region "Public Properties"

        Public Property CustomActionStencil As CustomAction
            Get
                Return m_CustomActionStencil
            End Get
            Set(ByVal value As CustomAction)
                m_CustomActionStencil = value
            End Set
        End Property

#End Region

#Region "Constructor"

        Public Sub New(ByVal CustomActionStencil As CustomAction)
            m_CustomActionStencil = CustomActionStencil
        End Sub

#End Region

#Region "Overridden Methods"

        ''' <summary>
        ''' Cancels a new connection when its source item already has an outgoing connection on the
        ''' same canvas, so the box keeps at most one. The count covers every Connection on the
        ''' canvas whose source item is that item. One existing gives a count of 1, which shows the
        ''' message and cancels. A source with no parent item is let through.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
            Dim oDI As DesignerItem = conn.Source.ParentDesignerItem
            If oDI IsNot Nothing Then

                Dim iCount As Integer = 0
                Dim oCanvas As DesignerCanvas = oDI.Parent
                iCount = oCanvas.Children.OfType(Of Connection).Where(Function(x) x.Source.ParentDesignerItem Is oDI).Count
                If iCount > 0 Then
                    MessageBox.Show("Custom Action can only have one out-going connections. Please delete one to redraw.")
                    e.Cancel = True
                End If

            Else
                'No Action Required
            End If
        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
        End Sub
        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
            'Ignore
        End Sub
        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
            'Ignore
        End Sub
        ''' <summary>
        ''' Opens the editing dialog filled from RuleData and writes the result back only when the
        ''' user confirms.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
            Dim lstActions As New List(Of JalneVan.Action)
            Dim actRule As New Rule
            ' Empty RuleData leaves the list empty, so the dialog opens with no actions.
            If String.IsNullOrEmpty(m_CustomActionStencil.RuleData) = False Then
                actRule = FBFunctions.DeserializeFromString(m_CustomActionStencil.RuleData, actRule.GetType)
                If actRule IsNot Nothing Then
                    If actRule.Actions.Count > 0 Then
                        'Build Action List
                        For Each _act In actRule.Actions
                            ' The type check is exact, so only plain VBScript actions are shown as
                            ' ScriptAction with ScriptType VBScript and their fields copied
                            ' across; any other action is listed as stored.
                            If _act.GetType Is GetType(JalneVan.Actions.VBScript) Then
                                Dim SCRIPT As New JalneVan.Actions.ScriptAction
                                Dim VBScript As JalneVan.Actions.VBScript = _act
                                SCRIPT.ScriptType = FBEnumerations.RoutingRule_ScriptType.VBScript
                                SCRIPT.SaveIn = VBScript.SaveIn
                                SCRIPT.SaveResult = VBScript.SaveResult
                                SCRIPT.Order = VBScript.Order
                                SCRIPT.ScriptText = VBScript.Script
                                SCRIPT.VariableName = VBScript.VariableName
                                SCRIPT.ObjectName = VBScript.ObjectName
                                SCRIPT.PropertyName = VBScript.PropertyName
                                lstActions.Add(SCRIPT)
                            Else
                                lstActions.Add(_act)
                            End If
                        Next

                    End If
                End If
            End If
            Dim actForm As New CustomActionStencilForm
            If lstActions.Count > 0 Then
                For Each _act In lstActions
                    ' SetAutomationEvent actions are not put in the list box; their server group,
                    ' looked up by ID, and their priority fill the dialog's own fields instead. If
                    ' several are stored, the last one's values remain.
                    If TypeOf (_act) Is JalneVan.Actions.SetAutomationEvent Then
                        actForm.ServerGroup = Context.Business.GetObjectItem(FBEnumerations.ObjectType.ServerGroup, DirectCast(_act, JalneVan.Actions.SetAutomationEvent).ServerGroupID)
                        actForm.Priority = DirectCast(_act, JalneVan.Actions.SetAutomationEvent).Priority
                    Else
                        _act.Context = Me.Context
                        actForm.lstActions.Items.Add(_act)
                    End If
                Next
            End If

            actForm.txtDescription.Text = m_CustomActionStencil.TitleText
            actForm.Context = Me.Context
            ' Cancelling leaves both the title and RuleData untouched.
            If actForm.ShowDialog = DialogResult.OK Then
                'Collect attributes
                lstActions.Clear()
                m_CustomActionStencil.TitleText = actForm.txtDescription.Text
                lstActions.Clear()
                ' Only items that are Actions are taken from the dialog, in list order, and they
                ' replace the earlier list entirely.
                For Each act As JalneVan.Action In actForm.lstActions.Items.OfType(Of JalneVan.Action)
                    lstActions.Add(act)
                Next

                If lstActions.Count > 0 Then
                    ' Icons are laid out three to a row at 16 pixels each. For 5 actions the width
                    ' is 48 and the height is ceil(5/3)*16 = 32. For 2 actions the width shrinks
                    ' to 32 and the height is 16.
                    Dim iColCount As Integer = 1
                    Dim iRowCount As Integer = 3
                    Dim iWidth As Integer = iRowCount * 16
                    Dim iHeight As Integer = (Math.Ceiling(lstActions.Count / iRowCount)) * 16
                    If lstActions.Count < 3 Then
                        iWidth = lstActions.Count * 16
                    End If

                    Dim bmp As New System.Drawing.Bitmap(iWidth, iHeight)
                    Dim graphicImage As Graphics = Graphics.FromImage(bmp)
                    Dim ToolTip As String = String.Empty
                    Dim TopPosition As Integer = 0
                    Dim LeftPosition As Integer = 0

                    ' Each action's 16x16 icon is drawn at the current position and its text is
                    ' appended to the tooltip. After every third icon the position wraps to the
                    ' next row; at iTask 2, (2+1) Mod 3 = 0, so drawing moves to left 0, top 16.
                    For iTask As Integer = 0 To (lstActions.Count - 1)
                        ToolTip = ToolTip & lstActions(iTask).ToString & Environment.NewLine
                        graphicImage.DrawImage(lstActions(iTask).Image16x16, LeftPosition, TopPosition)
                        'Incrementing the position of the next image
                        If (iTask + 1) Mod iRowCount = 0 Then
                            LeftPosition = 0
                            TopPosition = TopPosition + 16
                        Else
                            LeftPosition = LeftPosition + 16
                        End If
                    Next
                    ' Only the tooltip text is stored on the model, as ActionIconsSummary; the
                    ' bitmap just carries it in its Tag.
                    bmp.Tag = ToolTip
                    m_CustomActionStencil.ActionIconsSummary = ToolTip
                Else
                    ' With no actions left, the stored icon string is cleared.
                    m_CustomActionStencil.ActionIcons = String.Empty
                End If

                ' A fresh Rule holding exactly the dialog's actions replaces RuleData, and the
                ' item is marked dirty so the change gets saved.
                actRule = New Rule
                For Each act In lstActions
                    actRule.Actions.Add(act)
                Next
                m_CustomActionStencil.RuleData = FBFunctions.SerializeToString(actRule)
                dItem.IsDirty = True
            End If
        End Sub

        ''' <summary>
        ''' Builds the step for this box, named after its title text.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As New RouteStep
            RS.Name = m_CustomActionStencil.TitleText
            Return RS
        End Function
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            ' The step gets the fixed UserID -999; nothing else is set here.
            RS.UserID = -999
        End Sub
        ''' <summary>
        ''' Runs once per outgoing connection. It records the child for Finalize, then adds one rule
        ''' that carries every stored action except SetAutomationEvent.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
            _ChildConnection = ChildConnection
            Dim lstActions As New List(Of JalneVan.Action)
            If String.IsNullOrEmpty(m_CustomActionStencil.RuleData) = False Then
                ' A deserialization failure is rethrown as compile error 523 with the box title,
                ' which stops the compile.
                Try
                    Dim actRule As New Rule
                    actRule = FBFunctions.DeserializeFromString(m_CustomActionStencil.RuleData, actRule.GetType)
                    If actRule IsNot Nothing And actRule.Actions.Count > 0 Then
                        'Build Action List
                        For Each _act In actRule.Actions
                            lstActions.Add(_act)
                        Next
                    End If
                Catch ex As Exception
                    Throw New Exception("Error in Diagram Compile[523]: CustomAction could not deserialize Rules. (" & m_CustomActionStencil.TitleText & ") - " & ex.ToString)
                End Try
            End If
            ' Empty RuleData or a rule with no actions ends the compile with error 524.
            If lstActions.Count = 0 Then
                Throw New Exception("Error in Diagram Compile[524]: Internal error, No actions found for CustomAction. (" & m_CustomActionStencil.TitleText & ")")
            End If
            Dim _rule As New Rule
            Dim _moveTo As JalneVan.Actions.SetAutomationEvent = Nothing
            ' SetAutomationEvent actions are kept out of the rule; all others are added in their
            ' stored order.
            For Each operation In lstActions
                If TypeOf (operation) Is JalneVan.Actions.SetAutomationEvent Then
                    _moveTo = operation
                Else
                    _rule.Actions.Add(operation)
                End If
            Next

            ' A new Rule has no conditions here, so AlwaysTrue is added and the actions run on
            ' every entry to the step.
            If _rule.Conditions.Count = 0 Then
                Dim AlwaysTrue As New JalneVan.Conditions.AlwaysTrue
                _rule.Conditions.Add(AlwaysTrue)
            End If
            ' Order 1 places this rule ahead of the move-to rule that Finalize adds.
            _rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            _rule.Order = 1
            _rule.Name = "Actions Collection"
            Rules.Add(_rule)
        End Sub
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            ' When at least one child was recorded, a rule is built that always jumps to the last
            ' child's step number.
            If _Children > 0 Then
                Dim _rule As New Rule
                Dim duc As New JalneVan.Actions.MoveToStep
                Dim cond As New JalneVan.Conditions.AlwaysTrue
                duc.ToStepNumber = _ChildRS.StepNumber
                duc.Order = 1

                _rule.Conditions.Add(cond)
                _rule.Actions.Add(duc)

                ' In debug mode, with the pause button pressed on this item, a pause rule runs on
                ' entry. A manual task made from the child connection is also added, so execution
                ' stops until that task is chosen.
                If TypeOf (RS.Tag) Is DiagramDesigner.DesignerItem Then
                    Dim _di As DiagramDesigner.DesignerItem = RS.Tag
                    Dim _oCanvas As DiagramDesigner.DesignerCanvas = _di.Parent
                    If _oCanvas.DebugMode = True And _di.PauseButtonPressed = True Then
                        Dim _pRule As New Rule
                        _pRule.Order = 1
                        _pRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                        Dim _atr As New JalneVan.Conditions.AlwaysTrue
                        _pRule.Conditions.Add(_atr)
                        Dim _fb As New JalneVan.Actions.DebugAction
                        _fb.DebugEvent = JalneVan.Actions.DebugAction.DebugEventEnum.Pause
                        _pRule.Actions.Add(_fb)
                        Rules.Add(_pRule)

                        Dim _rt As New RouteStepTask
                        _rt.Name = _ChildConnection.LabelText
                        _rt.Caption = _ChildConnection.LabelText
                        _rt.IconNumber = _ChildConnection.TaskIconNumber
                        _rt.TaskOrder = _ChildConnection.Order
                        _rt.Tag = _ChildConnection
                        RS.RouteStepTasks.Add(_rt)
                    End If
                End If

                _rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                _rule.Name = "Move To Rule"
                ' The order is _Children + 1, which is 2 for the single allowed child, so the jump
                ' runs after the order-1 actions rule.
                _rule.Order = _Children + 1
                Rules.Add(_rule)
            End If
            ' Zero children, or more than one, throws here; for more than one, the rules have
            ' already been appended to Rules.
            If Not _Children = 1 Then
                Throw New Exception("Custom Action must have exactly one out-going connections.")
            End If
        End Sub

#End Region

#Region "Export / Import Methods"

        ''' <summary>
        ''' Lets each exportable action prepare itself for export, then stores the rule again so
        ''' changes those actions made to themselves are kept in RuleData.
        ''' </summary>
        Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim actRule As Rule = Nothing
            If m_CustomActionStencil.RuleData <> "" Then
                Try
                    actRule = New Rule
                    actRule = FBFunctions.DeserializeFromString(m_CustomActionStencil.RuleData, actRule.GetType)
                Catch ex As Exception
                    ' A deserialization failure is reported through HandleError instead of being
                    ' thrown.
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If actRule IsNot Nothing Then
                If actRule.Actions.Count > 0 Then
                    For Each act In actRule.Actions
                        ' Only actions that implement IARR_ExportImport are touched; each gets
                        ' this extension's Context before its ExportRequest call.
                        If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                            act.Context = Me.Context
                            DirectCast(act, IARR_ExportImport).ExportRequest()
                        End If
                    Next
                End If
                m_CustomActionStencil.RuleData = FBFunctions.SerializeToString(actRule)
            End If
        End Sub

        ''' <summary>
        ''' Lets each importable action check itself and add problems to lineItems, tagged with this
        ''' item's ID. RuleData is not rewritten here.
        ''' </summary>
        Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            Dim actRule As Rule = Nothing
            If m_CustomActionStencil.RuleData <> "" Then
                Try
                    actRule = New Rule
                    actRule = FBFunctions.DeserializeFromString(m_CustomActionStencil.RuleData, actRule.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If actRule IsNot Nothing Then
                If actRule.Actions.Count > 0 Then
                    For Each act In actRule.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                            act.Context = Me.Context
                            DirectCast(act, IARR_ExportImport).ImportRequest(lineItems, dItem.ID)
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Passes one import problem to each importable action to resolve, then stores the rule
        ''' again so the resolved values persist.
        ''' </summary>
        Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, lineItem As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim actRule As Rule = Nothing
            If m_CustomActionStencil.RuleData <> "" Then
                Try
                    actRule = New Rule
                    actRule = FBFunctions.DeserializeFromString(m_CustomActionStencil.RuleData, actRule.GetType)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Could Not Deserialize Rule")
                End Try
            End If
            If actRule IsNot Nothing Then
                If actRule.Actions.Count > 0 Then
                    For Each act In actRule.Actions
                        If GetType(IARR_ExportImport).IsAssignableFrom(act.GetType) Then
                            act.Context = Me.Context
                            DirectCast(act, IARR_ExportImport).ImportResolveRequest(lineItem)
                        End If
                    Next
                End If
            End If
            ' The rewrite happens on every call, whether or not any action handled the line item.
            m_CustomActionStencil.RuleData = FBFunctions.SerializeToString(actRule)
        End Sub

#End Region

    End Class
End Namespace
