' Supplies the options control for a document term; its data validation always passes.
Namespace Conditions
Public Class DocumentTermUC
    Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
