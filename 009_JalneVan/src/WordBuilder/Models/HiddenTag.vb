' Holds one tag located in text: its raw text, its start and end positions, its kind and an
' expression string, exposed as settable properties plus a computed length.
Namespace WordBuilder.Models
Public Class HiddenTag
    Private _text As String
    Private _startIndex As Integer
    Private _endIndex As Integer
    Private _type As HiddenTagType
    Private _expressionText As String

    ''' <summary>
    ''' A new tag starts with empty strings, both positions at zero and the CONDITION kind, so its
    ''' Length is 0 until the positions are set.
    ''' </summary>
    Public Sub New()
        _text = String.Empty
        _startIndex = 0
        _endIndex = 0
        _type = HiddenTagType.CONDITION
        _expressionText = String.Empty
    End Sub

    Public Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = value
        End Set
    End Property
    Public Property StartIndex As Integer
        Get
            Return _startIndex
        End Get
        Set(value As Integer)
            _startIndex = value
        End Set
    End Property
    Public Property EndIndex As Integer
        Get
            Return _endIndex
        End Get
        Set(value As Integer)
            _endIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Length is EndIndex minus StartIndex, treating the end as exclusive: start 5 and end 12 give
    ''' 7; it is negative if EndIndex is below StartIndex.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return _endIndex - _startIndex
        End Get
    End Property
    Public Property Type As HiddenTagType
        Get
            Return _type
        End Get
        Set(value As HiddenTagType)
            _type = value
        End Set
    End Property
    Public Property ExpressionText As String
        Get
            Return _expressionText
        End Get
        Set(value As String)
            _expressionText = value
        End Set
    End Property
End Class
End Namespace
