''' <summary>
''' Moves a document's binary data in chunks on a background worker. The download and upload
''' workers share the document, the chunk size in bytes, the current offset and the retry count.
''' </summary>
Public MustInherit Class DataTransferBase
    Inherits System.ComponentModel.BackgroundWorker

    Public Property Document As Document
    Public Property ChunkSize As Integer = 262144
    Public Property MaxRetries As Integer = 3
    Protected OffSet As Long
    Protected NumberRetries As Integer

    ''' <summary>A byte count for display: 512 gives "512 B", 2048 gives "2 KB", 3145728 gives "3 MB".</summary>
    Protected Shared Function CalcFileSize(ByVal Bytes As Long) As String
        If Bytes < 1024 Then Return Bytes & " B"
        If Bytes < 1048576 Then Return Math.Round(Bytes / 1024, 1) & " KB"
        Return Math.Round(Bytes / 1048576, 1) & " MB"
    End Function
End Class
