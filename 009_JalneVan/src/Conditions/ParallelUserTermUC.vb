' Provides the editor for the parallel term: choosing "From Parent Process" shows the label and
' free-text code box, and validation fails only in that case when the box is empty.
Namespace Conditions
Public Class ParallelUserTermUC : Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' A hidden box is never checked, so a code picked from the list always passes.
        If txtBoxOtherCode.Visible AndAlso String.IsNullOrEmpty(txtBoxOtherCode.Text) Then
            ErrorMessage = "Must enter code if 'From Parent Process' is selected."
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub cboCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCode.SelectedIndexChanged
        lblOtherCode.Visible = cboCode.SelectedItem.ToString.Equals("From Parent Process")
        txtBoxOtherCode.Visible = cboCode.SelectedItem.ToString.Equals("From Parent Process")
    End Sub
End Class
End Namespace
