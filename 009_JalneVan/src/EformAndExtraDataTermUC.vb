Public Class EformAndExtraDataTermUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' There are no checks here, so this panel always passes validation.
    ''' </summary>
    Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
