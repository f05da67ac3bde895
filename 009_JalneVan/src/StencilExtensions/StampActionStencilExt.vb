' Compiles a stamp-action diagram stencil into routing rules, and lets the designer configure,
' export and import the stamp action stored on it. The stencil's RuleData string holds a
' serialized Rule whose first action is expected to be a StampAction. The properties, export and
' import handlers each deserialize it, work on that action, and then write the Rule back, except
' import. Compilation expects the child-connection hook to be called before the finalize hook,
' because finalize reads the child count and child RouteStep that the hook records. Finalize then
' emits a stamp rule (outside debug mode) and a rule that moves to the child step.
Imports DiagramDesigner
Imports DiagramDesigner.Resources
Imports ProjectLink.FBAutomated.PL
Imports JalneVan.Actions
Imports JalneVan.Conditions
Namespace StencilExtensions
    Friend Class StampActionStencilExt
        Inherits ARRStencil_ExtensionClass
        Implements IARRStencil_ExportImport
        ''' <summary>
        ''' Backing field for the stencil whose RuleData and TitleText every handler below reads or
        ''' writes.
        ''' </summary>
        Private m_StampActionStencil As DiagramDesigner.StampAction
        Public Property StampActionStencil() As DiagramDesigner.StampAction
            Get
                Return Me.m_StampActionStencil
            End Get
            Set(value As DiagramDesigner.StampAction)
                Me.m_StampActionStencil = value
            End Set
        End Property

        ''' <summary>
        ''' Default constructor accepting the stencil.
        ''' </summary>
        Public Sub New(ByVal StampActionStencil As DiagramDesigner.StampAction)
            MyBase.New()
            Me.m_StampActionStencil = StampActionStencil
        End Sub
        ''' <summary>
        ''' Number of child connections seen during compilation; finalize requires exactly 1. No
        ''' method here resets it, so it accumulates over the life of the instance.
        ''' </summary>
        Private _Children As Integer = 0
        ''' <summary>
        ''' Holds the most recently recorded child RouteStep; the leave rule moves to its
        ''' StepNumber.
        ''' </summary>
        Private _ChildRS As RouteStep = Nothing
        ''' <summary>
        ''' Only records the child; no rule is built here, so validation waits until finalize, when
        ''' all children have been seen.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
        End Sub
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            ' Zero children and two or more both fail; for example, _Children = 2 throws here
            ' before any rule is added.
            If _Children <> 1 Then
                Throw New System.Exception("Stamp Action Stencil can have only one out-going connection.")
            End If
            If _ChildRS Is Nothing Then
                Throw New System.Exception("Stamp Action Stencil could not find RouteStep for child connection.")
            End If
            'Create Step Setting Rule
            Dim canvas As DesignerCanvas = CType(CType(Me.StampActionStencil.Parent, DesignerItem).Parent, DesignerCanvas)
            ' In debug mode the stamp rule is skipped, so only the leave rule is emitted and the
            ' step simply passes through to the child.
            If canvas.DebugMode = False Then
                Dim rr As Rule = New Rule
                rr.Conditions.Add(New Conditions.AlwaysTrue() With {.Order = 1})
                Dim action As Actions.StampAction = Nothing
                Dim r As Rule = New Rule
                ' Empty RuleData, or a Rule whose first action is not a StampAction, leaves action
                ' as Nothing, and the check below throws. Only that first action is taken; it is
                ' placed into the fresh rule rr.
                If Not String.IsNullOrEmpty(Me.StampActionStencil.RuleData) Then
                    r = FBFunctions.DeserializeFromString(Me.StampActionStencil.RuleData, r.GetType)
                    If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf (r.Actions(0)) Is Actions.StampAction Then
                        action = CType(r.Actions(0), Actions.StampAction)
                    End If
                End If
                If action Is Nothing Then Throw New System.Exception("Stamp Action Stencil has not been configured.")
                ' The stamp rule gets Order 1 and the leave rule Order 2, and both run on entering
                ' the step, so stamping is ordered before the move.
                action.Order = 1
                rr.Actions.Add(action)
                rr.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                rr.Order = 1
                rr.Name = "Stamp Action Rule"
                Rules.Add(rr)
            End If
            ' Added even in debug mode: an always-true condition with a MoveToStep to the recorded
            ' child step.
            Dim r3 As Rule = New Rule
            r3.Conditions.Add(New Conditions.AlwaysTrue)
            Dim a As Actions.MoveToStep = New Actions.MoveToStep
            a.ToStepNumber = _ChildRS.StepNumber
            r3.Actions.Add(a)
            r3.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r3.Order = 2
            r3.Name = "Leave Rule"
            Rules.Add(r3)

        End Sub
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            ' Sets the step's UserID to the fixed value -999 before its rules are built.
            RS.UserID = -999
        End Sub
        ''' <summary>
        ''' Builds a fresh RouteStep carrying only the stencil's title as its name.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim r As New RouteStep
            r.Name = Me.StampActionStencil.TitleText
            Return r
        End Function
        ''' <summary>
        ''' Counts the connections on the canvas that already start at the same item as the new one.
        ''' Any existing one cancels the new connection with a message, so at most one outgoing
        ''' connection can be drawn. The cast assumes the item's parent is a DesignerCanvas.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, ByVal e As System.ComponentModel.CancelEventArgs)
            Dim cnt As Integer = 0
            Dim di As DesignerItem = Nothing
            di = conn.Source.ParentDesignerItem
            If Not di Is Nothing Then
                cnt = 0
                Dim canvas As DesignerCanvas = CType(di.Parent, DesignerCanvas)
                cnt = canvas.Children.OfType(Of Connection)().Where(Function(x) x.Source.ParentDesignerItem Is di).Count
                If cnt > 0 Then
                    System.Windows.Forms.MessageBox.Show("Stamp Action can only have one out-going connections. Please delete one to redraw.")
                    e.Cancel = True
                Else
                End If
            Else
            End If
        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)

        End Sub
        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)

            'Configuration form
            'DO not show the configuration form. Only use the export, import or drop down
        End Sub
        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
        End Sub
        ''' <summary>
        ''' When RuleData is empty or holds no StampAction first, a new StampAction is appended to
        ''' the Rule. On OK, the config screen's values are saved into the action, the whole Rule is
        ''' re-serialized into RuleData, the title is copied back and the item is marked dirty.
        ''' Cancel leaves RuleData unchanged.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
            Dim action As Actions.StampAction = Nothing

            Dim r As New Rule
            If Not String.IsNullOrEmpty(Me.StampActionStencil.RuleData) Then
                r = FBFunctions.DeserializeFromString(Me.StampActionStencil.RuleData, r.GetType)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf (r.Actions(0)) Is Actions.StampAction Then
                    action = CType(r.Actions(0), Actions.StampAction)
                End If
            End If
            If action Is Nothing Then
                action = New Actions.StampAction
                r.Actions.Add(action)
            End If
            'Set the context so the config screen will load properly
            action.Context = Me.Context
            ' Seeds the form with the stencil's current title; whatever the user leaves there is
            ' copied back to the stencil on OK.
            action.Title = Me.StampActionStencil.TitleText
            Dim uc1 As System.Windows.Forms.UserControl = action.ConfigScreen
            Dim f As System.Windows.Forms.Form = FBFunctions.GetEditForm(uc1, action.ShortDescription)
            f.Icon = FBFunctions.CreateIcon(action.Image16x16)
            Dim result As System.Windows.Forms.DialogResult = f.ShowDialog
            If result = System.Windows.Forms.DialogResult.OK Then
                action.ConfigSave(uc1)
                Me.StampActionStencil.RuleData = FBFunctions.SerializeToString(r)
                Me.StampActionStencil.TitleText = action.Title
                dItem.IsDirty = True
            Else
            End If
        End Sub
        ''' <summary>
        ''' Lets the action prepare itself for export, then writes the whole Rule back to RuleData.
        ''' With no configured action, RuleData is left untouched.
        ''' </summary>
        Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim action As Actions.StampAction = Nothing
            Dim r As New Rule
            If Not String.IsNullOrEmpty(Me.StampActionStencil.RuleData) Then
                r = FBFunctions.DeserializeFromString(Me.StampActionStencil.RuleData, r.GetType)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf (r.Actions(0)) Is Actions.StampAction Then
                    action = CType(r.Actions(0), Actions.StampAction)
                End If
            End If
            If action IsNot Nothing Then
                'Set the context so the config screen will load properly
                action.Context = Me.Context
                action.ExportRequest()
                Me.StampActionStencil.RuleData = FBFunctions.SerializeToString(r)
            End If
        End Sub

        ''' <summary>
        ''' Lets the action report problems into lineItems, tagged with the item's ID. RuleData is
        ''' not re-serialized here, so any change the action makes to itself is not stored by this
        ''' method.
        ''' </summary>
        Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            Dim action As Actions.StampAction = Nothing
            Dim r As New Rule
            If Not String.IsNullOrEmpty(Me.StampActionStencil.RuleData) Then
                r = FBFunctions.DeserializeFromString(Me.StampActionStencil.RuleData, r.GetType)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf (r.Actions(0)) Is Actions.StampAction Then
                    action = CType(r.Actions(0), Actions.StampAction)
                End If
            End If
            If action IsNot Nothing Then
                'Set the context so the config screen will load properly
                action.Context = Me.Context
                action.ImportRequest(lineItems, dItem.ID)
            End If
        End Sub

        ''' <summary>
        ''' Passes one import line item to the action to resolve.
        ''' </summary>
        Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim action As Actions.StampAction = Nothing
            Dim r As New Rule
            If Not String.IsNullOrEmpty(Me.StampActionStencil.RuleData) Then
                r = FBFunctions.DeserializeFromString(Me.StampActionStencil.RuleData, r.GetType)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf (r.Actions(0)) Is Actions.StampAction Then
                    action = CType(r.Actions(0), Actions.StampAction)
                End If
            End If
            If action IsNot Nothing Then
                'Set the context so the config screen will load properly
                action.Context = Me.Context
                action.ImportResolveRequest(ili)
            End If
            ' Runs even when no StampAction was found, so RuleData is always rewritten from the
            ' deserialized or empty Rule.
            Me.StampActionStencil.RuleData = FBFunctions.SerializeToString(r)
        End Sub
    End Class
End Namespace
