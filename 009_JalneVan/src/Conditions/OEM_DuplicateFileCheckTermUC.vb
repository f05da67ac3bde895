' Supplies the duplicate-check config screen, whose data validation accepts every input.
Namespace Conditions
    Public Class OEM_DuplicateFileCheckTermUC

        Implements IDataValidatingUserConrol

        Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
            Return True

        End Function
    End Class

End Namespace
