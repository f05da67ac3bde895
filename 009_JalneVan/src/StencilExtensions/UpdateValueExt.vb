' Backs an "Update Value" diagram item, keeping its configuration as a serialized Rule in the
' stencil's RuleData string. Each handler follows the same cycle: deserialize RuleData, take
' Actions(0) as the update action, work on it, and serialize the rule back. A project type of
' "OEM", compared case-insensitively, selects OEM_UpdateValue; any other type selects UpdateValue.
' When the diagram is compiled, the child-connection callback runs once per out-going connection
' and records the child step. The finalize step then requires exactly one such connection and
' emits two on-enter rules: one runs the update, and the other moves to the child step.
Imports DiagramDesigner
Namespace StencilExtensions
Friend Class UpdateValueExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' The diagram element whose RuleData and TitleText every handler reads and rewrites.
    ''' </summary>
    Private m_UpdateValueStencil As DiagramDesigner.UpdateValue
    Public Property UpdateValueStencil As DiagramDesigner.UpdateValue
        Get
            Return m_UpdateValueStencil
        End Get
        Set(ByVal value As DiagramDesigner.UpdateValue)
            m_UpdateValueStencil = value
        End Set
    End Property

    Public Sub New(ByVal UpdateValueStencil As DiagramDesigner.UpdateValue)
        m_UpdateValueStencil = UpdateValueStencil
    End Sub

    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)
        ' The item at the source end of the new connection. When the source has no parent item,
        ' nothing is checked and the connection is allowed.
        Dim di_us = conn.Source.ParentDesignerItem
        If di_us IsNot Nothing Then
            Dim ct As Integer = 0
            ' get the designer canvas
            Dim MyDesignerCanvas As DesignerCanvas = di_us.Parent
            ' find out if item at start of this connection has any out-going connections already
            ct = (From c In MyDesignerCanvas.Children.OfType(Of Connection)() Where c.Source.ParentDesignerItem Is di_us).Count
            If ct > 0 Then
                MessageBox.Show("Update Value Action can only have one out-going connections. Please delete one to redraw.")
                ' Cancelling keeps the item at one out-going connection, which
                ' Compiler_Finalize_RouteStep later requires.
                e.Cancel = True
            Else
            End If
        Else
        End If
    End Sub
    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)
        ' do nothing for now...
    End Sub
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
    End Sub
    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)
    End Sub
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        ' Both branches below follow the same steps. Only the action type differs.
        If Me.Context.Project.ProjectType.ToUpper = "OEM" Then
            Dim oAction As Actions.OEM_UpdateValue = Nothing
            Dim oRule As New Rule

            ' An empty or missing RuleData means the item was never configured, so a fresh rule
            ' and action are used.
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    ' When editing, the first action may be either UpdateValue or OEM_UpdateValue.
                    ' The compile, export and import handlers accept only OEM_UpdateValue for OEM
                    ' projects.
                    If oRule.Actions.Count > 0 AndAlso (TypeOf oRule.Actions(0) Is Actions.UpdateValue Or TypeOf oRule.Actions(0) Is Actions.OEM_UpdateValue) Then
                        oAction = CType(oRule.Actions(0), Actions.OEM_UpdateValue)
                    End If
                End If
            End If
            ' Deserialization can yield Nothing, and the rule is replaced so that the new action
            ' has somewhere to go.
            If oRule Is Nothing Then oRule = New Rule
            If oAction Is Nothing Then
                oAction = New Actions.OEM_UpdateValue
                oRule.Actions.Add(oAction)
            End If

            ' The action needs the stencil's context and current title before its config screen is
            ' built.
            oAction.Context = Me.Context
            oAction.Title = m_UpdateValueStencil.TitleText
            Dim oPanel As UserControl = oAction.ConfigScreen()
            Dim oForm As Form = FBFunctions.GetEditForm(oPanel, oAction.ShortDescription)
            oForm.Icon = FBFunctions.CreateIcon(oAction.Image16x16)
            ' Changes reach RuleData only on OK. On any other result the stored rule and title are
            ' left as they were.
            Dim res As DialogResult = oForm.ShowDialog
            If res = Windows.Forms.DialogResult.OK Then
                ' ConfigSave writes the panel's values into the action. The action is inside
                ' oRule, so serializing the whole rule captures them.
                oAction.ConfigSave(oPanel)
                m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
                m_UpdateValueStencil.TitleText = oAction.Title
                ' Marks the diagram item as changed so that the new configuration is treated as
                ' unsaved.
                dItem.IsDirty = True
            Else
                ' nop
            End If
            ' The edit form is disposed whatever the dialog result.
            oForm.Dispose()
        Else

            Dim oAction As Actions.UpdateValue = Nothing
            Dim oRule As New Rule

            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    ' The non-OEM branch accepts only UpdateValue as the first action.
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.UpdateValue)
                    End If
                End If
            End If
            If oRule Is Nothing Then oRule = New Rule
            If oAction Is Nothing Then
                oAction = New Actions.UpdateValue
                oRule.Actions.Add(oAction)
            End If

            oAction.Context = Me.Context
            oAction.Title = m_UpdateValueStencil.TitleText
            Dim oPanel As UserControl = oAction.ConfigScreen()
            Dim oForm As Form = FBFunctions.GetEditForm(oPanel, oAction.ShortDescription)
            oForm.Icon = FBFunctions.CreateIcon(oAction.Image16x16)
            Dim res As DialogResult = oForm.ShowDialog
            If res = Windows.Forms.DialogResult.OK Then
                oAction.ConfigSave(oPanel)
                m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
                m_UpdateValueStencil.TitleText = oAction.Title
                dItem.IsDirty = True
            Else
                ' nop
            End If
            oForm.Dispose()
        End If
    End Sub
#Region "Compiler"
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        ' The route step is named from the item's title.
        Return New RouteStep With {.Name = m_UpdateValueStencil.TitleText}
    End Function
    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        ' Sets a fixed UserID of -999 on the step.
        RS.UserID = -999
    End Sub
    ''' <summary>
    ''' The number of out-going connections reported by Compiler_Build_RouteStep_ChildConnection. It
    ''' is never reset here, so it keeps counting across calls on this instance.
    ''' </summary>
    Private _Children As Integer = 0
    ''' <summary>
    ''' The last child step seen, whose StepNumber becomes the target of the leave rule.
    ''' </summary>
    Private _ChildRS As RouteStep = Nothing
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        ' Called once per child connection, before Compiler_Finalize_RouteStep. With two
        ' connections, _Children reaches 2 and finalize throws.
        _Children += 1
        _ChildRS = ChildRS
    End Sub
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        ' Exactly one connection is required. Zero and two or more both fail.
        If _Children <> 1 Then
            Throw New System.Exception("Update Value Stencil can have only one out-going connection.")
        End If
        If _ChildRS Is Nothing Then
            Throw New System.Exception("Update Value Stencil could not find RouteStep for child connection.")
        End If


        ' The rule that performs the update. Its AlwaysTrue condition makes it run on every entry
        ' to the step.
        Dim rl As New Rule
        'alwaystrue condition
        Dim ctAT As New Conditions.AlwaysTrue With {.Order = 1}
        rl.Conditions.Add(ctAT)

        ' Used only as the deserialization target. Its stored action is moved into rl, not the
        ' rule itself.
        Dim oRule As New Rule


        If Me.Context.Project.ProjectType.ToUpper = "OEM" Then

            Dim oAction As Actions.OEM_UpdateValue = Nothing
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.OEM_UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.OEM_UpdateValue)
                    End If
                End If
            End If
            If oAction Is Nothing Then
                ' Compilation stops when RuleData is empty, cannot be deserialized, or does not
                ' start with the expected action type.
                Throw New System.Exception("Update Value Stencil has not been configured.")
            End If
            ' The action is re-ordered as the only action of the new rule, whatever order it was
            ' saved with.
            oAction.Order = 1
            rl.Actions.Add(oAction)
        Else

            Dim oAction As Actions.UpdateValue = Nothing
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.UpdateValue)
                    End If
                End If
            End If
            If oAction Is Nothing Then
                Throw New System.Exception("Update Value Stencil has not been configured.")
            End If
            oAction.Order = 1
            rl.Actions.Add(oAction)

        End If

        rl.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        rl.Order = 1
        rl.Name = "Update Value Rule"

        ' Rules is shared with the caller, and the emitted rules are appended to it.
        Rules.Add(rl)

        ' The second rule always moves the document on to the single child step after the update.
        Dim rlLeave As New Rule
        'alwaystrue condition
        Dim ctLeave As New Conditions.AlwaysTrue
        rlLeave.Conditions.Add(ctLeave)

        'movetostep
        Dim actLeave As New Actions.MoveToStep With {.ToStepNumber = _ChildRS.StepNumber}
        rlLeave.Actions.Add(actLeave)

        rlLeave.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        ' Order 2 places this rule after the update rule, which has Order 1, so the update runs
        ' before the move.
        rlLeave.Order = 2
        rlLeave.Name = "Leave Rule"

        Rules.Add(rlLeave)

    End Sub
