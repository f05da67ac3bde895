Imports System.Net
''' <summary>
''' A WebClient that can override the HTTP method, does not follow redirects, and reports the status
''' of its last request.
''' </summary>
Public Class BetterWebClient
    Inherits System.Net.WebClient
    ''' <summary>
    ''' This holds the last request built by GetWebRequest, which StatusCode reads.
    ''' </summary>
    Private _Request As WebRequest = Nothing

    Private m_Method As String
    Public Property Method() As String
        Get
            Return m_Method
        End Get
        Set(ByVal value As String)
            m_Method = value
        End Set
    End Property

    ''' <summary>
    ''' WebClient calls this for each operation. The stored Method replaces the default verb only
    ''' when it is set. Turning off AllowAutoRedirect means 3xx responses come back as they are
    ''' instead of being followed.
    ''' </summary>
    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        Me._Request = MyBase.GetWebRequest(address)

        If Not String.IsNullOrEmpty(Method) Then
            Me._Request.Method = Method
        End If

        If TypeOf Me._Request Is HttpWebRequest Then
            CType(Me._Request, HttpWebRequest).AllowAutoRedirect = False
        End If

        Return Me._Request
    End Function

    ''' <summary>
    ''' Asks the base client for the response to the last request and returns its status. A request
    ''' that is not HTTP gives Nothing from TryCast and throws. Error statuses from HttpWebRequest
    ''' arrive as a WebException from GetWebResponse, not as a returned code.
    ''' </summary>
    Public Function StatusCode() As HttpStatusCode
        If Me._Request Is Nothing Then
            Throw New InvalidOperationException("Unable to retrieve the status code, maybe you haven't made a request yet.")
        End If

        Dim result As HttpStatusCode

        Dim response As HttpWebResponse = TryCast(MyBase.GetWebResponse(Me._Request), HttpWebResponse)
        If response IsNot Nothing Then
            result = response.StatusCode
        Else
            Throw New InvalidOperationException("Unable to retrieve the status code, maybe you haven't made a request yet.")
        End If

        Return result
    End Function
End Class
