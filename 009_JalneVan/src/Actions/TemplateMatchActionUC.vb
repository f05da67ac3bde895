' Configuration control for the template match action, whose validation accepts any input.
Namespace Actions
Public Class TemplateMatchActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
