''' <summary>
''' Holds a column number and name, set once in the constructor and exposed only through read-only
''' properties.
''' </summary>
Public Class ImportFileColumn
    Private Name As String
    Private Number As Integer

    Public Sub New(ByVal Number As Integer, ByVal Name As String)
        Me.Name = Name
        Me.Number = Number
    End Sub

    Public ReadOnly Property ColName() As String
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property ColNumber() As Integer
        Get
            Return Number
        End Get
    End Property
End Class