#End Region

    ''' <summary>
    ''' Lets the action prepare itself for export. RuleData is rewritten only when a configured
    ''' action was found.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
        If Me.Context.Project.ProjectType.ToUpper = "OEM" Then
            Dim oAction As Actions.OEM_UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.OEM_UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.OEM_UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                ' ExportRequest may change the action, which is why the rule is serialized again.
                oAction.ExportRequest()
                m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
            End If
        Else
            Dim oAction As Actions.UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                oAction.ExportRequest()
                m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes import errors and the item ID to the action for reporting. RuleData is not rewritten
    ''' here.
    ''' </summary>
    Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest

        If Me.Context.Project.ProjectType.ToUpper = "OEM" Then
            Dim oAction As Actions.OEM_UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.OEM_UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.OEM_UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                oAction.ImportRequest(lineItems, dItem.ID)
            End If
        Else
            Dim oAction As Actions.UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                oAction.ImportRequest(lineItems, dItem.ID)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the action apply a resolution for one import error line item.
    ''' </summary>
    Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        If Me.Context.Project.ProjectType.ToUpper = "OEM" Then
            Dim oAction As Actions.OEM_UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.OEM_UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.OEM_UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                oAction.ImportResolveRequest(ili)
            End If
            ' Runs even when no action was found. An unconfigured item then has a serialized empty
            ' Rule written to RuleData.
            m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
        Else
            Dim oAction As Actions.UpdateValue = Nothing
            Dim oRule As New Rule
            If m_UpdateValueStencil.RuleData IsNot Nothing AndAlso m_UpdateValueStencil.RuleData.Length > 0 Then
                oRule = CType(FBFunctions.DeserializeFromString(m_UpdateValueStencil.RuleData, oRule.GetType), Rule)
                If oRule IsNot Nothing Then
                    If oRule.Actions.Count > 0 AndAlso TypeOf oRule.Actions(0) Is Actions.UpdateValue Then
                        oAction = CType(oRule.Actions(0), Actions.UpdateValue)
                    End If
                End If
            End If
            If oAction IsNot Nothing Then
                oAction.Context = Me.Context
                oAction.ImportResolveRequest(ili)
            End If
            ' Same unconditional rewrite as in the OEM branch.
            m_UpdateValueStencil.RuleData = FBFunctions.SerializeToString(oRule)
        End If
    End Sub
End Class

End Namespace
