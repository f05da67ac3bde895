Imports System.ComponentModel
Imports DiagramDesigner
Imports JalneVan.Actions
Imports JalneVan.Conditions

Namespace StencilExtensions
''' <summary>
''' Shared part of the extensions of the plain process-step stencils: the step is restored from
''' RouteStepContent (a new step named after the title when empty), RuleData holds a serialized
''' Rule with the stencil's settings, and each outgoing connection compiles to a rule that moves the
''' item to the child step.
''' </summary>
<CLSCompliant(False)>
Public MustInherit Class ProcessStepExt
    Inherits ARRStencil_ExtensionClass

    Protected ReadOnly m_Step As DiagramDesigner.ProcessStep

    Protected Sub New(ByVal [Step] As DiagramDesigner.ProcessStep)
        m_Step = [Step]
    End Sub

    ''' <summary>
    ''' The rule saved in RuleData, or a new empty rule.
    ''' </summary>
    Protected Function SavedRule() As Rule
        If String.IsNullOrEmpty(m_Step.RuleData) Then Return New Rule
        Dim r As Rule = TryCast(FBFunctions.DeserializeFromString(m_Step.RuleData, GetType(Rule)), Rule)
        Return If(r, New Rule)
    End Function

    ''' <summary>
    ''' A rule run on entering the step: when the condition holds (always, when Nothing), the item
    ''' moves to ChildRS. Earlier actions, when given, run before the move.
    ''' </summary>
    Protected Shared Function MoveRule(ByVal name As String, ByVal order As Integer, ByVal cond As Condition, ByVal ChildRS As RouteStep, ParamArray before As Action()) As Rule
        Dim r As New Rule With {.Name = name, .Order = order, .RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly}
        r.Conditions.Add(If(cond, New AlwaysTrue))
        For Each a As Action In before
            a.Order = r.Actions.Count + 1
            r.Actions.Add(a)
        Next
        r.Actions.Add(New MoveToStep With {.Order = r.Actions.Count + 1, .ToStepNumber = CInt(ChildRS.StepNumber)})
        Return r
    End Function

    ''' <summary>
    ''' Shows an action or condition setup screen in the edit form; True when saved with OK.
    ''' </summary>
    Protected Function EditItem(ByVal item As IRoutingRulesBase, ByVal dItem As DesignerItem) As Boolean
        item.Context = Context
        Dim uc As UserControl = item.ConfigScreen()
        Dim frm As Form = FBFunctions.GetEditForm(uc, item.ShortDescription)
        If frm.ShowDialog() <> DialogResult.OK Then Return False
        item.ConfigSave(uc)
        dItem.IsDirty = True
        Return True
    End Function

    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As CancelEventArgs)
    End Sub
    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)
    End Sub
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
    End Sub
    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As CancelEventArgs)
    End Sub
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
    End Sub

    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim RS As New RouteStep
        If Not String.IsNullOrEmpty(m_Step.RouteStepContent) Then
            RS = CType(Context.Business.TreeRestoreFromString(m_Step.RouteStepContent), RouteStep)
        End If
        If String.IsNullOrEmpty(RS.Name) Then RS.Name = m_Step.TitleText
        Return RS
    End Function

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        Rules.Add(MoveRule(ChildConnection.LabelText, Rules.Count + 1, Nothing, ChildRS))
    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
    End Sub
End Class

''' <summary>
''' Steps held by users (standard and the multi-user kinds): the step type is set, and leaving the
''' step takes the item to the connected step.
''' </summary>
<CLSCompliant(False)>
Public Class StandardStepExt
    Inherits ProcessStepExt

    Protected ReadOnly m_Type As FBEnumerations.RouteStepType

    Public Sub New(ByVal [Step] As DiagramDesigner.ProcessStep)
        Me.New([Step], FBEnumerations.RouteStepType.Standard)
    End Sub

    Protected Sub New(ByVal [Step] As DiagramDesigner.ProcessStep, ByVal Type As FBEnumerations.RouteStepType)
        MyBase.New([Step])
        m_Type = Type
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.StepType = m_Type
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        Dim r As Rule = MoveRule(ChildConnection.LabelText, Rules.Count + 1, Nothing, ChildRS)
        r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
        Rules.Add(r)
    End Sub
End Class

<CLSCompliant(False)>
Public Class MultiAllExt
    Inherits StandardStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.MultiAll)
        MyBase.New([Step], FBEnumerations.RouteStepType.MultiAll)
    End Sub
End Class

<CLSCompliant(False)>
Public Class MultiQueueExt
    Inherits StandardStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.MultiQueue)
        MyBase.New([Step], FBEnumerations.RouteStepType.MultiQueue)
    End Sub
End Class

