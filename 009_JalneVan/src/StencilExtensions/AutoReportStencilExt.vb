' Connects an AutoReport diagram stencil to the route designer and to the route compiler. The
' properties dialog configures an AutoReportAction and stores it, inside a serialized Rule, in the
' stencil's RuleData. The connection check keeps the stencil to one outgoing link. During
' compilation the child-connection callback records the target step, and
' Compiler_Finalize_RouteStep must run after it. Finalize turns the stored action into a rule that
' runs the report and then moves to that step, and the stencil's title, priority, server group and
' email are fed into the action along the way.
Imports System.ComponentModel
Imports DiagramDesigner
Imports JalneVan.Actions
Imports JalneVan.Conditions

Namespace StencilExtensions
    <CLSCompliant(False)>
    Public Class AutoReportStencilExt
        Inherits ARRStencil_ExtensionClass

        ''' <summary>
        ''' These hold the number of child connections reported and the last child step passed in.
        ''' Finalize requires a nonzero count and uses that step's number as its move target.
        ''' </summary>
        Private _Children As Int32 = 0
        Private _ChildRS As RouteStep
        Private m_AutoReportStencil As AutoReport
        Public Property AutoReportStencil() As AutoReport
            Get
                Return m_AutoReportStencil
            End Get
            Set(value As AutoReport)
                m_AutoReportStencil = value
            End Set
        End Property

        Public Sub New(AutoReportStencil As AutoReport)
            m_AutoReportStencil = AutoReportStencil
        End Sub

        ''' <summary>
        ''' Records the child only; the rule is built later, in Finalize.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
            Return
        End Sub

        ''' <summary>
        ''' Emits one AlwaysTrue rule that runs on step entry: the report action at order 1, then a
        ''' move to the recorded child at order 2. It throws when there is no child or when the
        ''' first action in RuleData is not an AutoReportAction.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            'assumes that we've gone through the Child node already (i.e. Only drop a new rule at end of this method)

            If _Children = 0 Then
                Throw New Exception("Auto Report Stencil must have one out-going connection.")
            End If

            Dim rule As New Rule
            Dim cond As New AlwaysTrue
            cond.Order = 1
            rule.Conditions.Add(cond)

            Dim act As AutoReportAction = Nothing
            Dim r = New Rule

            If Not String.IsNullOrEmpty(Me.m_AutoReportStencil.RuleData) Then
                r = DirectCast(FBFunctions.DeserializeFromString(Me.m_AutoReportStencil.RuleData, r.GetType()), Rule)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 Then
                    If TypeOf r.Actions(0) Is AutoReportAction Then
                        act = DirectCast(r.Actions(0), AutoReportAction)
                        ' Priority and ServerGroupID are copied from the stencil on every compile,
                        ' so the stencil's current values replace the ones saved in RuleData.
                        act.Priority = Me.m_AutoReportStencil.Priority
                        act.ServerGroupID = Me.m_AutoReportStencil.ServerGroupID
                        act.Order = 1
                    End If
                End If
            End If

            If act Is Nothing Then
                Throw New Exception("Auto Report Stencil has not been configured.")
            End If

            act.Order = 1

            rule.Actions.Add(act)

            'add the a move step action
            Dim moveAction As New MoveToStep
            moveAction.ToStepNumber = _ChildRS.StepNumber
            moveAction.Order = 2
            rule.Actions.Add(moveAction)

            rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            rule.Order = 1
            rule.Name = "Auto Import Rule"
            Rules.Add(rule)
        End Sub

        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            RS.UserID = -999
        End Sub
        ''' <summary>
        ''' Creates a fresh RouteStep named after the stencil title, and falls back to "Auto-Report"
        ''' when the title is null or empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS = New RouteStep
            RS.Name = m_AutoReportStencil.TitleText
            If String.IsNullOrEmpty(RS.Name) Then
                RS.Name = "Auto-Report"
            End If
            Return RS
        End Function

        ''' <summary>
        ''' Cancels the new connection when its source item already has any outgoing connection on
        ''' the canvas. For example, one existing connection gives x = 1 and the add is refused.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
            Dim di As DiagramDesigner.DesignerItem = Nothing
            di = conn.Source.ParentDesignerItem
            If di IsNot Nothing Then
                Dim x As Integer = 0
                Dim DesignerCanvas As DesignerCanvas = CType(di.Parent, DesignerCanvas)
                x = (From i In DesignerCanvas.Children.OfType(Of DiagramDesigner.Connection)()
                     Where i.Source.ParentDesignerItem Is di).Count
                If x > 0 Then
                    MessageBox.Show("Auto-Report Stencil can have only one out-going connection.")
                    e.Cancel = True
                End If
            End If
        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)

        End Sub

        Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)

        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)

        End Sub

        ''' <summary>
        ''' Loads the action from the first action in RuleData, or creates a new one, then shows its
        ''' dialog titled "Scheduled Report" and saves the result on OK.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
            Dim act As AutoReportAction = Nothing
            Dim r = New Rule
            If Not String.IsNullOrEmpty(Me.m_AutoReportStencil.RuleData) Then
                r = DirectCast(FBFunctions.DeserializeFromString(Me.m_AutoReportStencil.RuleData, r.GetType()), Rule)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 Then
                    If TypeOf r.Actions(0) Is AutoReportAction Then
                        act = DirectCast(r.Actions(0), AutoReportAction)
                    End If
                End If
            End If
            If act Is Nothing Then
                act = New AutoReportAction
                If r Is Nothing Then r = New Rule
                r.Actions.Add(act)
            End If


            act.Context = Me.Context
            ' The stencil title is pushed into the action and, after OK, the action's title is
            ' written back, so the dialog also edits the step title. The stencil's email fills the
            ' action only when the action has none, which keeps a previously saved address.
            act.Title = m_AutoReportStencil.TitleText
            If String.IsNullOrEmpty(act.EmailAddress) Then
                act.EmailAddress = Me.m_AutoReportStencil.ToEmail
            End If

            Dim ctrl = act.ConfigScreen()
            Dim dlg = FBFunctions.GetEditForm(ctrl, "Scheduled Report")

            dlg.Icon = FBFunctions.CreateIcon(act.Image16x16)

            Dim dr As DialogResult = dlg.ShowDialog()
            If dr = Windows.Forms.DialogResult.OK Then
                act.ConfigSave(ctrl)
                ' Serializes the whole rule r, which holds act, so the next load and the next
                ' compile both find the saved settings.
                CType(Me.m_AutoReportStencil, ProcessStep).RuleData = FBFunctions.SerializeToString(r)
                CType(Me.m_AutoReportStencil, ProcessStep).TitleText = act.Title
                dItem.IsDirty = True
            End If
            ' The dialog is disposed whether the user pressed OK or cancelled.
            dlg.Dispose()
        End Sub
    End Class
End Namespace
