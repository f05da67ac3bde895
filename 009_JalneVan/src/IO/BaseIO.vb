Imports System.IO
Imports System.Net

Namespace FBIO
    ''' <summary>
    ''' Reads and writes bytes addressed by a source string; GetData with only a source asks for
    ''' offset 0 and count 0, which Web takes as the whole body. Subclasses fill in m_Extension.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class BaseIO
        Protected m_Extension As String = ""

        Public MustOverride Function GetData(ByVal DataSource As String, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Byte()
        Public MustOverride Function GetDataAsync(ByVal DataSource As String) As Boolean
        ''' <summary>
        ''' The whole source (from offset 0, all bytes).
        ''' </summary>
        Public Function GetData(ByVal DataSource As String) As Byte()
            Return GetData(DataSource, 0, 0)
        End Function
        Public MustOverride Function PutData(ByVal DataDestination As String, ByVal BinaryData() As Byte, ByVal ByteOffset As Long) As Long
        Public ReadOnly Property Extension() As String
            Get
                Return m_Extension
            End Get
        End Property
        Protected Event DataAcquired(ByVal AquiredData() As Byte)
    End Class

    ''' <summary>
    ''' Reads and writes through WebRequest; read failures come back as Nothing rather than
    ''' exceptions, and the first response read fixes Extension for all later calls on the same
    ''' instance.
    ''' </summary>
    <Serializable()>
    Public Class Web
        Inherits BaseIO
        ''' <summary>
        ''' Shadows the protected base event with a public one, so RaiseEvent here and outside
        ''' handlers use this event, not BaseIO's.
        ''' </summary>
        Public Shadows Event DataAcquired(ByVal AquiredData() As Byte)

        ''' <summary>
        ''' Any exception, including a URL that WebRequest.Create rejects, is caught and turned into
        ''' Nothing.
        ''' </summary>
        Public Overrides Function GetData(ByVal URLAddress As String, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Byte()
            Try
                Return LoadFromURL(URLAddress, ByteOffset, ByteCount)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Loads the whole resource on the calling thread and raises DataAcquired with it before
        ''' returning True; the bytes are Nothing if the request itself failed.
        ''' </summary>
        Public Overrides Function GetDataAsync(ByVal URLAddress As String) As Boolean 'True = Queued ; False = Error
            Try
                RaiseEvent DataAcquired(LoadFromURL(URLAddress, 0, 0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' ByteOffset is not used; the whole array is sent and its byte count returned.
        ''' </summary>
        Public Overrides Function PutData(ByVal DataDestination As String, ByVal BinaryData() As Byte, ByVal ByteOffset As Long) As Long
            Return SendToURL(DataDestination, BinaryData)
        End Function
        Private Function LoadFromURL(ByVal URL As String, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Byte()
            Dim WebRequestObject As Net.WebRequest
            Dim WebResponseObject As Net.WebResponse
            Dim ResponseStream As BinaryReader
            Dim ResultingData() As Byte

            WebRequestObject = Net.WebRequest.Create(URL)
            Try
                ' A failed request returns Nothing here; later failures propagate and GetData
                ' turns them into Nothing too.
                WebResponseObject = WebRequestObject.GetResponse
            Catch ex As Exception
                Return Nothing
            End Try

            Try
            ' Runs only while m_Extension is empty, so a second URL on the same instance keeps the
            ' first extension.
            If m_Extension = "" Then
                'if there is no file extension info yet then this is either an image or a normal URL
                If WebResponseObject.ContentType.ToUpper.IndexOf("IMAGE/") > -1 Then
                    'this is an image we can determine the extension from the header
                    Dim arrTypes As String() = WebResponseObject.ContentType.ToUpper.Split("/"c)
                    ' For "image/png" the upper-cased type splits into IMAGE and PNG, giving
                    ' "PNG".
                    m_Extension = arrTypes(1)
                Else
                    'this is a normal web file, so try to determine extension
                    Dim UrlPath As String = WebRequestObject.RequestUri.AbsolutePath
                    ' Takes the text after the last dot only when that dot follows the last slash:
                    ' "/docs/report.pdf" gives "pdf" in its original case, while "/v1.2/file"
                    ' gives nothing.
                    If UrlPath.LastIndexOf(".") > UrlPath.LastIndexOf("/") Then
                        m_Extension = UrlPath.Substring((UrlPath.LastIndexOf(".") + 1))
                    End If
                End If
            End If

            ResponseStream = New BinaryReader(WebResponseObject.GetResponseStream)
            Try 'Bug in .Net 1.1 with this following statement for specific Compact Framework devices (Sharp ZAURUS)
                ResponseStream.BaseStream.Position = ByteOffset
            Catch ex As Exception
                ' A network stream cannot seek: the bytes before the offset are read past instead.
                ResponseStream.ReadBytes(CInt(ByteOffset))
            End Try
            ' Count 0 means the rest of the body as given by ContentLength, which is -1 when the
            ' server sends no length.
            If ByteCount = 0 Then ByteCount = WebResponseObject.ContentLength

            ' With an unknown length, reads 4096-byte chunks until ReadBytes returns none,
            ' collecting them in memory.
            If ByteCount < 0 Then
                Dim BodyBuffer As New MemoryStream
                Dim Chunk() As Byte = ResponseStream.ReadBytes(4096)
                Do While Chunk.Length > 0
                    BodyBuffer.Write(Chunk, 0, Chunk.Length)
                    Chunk = ResponseStream.ReadBytes(4096)
                Loop
                ResultingData = BodyBuffer.ToArray()
            Else
                ' ReadBytes returns fewer bytes than asked for if the body ends first.
                ResultingData = ResponseStream.ReadBytes(CInt(ByteCount))
            End If

            Finally
                ' Closes the response whether reading succeeds or throws; exceptions still reach
                ' the caller.
                WebResponseObject.Close()
            End Try
            Return ResultingData
        End Function
        Private Function SendToURL(ByVal URL As String, ByVal FileData() As Byte) As Long
            Dim objRequest As HttpWebRequest
            Dim ReqStream As Stream
            Dim ReqWrite As StreamWriter

            objRequest = CType(Net.WebRequest.Create(URL), HttpWebRequest)
            objRequest.Method = "PUT"
            ' Buffering lets the request learn the body length before anything is sent.
            objRequest.AllowWriteStreamBuffering = True

            ReqStream = objRequest.GetRequestStream
            ReqWrite = New StreamWriter(ReqStream)

            ' Writing to BaseStream bypasses the StreamWriter's text encoding, so the bytes go out
            ' unchanged.
            If FileData IsNot Nothing Then ReqWrite.BaseStream.Write(FileData, 0, FileData.Length) 'Binary POST of the image.
            ReqWrite.Close()
            ReqStream.Close()

            ' GetResponse sends the request and waits for the reply; an HTTP error status throws a
            ' WebException, which reaches the caller because PutData has no Catch.
            objRequest.GetResponse().Close()

            ' A Nothing array sends an empty body and reports 0.
            If FileData Is Nothing Then Return 0
            Return FileData.Length
        End Function
    End Class
End Namespace
