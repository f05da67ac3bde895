' Accepts any state: DataValidate returns True unconditionally and leaves the caller's
' ErrorMessage unchanged.
Namespace Actions
Public Class CompleteActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
