' Plain name/value holders. DividerType pairs two strings, and DetailEForm pairs a name with a
' Long value.
Namespace UI.Forms

    Public Class DividerType
        Public Property Name As String
        Public Property Value As String

        Public Sub New(ByVal Name As String, Value As String)
            Me.Name = Name
            Me.Value = Value
        End Sub
    End Class

    Class DetailEForm
        Public Property Name As String
        Public Property Value As Long

        Public Sub New(ByVal Name As String, Value As Long)
            Me.Name = Name
            Me.Value = Value
        End Sub
    End Class

End Namespace
