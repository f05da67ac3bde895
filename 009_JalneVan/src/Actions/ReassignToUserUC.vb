Namespace Actions
''' <summary>
''' Screen of Reassign To User: the user the routed item goes to, and the comment put on it.
''' </summary>
Public Class ReassignToUserUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cboUsers.SelectedIndex < 0 Then
            ErrorMessage = "Please select a user."
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
