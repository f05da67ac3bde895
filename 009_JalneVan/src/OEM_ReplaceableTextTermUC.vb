''' <summary>
''' Double-clicking a replacement value inserts it into the text box at the caret, leaving the caret
''' just before it.
''' </summary>
Public Class OEM_ReplaceableTextTermUC
    Private Sub lstReplacementValues_DblClick(sender As Object, e As EventArgs) Handles lstReplacementValues.DoubleClick
        Dim curPos As Integer = txtText.SelectionStart
        If lstReplacementValues.SelectedItem Is Nothing Then Return
        Dim selectedItem As String = lstReplacementValues.SelectedItem.ToString

        ' The text is split at the caret: "abcd", caret 2, item "X" gives "abXcd".
        Dim replaceValue As String = txtText.Text.Substring(0, curPos) & selectedItem & txtText.Text.Substring(curPos, txtText.Text.Length - curPos)
        txtText.Text = replaceValue
        txtText.SelectionStart = curPos
    End Sub
End Class
