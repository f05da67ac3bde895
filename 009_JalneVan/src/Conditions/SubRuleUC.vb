' Backs the sub-rule settings: choosing And or Or rewrites the explanation label, and DataValidate
' requires an evaluation type and a rule name.
Namespace Conditions
Public Class SubRuleUC
  Implements IDataValidatingUserConrol

  Private Sub cbEvaluationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEvaluationType.SelectedIndexChanged
    ' Upper-casing makes "And", "and" and "AND" all match; any other item leaves the label
    ' unchanged.
    If cbEvaluationType.SelectedItem.ToString.ToUpper = "AND" Then
      lblEvalExplaination.Text = "All conditions of this Sub-Rule must be True"
    ElseIf cbEvaluationType.SelectedItem.ToString.ToUpper = "OR" Then
      lblEvalExplaination.Text = "Only one Condition of this Sub-Rule must be True"
    End If
  End Sub

  Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

    ' The type is checked first, so a form missing both fields reports only that error.
    If cbEvaluationType.SelectedIndex = -1 Then
      ErrorMessage = My.Resources.Routing_Rules_String6
      Return False
    End If

    If txtRuleName.Text = "" Then
      ErrorMessage = My.Resources.Routing_Rules_String7
      Return False
    End If

    Return True

  End Function
End Class
End Namespace
