Namespace Filter
''' <summary>
''' Criteria for loading password reset tokens issued to anonymous visits; the id 0 and empty text are the unset values.
''' </summary>
<Serializable>
Public Class AnonResetPasswordTokenFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property AnonResetPasswordTokenID As Long = 0
    Public Property Token As String = String.Empty

End Class
End Namespace
