' Wraps a stream, a content type and a file name as an HttpPostedFileBase, so code that expects an
' uploaded file can read its content from any stream.
Imports System.IO
Imports System.Web

Public Class MFile
    Inherits HttpPostedFileBase

    Private ReadOnly _stream As Stream
    Private ReadOnly _contentType As String
    Private ReadOnly _filename As String

    Public Sub New(stream As Stream, contentType As String, filename As String)
        _stream = stream
        _contentType = contentType
        _filename = filename
    End Sub

    Public Overrides ReadOnly Property ContentLength() As Integer
        Get
            ' The stream must support Length, and CInt overflows above Integer.MaxValue bytes.
            Return CInt(_stream.Length)
        End Get
    End Property

    Public Overrides ReadOnly Property ContentType() As String
        Get
            Return _contentType
        End Get
    End Property

    Public Overrides ReadOnly Property FileName() As String
        Get
            Return _filename
        End Get
    End Property

    Public Overrides ReadOnly Property InputStream() As Stream
        Get
            Return _stream
        End Get
    End Property

    Public Overrides Sub SaveAs(filename As String)
        ' CreateNew throws if the target file already exists, and copying starts at the stream's
        ' current position, so a stream that was already read gives a short file.
        Using fileStream = System.IO.File.Open(filename, FileMode.CreateNew)
            _stream.CopyTo(fileStream)
        End Using
    End Sub
End Class
