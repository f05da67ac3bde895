''' <summary>
''' Pairs a column number with a column name, both set once in the constructor and then exposed only
''' through read-only properties.
''' </summary>
Public Class ImportFileColumnDiv
    Private Name As String
    Private Number As Integer
    ''' <summary>
    ''' The number comes before the name in the arguments; nothing in this class assigns these
    ''' fields again.
    ''' </summary>
    Public Sub New(Number As Integer, Name As String)
        Me.Name = Name
        Me.Number = Number
    End Sub
    Public ReadOnly Property ColName As String
        Get
            Return Name
        End Get
    End Property
    Public ReadOnly Property ColNumber As Integer
        Get
            Return Number
        End Get
    End Property
End Class
