' Plain holder for HelloSign connection settings, namely the API key, client ID and test-mode
' switch, which FBHelper fills and returns to its callers.
Namespace FBHelloSign
Public Class AccountInfo
    
    Private _apiKey As String
    Private _clientID As String
    Private _testMode As Boolean

    Public Property APIKey As String
        Get
            Return _apiKey
        End Get
        Set(value As String)
            _apiKey = value
        End Set
    End Property


    Public Property ClientID As String
        Get
            Return _clientID
        End Get
        Set(value As String)
            _clientID = value
        End Set
    End Property

    Public Property TestMode As Boolean
        Get
            Return _testMode
        End Get
        Set(value As Boolean)
            _testMode = value
        End Set
    End Property

    ''' <summary>
    ''' Both strings start empty rather than Nothing, and test mode starts off.
    ''' </summary>
    Public Sub New()
        _apiKey = ""
        _clientID = ""
        _testMode = False
        _apiKey = ""
        _testMode = False
    End Sub
End Class

End Namespace
