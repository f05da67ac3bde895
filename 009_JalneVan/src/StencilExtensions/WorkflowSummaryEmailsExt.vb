' Connects a WorkflowSummaryEmail stencil to the route compiler. Unlike the single-exit stencils,
' it tracks no child connections and has nothing to configure. Each compile builds a new
' WorkflowSummaryEmailsAction inside an AlwaysTrue rule that runs on step entry. It writes that
' rule into the stencil's RuleData and adds it to the compiled rules.
Imports DiagramDesigner
Imports System.ComponentModel
Imports JalneVan.Conditions
Imports JalneVan.Actions

Namespace StencilExtensions
    Class WorkflowSummaryEmailsExt
        Inherits ARRStencil_ExtensionClass

        Private m_WFSummaryEmailsStencil As WorkflowSummaryEmail

        Public Sub New(WFEmailsStencil As WorkflowSummaryEmail)
            m_WFSummaryEmailsStencil = WFEmailsStencil
        End Sub

        Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)

        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)

        End Sub
        Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)

        End Sub
        Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)

        End Sub
        ''' <summary>
        ''' No dialog is shown; opening properties only marks the item dirty.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
            dItem.IsDirty = True
        End Sub
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' Always builds a new action instead of reading RuleData, so whatever RuleData held before
        ''' is overwritten on each compile.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            Dim r As New Rule

            Dim act As WorkflowSummaryEmailsAction = Nothing
            act = New WorkflowSummaryEmailsAction
            act.Order = 1
            act.Context = Me.Context

            r.Conditions.Add(New AlwaysTrue)
            r.Actions.Add(act)

            r.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r.Order = 1
            r.Name = "Workflow Summary Rule"

            ' RuleData is serialized after EvaluationType, RunWhen, Order and Name are set, so the
            ' stored rule is the same as the one added to Rules.
            CType(m_WFSummaryEmailsStencil, DiagramDesigner.ProcessStep).RuleData = JalneVan.FBFunctions.SerializeToString(r)

            Rules.Add(r)
        End Sub

        ''' <summary>
        ''' Outgoing connections are ignored here, and the rule built in Finalize contains no move
        ''' action.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)

        End Sub
        ''' <summary>
        ''' Names the restored step after the stencil title, falling back to "Workflow Summary
        ''' Email" when the title is null or empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS = New RouteStep() With {.Name = m_WFSummaryEmailsStencil.TitleText}
            If String.IsNullOrEmpty(RS.Name) Then
                RS.Name = "Workflow Summary Email"
            End If
            Return RS
        End Function

    End Class
End Namespace
