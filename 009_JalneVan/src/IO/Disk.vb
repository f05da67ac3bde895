Imports System.IO

Namespace FBIO

    ''' <summary>
    ''' Class representing functionality for dealing with Disk storage
    ''' </summary>
    <Serializable()>
    Public Class Disk
        Inherits BaseIO

        ''' <summary>
        ''' Raised when data has been acquired by an asynchronous get
        ''' </summary>
        Public Event DataAcquired(ByVal AquiredData() As Byte)

        ''' <summary>
        ''' Synchronous get
        ''' </summary>
        ''' <param name="fileName">Address of file to get</param>
        ''' <param name="offset">Offset to begin at (in bytes)</param>
        ''' <param name="byteCount">Total number of bytes to return (0 = all)</param>
        ''' <returns>The retrieved bytes, or Nothing if unsuccessful</returns>
        ''' <remarks>Default provider behavior is synchronous get</remarks>
        Public Overrides Function GetData(ByVal fileName As String, ByVal offset As Long, ByVal byteCount As Long) As Byte()
            ' Any failure, including a missing file, comes back as Nothing rather than an
            ' exception.
            Try
                Return LoadFromDisk(fileName, offset, byteCount)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Asynchronous get
        ''' </summary>
        ''' <param name="fileName">Address of file to get</param>
        ''' <remarks>Default provider behavior is synchronous get, so this always raises the DataAcquired event before returning</remarks>
        Public Overrides Function GetDataAsync(ByVal fileName As String) As Boolean
            Try
                ' The event is raised on the calling thread before this returns. An exception
                ' thrown by a DataAcquired handler is therefore also caught and reported as False.
                RaiseEvent DataAcquired(LoadFromDisk(fileName, 0, 0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Synchronous put
        ''' </summary>
        ''' <param name="destination">Destination path for file to be saved</param>
        ''' <param name="binaryData">File to be saved</param>
        ''' <returns>Success or failure of operation</returns>
        ''' <remarks>Default provider behavior is synchronous put</remarks>
        Public Overrides Function PutData(ByVal destination As String, ByVal binaryData() As Byte, ByVal offset As Long) As Long
            ' Unlike GetData, failures propagate as FBException. The result is the file's length
            ' after writing, not the number of bytes written.
            Return SaveToDisk(destination, binaryData, offset)
        End Function

#Region " Private Methods "
        ''' <summary>
        ''' Load file data from server
        ''' </summary>
        ''' <param name="inPath">Full path to source file</param>
        ''' <param name="offset">Offset to begin at (in bytes)</param>
        ''' <param name="byteCount">Total number of bytes to return (0 = all)</param>
        ''' <returns>Byte array coniaining file data</returns>
        Private Function LoadFromDisk(ByVal inPath As String, ByVal offset As Long, ByVal byteCount As Long) As Byte()
            Dim inFileData(-1) As Byte
            If Not My.Computer.FileSystem.FileExists(inPath) Then
                ' Thrown outside the Try, so a missing file is reported as
                ' IO_Document_Does_Not_Exist instead of being wrapped as a load error.
                Throw New FBException(FBEnumerations.ErrorCodes.IO_Document_Does_Not_Exist, New Exception, Nothing)
            End If

            Try
                ' For example, "C:\docs\a.pdf" gives "pdf". A path with no dot after its first
                ' character leaves m_Extension unchanged.
                If inPath.IndexOf(".", StringComparison.Ordinal) > 0 Then m_Extension = System.IO.Path.GetExtension(inPath).Trim.Replace(".", "")

                Using fsInFile As New FileStream(inPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim binInFile As New BinaryReader(fsInFile)
                binInFile.BaseStream.Position = offset

                ' Zero means the whole file, and the count is then clamped to the end. Example:
                ' for a 100-byte file, offset 40 with byteCount 0 reads 60 bytes. An offset at or
                ' past the end returns an empty array, not Nothing.
                If byteCount = 0 Then byteCount = FileLen(inPath)
                If offset + byteCount > FileLen(inPath) Then byteCount = FileLen(inPath) - offset
                ' CInt overflows above Int32.MaxValue, and that exception surfaces as
                ' IO_Document_Load_Error.
                If byteCount > 0 Then inFileData = binInFile.ReadBytes(CInt(byteCount))

                'Close streams
                fsInFile.Close()
                binInFile.Close()

                Return inFileData
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.IO_Document_Load_Error, ex, Nothing)
            End Try
        End Function
        ''' <summary>
        ''' Save file data to server
        ''' </summary>
        ''' <param name="outPath">Full path for document to be created</param>
        ''' <param name="data">Byte array containing file data to save</param>
        ''' <param name="offset">Offset at which to begin saving data</param>
        ''' <returns>Total bytes saved</returns>
        ''' <remarks>If the folder structure leading to outPath does not exist it will attempt to create it.</remarks>
        Private Function SaveToDisk(ByVal outPath As String, ByVal data() As Byte, ByVal offset As Long) As Long
            Try
                'Make sure folder exists and if not create it
                Dim folderParts() As String = outPath.Split("\"c)
                ' Blanking the last segment leaves a trailing backslash, e.g. "C:\docs\a.pdf"
                ' gives "C:\docs\". Only backslash separators are split.
                folderParts(folderParts.GetUpperBound(0)) = ""
                Dim outFolder As String = String.Join("\", folderParts)
                If Not System.IO.Directory.Exists(outFolder) Then System.IO.Directory.CreateDirectory(outFolder)

                ' A write at offset zero or below starts a new file, so no bytes from an older,
                ' longer file remain. File.Delete does not throw when the file is absent.
                If offset <= 0 Then System.IO.File.Delete(outPath)

                Using outFile As New FileStream(outPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim binaryOut As New BinaryWriter(outFile)
                Try
                    ' The stream opens at position 0, so seeking from Current lands at the offset.
                    ' Bytes beyond the written data are kept. Example: 200 bytes at offset 500
                    ' into a 1000-byte file overwrite bytes 500–699, and the call returns 1000.
                    binaryOut.BaseStream.Seek(offset, SeekOrigin.Current)
                Catch
                End Try
                binaryOut.Write(data)
                binaryOut.Close()
                outFile.Close()
                Return My.Computer.FileSystem.GetFileInfo(outPath).Length
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.IO_Document_Save_Error, ex, Nothing)
            End Try
        End Function
#End Region
    End Class

End Namespace
