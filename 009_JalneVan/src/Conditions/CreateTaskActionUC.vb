' Configuration control whose DataValidate accepts any state and leaves the error message
' untouched.
Namespace Conditions
Public Class CreateTaskActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        Return True

    End Function
End Class
End Namespace