<CLSCompliant(False)>
Public Class MultiLoadExt
    Inherits StandardStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.MultiLoad)
        MyBase.New([Step], FBEnumerations.RouteStepType.MultiLoad)
    End Sub
End Class

''' <summary>
''' Vote step: the connection marked Yes (selector 0) is taken when the vote passes
''' (MultiVoteEvaluator), the other one otherwise.
''' </summary>
<CLSCompliant(False)>
Public Class MultiVoteExt
    Inherits StandardStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.MultiVote)
        MyBase.New([Step], FBEnumerations.RouteStepType.MultiVote)
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        Dim yes As Boolean = ChildConnection.YesNoComboSelector = 0
        Dim r As Rule = MoveRule(ChildConnection.LabelText, If(yes, 1, 2), If(yes, New MultiVoteEvaluator, Nothing), ChildRS)
        r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
        Rules.Add(r)
    End Sub
End Class

''' <summary>
''' Automatic step with a Yes (selector 0) and a No branch: the Yes branch is taken when the
''' conditions of the rule in RuleData are met (its EvaluationType applies), else the No branch.
''' </summary>
<CLSCompliant(False)>
Public Class DecisionStencilExt
    Inherits ProcessStepExt

    Public Sub New(ByVal [Step] As DiagramDesigner.DecisionStencil)
        MyBase.New([Step])
    End Sub

    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim r As Rule = SavedRule()
        ' The rule tree is built under the step being edited.
        Dim stepContext As New RoutingRuleContext With {.Business = Context.Business, .Project = Context.Project, .Route = Context.Route, .RouteStep = Compiler_Restore_RouteStep()}
        Dim ctl As New RoutingRules With {.Context = stepContext, .Rules = New List(Of Rule) From {r}}
        ctl.loadTree()
        If FBFunctions.GetEditForm(ctl, m_Step.TitleText).ShowDialog() = DialogResult.OK AndAlso ctl.Rules.Count > 0 Then
            m_Step.RuleData = FBFunctions.SerializeToString(ctl.Rules(0))
            dItem.IsDirty = True
        End If
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        If ChildConnection.YesNoComboSelector = 0 Then
            Dim r As Rule = SavedRule()
            r.Name = "Decision Yes"
            r.Order = 1
            r.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r.Actions.Clear()
            r.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = CInt(ChildRS.StepNumber)})
            Rules.Add(r)
        Else
            Rules.Add(MoveRule("Decision No", 2, Nothing, ChildRS))
        End If
    End Sub
End Class

''' <summary>
''' Sends the set percentage of items down the Yes branch (PercentFilter condition), the rest down
''' the No branch.
''' </summary>
<CLSCompliant(False)>
Public Class PercentFilterExt
    Inherits ProcessStepExt

    Public Sub New(ByVal [Step] As DiagramDesigner.PercentFilter)
        MyBase.New([Step])
    End Sub

    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim pf As DiagramDesigner.PercentFilter = CType(m_Step, DiagramDesigner.PercentFilter)
        Dim frm As New PercentFilterForm With {.Context = Context, .Description = pf.TitleText, .Percent = pf.Percent}
        If frm.ShowDialog() = DialogResult.OK Then
            pf.TitleText = frm.Description
            pf.Percent = frm.Percent
            dItem.IsDirty = True
        End If
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        If ChildConnection.YesNoComboSelector = 0 Then
            Rules.Add(MoveRule("Percent Filter Yes", 1, New Conditions.PercentFilter With {.Percent = CType(m_Step, DiagramDesigner.PercentFilter).Percent}, ChildRS))
        Else
            Rules.Add(MoveRule("Percent Filter No", 2, Nothing, ChildRS))
        End If
    End Sub
End Class

