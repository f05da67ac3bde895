Imports System.Net
Imports System.IO
Imports Newtonsoft.Json.Linq

Namespace DocuSign.Helpers
''' <summary>
''' Paths, methods and content types of the signature service's REST calls.
''' </summary>
Public NotInheritable Class PathConstants
    ''' <summary>
    ''' The multipart content type fixes its boundary marker as the literal BOUNDARY, so any body
    ''' and bodyTail sent with it must delimit their parts with that same marker.
    ''' </summary>
    Public Const PATH_ENVELOPES As String = "/envelopes"
    Public Const METHOD_GET As String = "GET"
    Public Const METHOD_POST As String = "POST"
    Public Const METHOD_PUT As String = "PUT"
    Public Const CONTENT_TYPE_APPLICATION_JSON As String = "application/json"
    Public Const CONTENT_TYPE_APPLICATION_XML As String = "application/xml"
    Public Const CONTENT_TYPE_APPLICATION_PDF As String = "application/pdf"
    Public Const CONTENT_TYPE_MULTIPART_FORM_DATA_BOUNDARY As String = "multipart/form-data; boundary=BOUNDARY"
End Class

''' <summary>
''' Builds the signature service requests for one account: the account's base URL plus the path,
''' the account credentials in the X-DocuSign-Authentication header (with SendOnBehalfOf for a
''' designated sender), and the body written as head, stream content, tail.
''' </summary>
Public Class RequestHelper
    ''' <summary>
    ''' Read on every request for the base URL and the three credential values, so a change to the
    ''' account object shows up in requests built afterwards.
    ''' </summary>
    Private ReadOnly _accountInfo As AccountInfo

    Public Sub New(accountInfo As AccountInfo)
        _accountInfo = accountInfo
    End Sub

    ''' <summary>
    ''' Builds the XML credential block for the authentication header. Each value goes through
    ''' SecurityElement.Escape, so a password containing &lt; or &amp; cannot break the XML.
    ''' SendOnBehalfOf comes first and only when a designated sender is given.
    ''' </summary>
    Private Function AuthenticationHeader(designatedSender As String) As String
        Dim onBehalf As String = If(String.IsNullOrEmpty(designatedSender), "", "<SendOnBehalfOf>" & Global.System.Security.SecurityElement.Escape(designatedSender) & "</SendOnBehalfOf>")
        Return "<DocuSignCredentials>" & onBehalf &
               "<Username>" & Global.System.Security.SecurityElement.Escape(_accountInfo.Email) & "</Username>" &
               "<Password>" & Global.System.Security.SecurityElement.Escape(_accountInfo.Password) & "</Password>" &
               "<IntegratorKey>" & Global.System.Security.SecurityElement.Escape(_accountInfo.IntegratorKey) & "</IntegratorKey></DocuSignCredentials>"
    End Function

    Public Function InitializeRequest(path As String, method As String, body As String, bodyTail As String, stream As Stream, contentType As String, accept As String, designatedSender As String) As HttpWebRequest
        ' Trimming trailing slashes from the base URL stops a doubled slash: a base ending in
        ' "/1/" joined with "/envelopes" gives ".../1/envelopes".
        Dim request As HttpWebRequest = CType(WebRequest.Create(_accountInfo.BaseURL.TrimEnd("/"c) & path), HttpWebRequest)
        request.Method = method
        request.Headers.Add("X-DocuSign-Authentication", AuthenticationHeader(designatedSender))
        request.Accept = accept
        request.ContentType = contentType
        ' Method, headers and content type are all set before the request stream is opened,
        ' because HttpWebRequest refuses header changes after that. A GET never gets a body, and
        ' neither does any call whose three body parts are all empty.
        If method <> PathConstants.METHOD_GET AndAlso (Not String.IsNullOrEmpty(body) OrElse stream IsNot Nothing OrElse Not String.IsNullOrEmpty(bodyTail)) Then
            Using requestStream As Stream = request.GetRequestStream()
                ' A null head or tail is written as zero bytes, so a caller may pass only a
                ' stream.
                Dim head As Byte() = Text.Encoding.UTF8.GetBytes(If(body, ""))
                requestStream.Write(head, 0, head.Length)
                If stream IsNot Nothing Then
                    ' A seekable stream is rewound so content the caller already read is still
                    ' sent in full. A non-seekable stream is copied from wherever it currently
                    ' stands.
                    If stream.CanSeek Then stream.Position = 0
                    stream.CopyTo(requestStream)
                End If
                Dim tail As Byte() = Text.Encoding.UTF8.GetBytes(If(bodyTail, ""))
                requestStream.Write(tail, 0, tail.Length)
            End Using
        End If
        ' The request is returned unsent. Callers send it with GetResponseBody,
        ' GetResponseDocument or their own GetResponse call.
        Return request
    End Function

    ''' <summary>
    ''' The JSON variant sends only the head text, with no stream and an empty tail.
    ''' </summary>
    Public Function InitializeRequestJson(path As String, method As String, body As String, contentType As String, accept As String, designatedSender As String) As HttpWebRequest
        Return InitializeRequest(path, method, body, "", Nothing, contentType, accept, designatedSender)
    End Function

    Public Function GetResponseBody(request As HttpWebRequest) As String
        ' GetResponse throws a WebException for error status codes, so a failed call never reaches
        ' the reader.
        Using response As WebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>The value of one top-level field of the JSON reply.</summary>
    Public Function ParseDataFromResponseJson(response As WebResponse, field As String) As String
        Using reader As New StreamReader(response.GetResponseStream())
            ' A field absent from the top level gives an empty string. A string value comes back
            ' without quotes, and an object or array comes back as its JSON text.
            Dim token As JToken = JObject.Parse(reader.ReadToEnd())(field)
            Return If(token Is Nothing, "", token.ToString())
        End Using
    End Function

    ''' <summary>The text of the first element of that name in the XML reply.</summary>
    Public Function ParseDataFromResponse(response As WebResponse, field As String) As String
        Using reader As New StreamReader(response.GetResponseStream())
            ' Matches on local name only, so a namespaced element still matches. Only the first
            ' match in document order is used.
            Dim element As XElement = XDocument.Parse(reader.ReadToEnd()).Descendants().FirstOrDefault(Function(e) e.Name.LocalName = field)
            Return If(element Is Nothing, "", element.Value)
        End Using
    End Function

    ''' <summary>The reply's bytes and content type.</summary>
    Public Function GetResponseDocument(request As HttpWebRequest) As DocuSign.Document
        ' The whole reply is buffered in memory before being handed back as one byte array.
        Using response As WebResponse = request.GetResponse()
            Using ms As New MemoryStream()
                response.GetResponseStream().CopyTo(ms)
                Dim doc As New DocuSign.Document
                doc.bytes = ms.ToArray()
                doc.contentType = response.ContentType
                Return doc
            End Using
        End Using
    End Function
End Class
End Namespace
