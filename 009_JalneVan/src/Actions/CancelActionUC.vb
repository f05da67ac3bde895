' DataValidate always returns True without touching ErrorMessage, so this control never blocks
' validation.
Namespace Actions
Public Class CancelActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
