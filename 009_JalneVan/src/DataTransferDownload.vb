' Downloads a document's binary content in chunks into a memory stream, reports progress after
' each fetch, and finally stores the bytes on the document. OnDoWork runs the fetch loop with
' retries, and RunWorkerSync runs that same work on the caller's thread.
Imports ProjectLink

Public Class DataTransferDownload
    Inherits DataTransferBase

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ' File download code
    '====================
    Sub New()
        MyBase.New()
        ' Progress and cancellation support are switched on here, and OnDoWork depends on
        ' ReportProgress.
        WorkerReportsProgress = True
        WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Runs the download on the calling thread and then raises completion with the result, no error
    ''' and no cancellation; if OnDoWork throws, the exception propagates and completion is not
    ''' raised.
    ''' </summary>
    Public Sub RunWorkerSync(e As System.ComponentModel.DoWorkEventArgs)
        OnDoWork(e)
        MyBase.OnRunWorkerCompleted(New System.ComponentModel.RunWorkerCompletedEventArgs(e.Result, Nothing, False))
    End Sub
    ''' <summary>
    ''' Gets the document binary in chunks.
    ''' </summary>
    ''' <param name="e">Argument holds the starting position of the stream.</param>
    Protected Overrides Sub OnDoWork(e As System.ComponentModel.DoWorkEventArgs)
        MyBase.OnDoWork(e)
        ' Set offset to the starting position of the download
        OffSet = Long.Parse(e.Argument)

        Dim result As Integer = 0
        ' A zero size is replaced by 1 so the percentage never divides by zero; for example, 512
        ' bytes done of 2048 gives 25.
        Dim FileSize = If(Document.DocumentSize = 0, 1, Document.DocumentSize)
        Dim displayDocSize As String = CalcFileSize(Document.DocumentSize)

        Dim buffer(ChunkSize) As Byte
        Dim bytesOut As Byte() = {}

        'Move the stream position back to the 0
        Dim File As IO.MemoryStream = New IO.MemoryStream
        File.Seek(0, System.IO.SeekOrigin.Begin)
        Dim fetchFailed As Boolean
        ' The loop ends when a fetch returns Nothing or an empty array; after a failure, OrElse
        ' skips the length check.
        Do
            Dim WorkerString As String
            fetchFailed = False
            Try
                ' A failed fetch leaves OffSet unchanged, so the next pass retries the same
                ' position.
                bytesOut = Document.GetByteData(Document, OffSet, ChunkSize)
                If bytesOut IsNot Nothing Then
                    File.Write(bytesOut, 0, bytesOut.Length)
                    OffSet += bytesOut.Length
                Else
                    'We are done with the binary transfer so break out.
                    WorkerString = $"Transfered {CalcFileSize(OffSet)} / {displayDocSize}"
                    ReportProgress(Convert.ToInt32(((Decimal.Parse(OffSet) / Decimal.Parse(FileSize)) * 100)), WorkerString)
                    Exit Do
                End If

            Catch ex As Exception
                fetchFailed = True
                ' The counter resets only after a successful fetch, so MaxRetries limits
                ' consecutive failures rather than the total.
                NumberRetries += 1
                If NumberRetries >= MaxRetries Then
                    'We need to bail here cause we could be just spinning.
                    File.Close()
                    Throw New Exception("Error occured during download, too many retries." & ex.Message)
                End If
            End Try
            WorkerString = $"Transfered {CalcFileSize(OffSet)} / {displayDocSize}"
            ReportProgress(Convert.ToInt32(((Decimal.Parse(OffSet) / Decimal.Parse(FileSize)) * 100)), WorkerString)
            If Not fetchFailed Then NumberRetries = 0
        Loop While fetchFailed OrElse bytesOut.Length > 0

        ' An empty download leaves BinaryData as Nothing rather than a zero-length array.
        If (File.Length > 0) Then
            File.Position = 0
            Document.BinaryData = New Byte(CType(File.Length, Integer) - 1) {}
            File.Read(Document.BinaryData, 0, CType(File.Length, Integer))
        Else
            Document.BinaryData = Nothing
        End If
        File.Close()
        File.Dispose()

    End Sub
End Class
