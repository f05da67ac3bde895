' Accepts any configuration entered on this control: DataValidate returns True and leaves
' ErrorMessage untouched.
Namespace Conditions
Public Class DuplicateFileCheckTermUC
    Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
