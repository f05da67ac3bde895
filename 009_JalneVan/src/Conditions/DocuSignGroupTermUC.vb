' Supplies the list control for choosing a signing group; its data validation always accepts.
Namespace Conditions
Public Class DocuSignGroupTermUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        DataValidate = True
    End Function
End Class
End Namespace
