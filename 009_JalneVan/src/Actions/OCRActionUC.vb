' Defines a data-validating control whose validation never rejects input.
Namespace Actions
Public Class OCRActionUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Returns True without assigning ErrorMessage, leaving it as the caller passed it.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
