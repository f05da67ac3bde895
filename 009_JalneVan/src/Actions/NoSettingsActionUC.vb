Namespace Actions
''' <summary>
''' Screen of an action that has nothing to set (Halt Workflow, Stop Rules): its description only.
''' </summary>
Public Class NoSettingsActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
