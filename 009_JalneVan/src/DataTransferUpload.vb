''' <summary>
''' Pushes a document's BinaryData to storage in chunks of ChunkSize bytes, starting at the offset
''' given as the worker argument, and reports progress after each chunk.
''' </summary>
Public Class DataTransferUpload
    Inherits DataTransferBase

    Sub New()
        MyBase.New()
        WorkerReportsProgress = True
        WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Runs the upload on the calling thread, then raises the completed event.
    ''' </summary>
    Public Sub RunWorkerSync(e As System.ComponentModel.DoWorkEventArgs)
        OnDoWork(e)
        MyBase.OnRunWorkerCompleted(New System.ComponentModel.RunWorkerCompletedEventArgs(e.Result, Nothing, False))
    End Sub

    Protected Overrides Sub OnDoWork(e As System.ComponentModel.DoWorkEventArgs)
        MyBase.OnDoWork(e)
        OffSet = Long.Parse(e.Argument)
        Dim data As Byte() = If(Document.BinaryData, New Byte() {})
        Dim total As Long = Math.Max(1, data.LongLength)
        Do While OffSet < data.LongLength
            Dim count As Integer = CInt(Math.Min(ChunkSize, data.LongLength - OffSet))
            Dim chunk(count - 1) As Byte
            Array.Copy(data, OffSet, chunk, 0, count)
            Try
                Document.SaveByteData(Document, OffSet, chunk)
                OffSet += count
            Catch ex As Exception
                NumberRetries += 1
                If NumberRetries >= MaxRetries Then Throw New Exception("Error occured during upload, too many retries." & ex.Message)
            End Try
            ReportProgress(CInt(OffSet * 100 / total), $"Transfered {CalcFileSize(OffSet)} / {CalcFileSize(data.LongLength)}")
        Loop
    End Sub
End Class
