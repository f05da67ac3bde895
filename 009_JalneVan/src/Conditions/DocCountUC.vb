' Configures a document-count condition: the operand choice shows or hides the string-comparison
' controls, the count box accepts only digits, and DataValidate reports the first missing input
' through its ByRef message.
Namespace Conditions
Public Class DocCountUC
  Implements IDataValidatingUserConrol

    Private Sub cbOperandItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOperandItem.SelectedIndexChanged
    ' When the operand's value is All, the string operator and check box are hidden, leaving only
    ' the count comparison.
    If cbOperandItem.SelectedValue = DocCount.ARRDocCountCheck.All Then
      cbOperString.Visible = False
      tbcheck.Visible = False
    Else
      cbOperString.Visible = True
      tbcheck.Visible = True
    End If
  End Sub

  Private Sub tbcount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbcount.KeyPress

    ' Backspace skips the check so the user can still delete; Char.IsNumber also accepts non-ASCII
    ' number characters.
    If e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Back) Then
      If Char.IsNumber(e.KeyChar) Then
        e.Handled = False
      Else
        MsgBox(My.Resources.Routing_Rules_String76, MsgBoxStyle.Exclamation, My.Resources.Routing_Rules_String10)
        e.Handled = True
      End If
    End If

  End Sub
  
  Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

    ' Checks stop at the first gap, so ErrorMessage names one problem per call.
    If cbOperandItem.SelectedIndex = -1 Then
      ErrorMessage = My.Resources.Routing_Rules_String8
      Return False
    End If

    ' Index 0 needs only the count operator and count, and any other index also needs the string
    ' operator and check text; only an empty string fails, so spaces pass.
    If cbOperandItem.SelectedIndex = 0 Then
      If cbOperCount.SelectedIndex = -1 Then
        ErrorMessage = My.Resources.Routing_Rules_String5
        Return False
      End If
      If tbcount.Text = "" Then
        ErrorMessage = My.Resources.Routing_Rules_String2

        Return False
      End If
    Else
      If cbOperString.SelectedIndex = -1 Then
        ErrorMessage = My.Resources.Routing_Rules_String5

        Return False
      End If
      If tbcheck.Text = "" Then
        ErrorMessage = My.Resources.Routing_Rules_String2

        Return False
      End If
      If cbOperCount.SelectedIndex = -1 Then
        ErrorMessage = My.Resources.Routing_Rules_String5
        Return False
      End If
      If tbcount.Text = "" Then
        ErrorMessage = My.Resources.Routing_Rules_String2
        Return False
      End If
    End If

    Return True
End Function
End Class
End Namespace
