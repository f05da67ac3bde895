' Editor control for the document-output term; DataValidate accepts every input.
Namespace Conditions
Public Class Output_DocumentTermUC
    Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