''' <summary>
''' Compares a term with the value of each branch (RuleData: a DataSet with LeftTerm, TermOperator
''' and DefaultConnection in table 0, Value/Connection rows in table 1); the first match is taken,
''' else the default connection.
''' </summary>
<CLSCompliant(False)>
Public Class SwitchExt
    Inherits ProcessStepExt

    Public Sub New(ByVal [Step] As DiagramDesigner.Switch)
        MyBase.New([Step])
    End Sub

    Private Function RuleDataSet() As DataSet
        Dim ds As New DataSet("Switch")
        Dim t0 As DataTable = ds.Tables.Add("Switch")
        t0.Columns.Add("LeftTerm", GetType(String))
        t0.Columns.Add("TermOperator", GetType(Integer))
        t0.Columns.Add("DefaultConnection", GetType(Guid))
        Dim t1 As DataTable = ds.Tables.Add("Branches")
        t1.Columns.Add("Value", GetType(String))
        t1.Columns.Add("Connection", GetType(Guid))
        If Not String.IsNullOrEmpty(m_Step.RuleData) Then ds.ReadXml(New System.IO.StringReader(m_Step.RuleData), XmlReadMode.IgnoreSchema)
        Return ds
    End Function

    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim canvas As DesignerCanvas = CType(dItem.Parent, DesignerCanvas)
        Dim conns As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Children, dItem, canvas.Children.OfType(Of Connection).ToList)
        Dim frm As New SwitchStencilForm(Context, RuleDataSet(), conns)
        If frm.ShowDialog() = DialogResult.OK Then
            m_Step.RuleData = frm.RuleData.GetXml()
            dItem.IsDirty = True
        End If
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        Dim ds As DataSet = RuleDataSet()
        If ds.Tables(0).Rows.Count = 0 Then Throw New Exception(String.Format("Switch '{0}' has not been configured.", m_Step.TitleText))
        Dim head As DataRow = ds.Tables(0).Rows(0)
        For Each row As DataRow In ds.Tables(1).Rows
            If Not IsDBNull(row("Connection")) AndAlso CType(row("Connection"), Guid) = ChildConnection.ID Then
                Dim tc As New TermCondition With {.LeftTerm = Term.UnpackFromRule(CStr(head("LeftTerm"))), .RightTerm = New LiteralTerm(CStr(row("Value")), FBEnumerations.RoutingRuleTermEvaluationType.String), .C_Operator = CInt(head("TermOperator"))}
                Rules.Add(MoveRule(ChildConnection.LabelText, ds.Tables(1).Rows.IndexOf(row) + 1, tc, ChildRS))
            End If
        Next
        If Not IsDBNull(head("DefaultConnection")) AndAlso CType(head("DefaultConnection"), Guid) = ChildConnection.ID Then
            Rules.Add(MoveRule("Switch Default", ds.Tables(1).Rows.Count + 1, Nothing, ChildRS))
        End If
    End Sub
End Class

''' <summary>
''' Steps that run one configured action (the first action of the rule in RuleData) on entering and
''' then move to the connected step: split/join, e-form process.
''' </summary>
<CLSCompliant(False)>
Public MustInherit Class ActionStepExt
    Inherits ProcessStepExt

    Protected Sub New(ByVal [Step] As DiagramDesigner.ProcessStep)
        MyBase.New([Step])
    End Sub

    Protected MustOverride Function NewAction() As Action

    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim r As Rule = SavedRule()
        If r.Actions.Count = 0 Then r.Actions.Add(NewAction())
        If EditItem(r.Actions(0), dItem) Then m_Step.RuleData = FBFunctions.SerializeToString(r)
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        Dim r As Rule = SavedRule()
        If r.Actions.Count = 0 Then Throw New Exception(String.Format("'{0}' has not been configured.", m_Step.TitleText))
        Rules.Add(MoveRule(m_Step.TitleText, Rules.Count + 1, Nothing, ChildRS, r.Actions(0)))
    End Sub
End Class

<CLSCompliant(False)>
Public Class SplitStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.SplitStencil)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New SplitAction
    End Function
End Class

<CLSCompliant(False)>
Public Class ProjectLookupStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.ProjectLookup)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New Actions.ProjectLookup
    End Function
End Class

''' <summary>
''' The Set Value stencil sets a variable (SetVariable).
''' </summary>
<CLSCompliant(False)>
Public Class SetValueStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.SetValue)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New Actions.SetVariable
    End Function
End Class

<CLSCompliant(False)>
Public Class EformProcStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.EFormProcess)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New Actions.EformProcess
    End Function
End Class

''' <summary>
''' Validation step: the connection marked Yes (selector 0) is taken when the TermValidation
''' condition saved in RuleData holds, the other one otherwise.
''' </summary>
<CLSCompliant(False)>
Public Class ValidationStencilExt
    Inherits ProcessStepExt

    Public Sub New(ByVal [Step] As DiagramDesigner.ValidationStencil)
        MyBase.New([Step])
    End Sub

    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
        Dim r As Rule = SavedRule()
        If r.Conditions.Count = 0 Then r.Conditions.Add(New TermValidation)
        If EditItem(r.Conditions(0), dItem) Then m_Step.RuleData = FBFunctions.SerializeToString(r)
    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        RS.UserID = -999
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)
        If ChildConnection.YesNoComboSelector = 0 Then
            Dim r As Rule = SavedRule()
            If r.Conditions.Count = 0 Then Throw New Exception(String.Format("'{0}' has not been configured.", m_Step.TitleText))
            Rules.Add(MoveRule("Validation Passed", 1, r.Conditions(0), ChildRS))
        Else
            Rules.Add(MoveRule("Validation Failed", 2, Nothing, ChildRS))
        End If
    End Sub
End Class
End Namespace
