''' <summary>
''' Accepts the control's data only when both the variable term and the value term are set;
''' otherwise it returns False with a message for the first unset one.
''' </summary>
Public Class OEM_ExtraDataActionUC
    Implements JalneVan.IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements JalneVan.IDataValidatingUserConrol.DataValidate

        If Me.TermUC_Variable.Term Is Nothing Then
            ErrorMessage = "Please configure Variable Name"
            Return False
        End If

        ' Checked after the variable, so when both are unset only the variable message is
        ' reported.
        If Me.TermUC_Value.Term Is Nothing Then
            ErrorMessage = "Please configure Value"
            Return False
        End If

        Return True
    End Function
End Class
