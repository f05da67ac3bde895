' Treats the control's data as valid only when the variable name box holds text; ErrorMessage is
' never set.
Namespace Conditions
Public Class EformDataTermUC

    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If tbVariableName.Text = "" Then Return False
        Return True
    End Function

End Class
End Namespace
