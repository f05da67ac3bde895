' Turns image bytes, files and streams into System.Drawing bitmaps and images, detects TIFFs whose
' compression is JPEG, and builds TIFF output. The JPEG check asks TIFFLib for the compression
' type, and its answer picks the route. JPEG-compressed TIFFs are converted through
' TIFFLib.TIFF.GetBytesJPEG before GDI+ decodes them, while other data goes straight to GDI+.
' Multi-page TIFFs are assembled from a bitmap list with the GDI+ TIFF encoder, and a single-page
' TIFF around JPEG bytes is built by chaining directory entries with MakeDir and writing them
' through TIFFLib. The check helpers swallow errors and answer False or Nothing, while the loaders
' wrap failures in NonLoggableException.
Imports System.ServiceModel
Imports Xceed.Words.NET
Imports ProjectLink
Imports System.Text
Imports TIFFLib = EvraLin

<Serializable>
Public Class FBImageUtility

    Private Shared oLock As New Object

#Region "Bitmap Retreival Functions"

    ''' <summary>
    ''' Same as the two-argument overload with checkJPEG False, so the bytes go straight to GDI+
    ''' with no compression check.
    ''' </summary>
    Public Shared Function GetBitmap(m_BinaryData() As Byte) As System.Drawing.Bitmap

        Return GetBitmap(m_BinaryData, False)

    End Function

    ''' <summary>
    ''' When checkJPEG is True and the compression check reports JPEG, the bytes are converted
    ''' through TIFFLib first; otherwise GDI+ decodes them as given. IsJpegEncoded returns False on
    ''' any exception, so data whose compression can't be read, null included, falls to the plain
    ''' path, where null returns Nothing.
    ''' </summary>
    Public Shared Function GetBitmap(m_BinaryData() As Byte, checkJPEG As Boolean) As System.Drawing.Bitmap

        If checkJPEG AndAlso IsJpegEncoded(m_BinaryData) Then
            Try
                Dim bytes() As Byte = TIFFLib.TIFF.GetBytesJPEG(m_BinaryData)
                ' The stream is left open because GDI+ needs the source stream to stay open for
                ' the lifetime of an image loaded from it.
                Dim ms As New System.IO.MemoryStream(bytes)
                Return CType(System.Drawing.Image.FromStream(ms), System.Drawing.Bitmap)
            Catch ex As Exception
                ' Errors on this path carry the bitmap generation error code and the inner
                ' exception; the plain path below keeps only the message.
                Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Generating_Bitmap_Using_MagickImage, ex.Message, ex)
            End Try
        Else
            Try
                If m_BinaryData Is Nothing Then Return Nothing
                Dim objectMemoryStream As New System.IO.MemoryStream
                objectMemoryStream.Write(m_BinaryData, 0, m_BinaryData.Length)
                Return New System.Drawing.Bitmap(objectMemoryStream)
            Catch ex As Exception
                Throw New NonLoggableException(ex.Message)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Unlike GetBitmap, this always runs the compression check, but JPEG-compressed data is handed
    ''' to GDI+ unchanged rather than converted through TIFFLib.
    ''' </summary>
    Public Shared Function GetImage(m_BinaryData() As Byte) As System.Drawing.Image

        If IsJpegEncoded(m_BinaryData) Then
            Try
                Dim ms As New System.IO.MemoryStream(m_BinaryData)
                Return System.Drawing.Image.FromStream(ms)
            Catch ex As Exception
                Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Generating_Bitmap_Using_MagickImage, ex.Message, ex)
            End Try
        Else
            Try
                If m_BinaryData Is Nothing Then Return Nothing
                Dim ms As New System.IO.MemoryStream(m_BinaryData)
                ' True keeps embedded color management and False skips GDI+ validation of the
                ' image data, so a damaged image may only fail later when it is drawn.
                Return System.Drawing.Image.FromStream(ms, True, False)
            Catch ex As Exception
                Throw New NonLoggableException(ex.Message)
            End Try
        End If

    End Function

    ''' <summary>
    ''' GDI+ gets the file first; only when that throws and the file is a TIFF by extension with
    ''' JPEG compression is it re-read through TIFFLib. Any other failure is rethrown with the
    ''' original message.
    ''' </summary>
    Public Shared Function GetBitmap(FilePath As String) As System.Drawing.Bitmap

        Try

            Return New System.Drawing.Bitmap(FilePath)

        Catch ex As Exception
            If IsJpegEncodedTIFF(FilePath) Then
                Try
                    Dim bytes() As Byte = TIFFLib.TIFF.GetBytesJPEG(FilePath)
                    Dim ms As New System.IO.MemoryStream(bytes)
                    Return CType(System.Drawing.Image.FromStream(ms), System.Drawing.Bitmap)
                Catch x As Exception
                    Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Generating_Bitmap_Using_MagickImage, x.Message, x)
                End Try
            Else
                Throw New NonLoggableException(ex.Message)
            End If
        End Try

    End Function

    ''' <summary>
    ''' GDI+ reads the stream directly; if that fails, the whole stream is read into bytes and
    ''' retried through the byte overload, which skips the JPEG check.
    ''' </summary>
    Public Shared Function GetBitmap(MS As System.IO.Stream) As System.Drawing.Bitmap

        Try
            Return New System.Drawing.Bitmap(MS)
        Catch e As Exception
            ' The failed constructor may have moved the position, so the stream is rewound before
            ' the full read.
            MS.Position = 0
            Try
                ' Disposing the BinaryReader closes the underlying stream, so on this path the
                ' caller's stream is closed on return.
                Using BR As New System.IO.BinaryReader(MS)
                    Dim arBinaryData As Byte() = BR.ReadBytes(MS.Length)
                    Return GetBitmap(arBinaryData)
                End Using
            Catch ex As Exception
                Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Generating_Bitmap_Using_MagickImage, ex.Message, ex)
            End Try
        End Try

    End Function

    ''' <summary>
    ''' JPEG-compressed TIFFs come back as the bytes TIFFLib converts them to; any other file comes
    ''' back from the Disk helper's GetData.
    ''' </summary>
    Public Shared Function GetBinaryData(FilePath As String) As Byte()

        Try
            If IsJpegEncodedTIFF(FilePath) Then
                Return TIFFLib.TIFF.GetBytesJPEG(FilePath)
            Else
                Dim localDisk As New JalneVan.FBIO.Disk
                Return localDisk.GetData(FilePath, 0, 0)
            End If
        Catch ex As Exception
            Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Reading_Binary_Data, ex.Message, ex)
        End Try

    End Function

#End Region

#Region "File Type Check Functions"

    ''' <summary>
    ''' Decides by extension only, ignoring case and the dot: "scan.tif" and "SCAN.TIFF" give True,
    ''' while "scan.jpg" or no extension gives False. A null path makes GetExtension return Nothing,
    ''' so ToUpper throws and the catch returns False.
    ''' </summary>
    Public Shared Function IsTIFF(FilePath As String) As Boolean

        Try
            Dim ext As String = String.Empty
            ext = System.IO.Path.GetExtension(FilePath).ToUpper.Trim.Replace(".", String.Empty)
            If ext.Length = 0 Then Return False
            If ext = "TIF" OrElse ext = "TIFF" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The extension check runs first, so the compression read through TIFFLib is attempted only
    ''' for .tif and .tiff files.
    ''' </summary>
    Public Shared Function IsJpegEncodedTIFF(FilePath As String) As Boolean

        Try
            If FBImageUtility.IsTIFF(FilePath) Then
                Return FBImageUtility.IsJpegEncoded(FilePath)
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True for the library's old and new JPEG compression values and the two further raw codes
    ''' listed; any failure to read the compression gives False.
    ''' </summary>
    Public Shared Function IsJpegEncoded(FilePath As String) As Boolean

        Try
            Dim CT As TIFFLib.Models.CompressionType = TIFFLib.TIFF.GetCompression(FilePath)
            Return CT = TIFFLib.Models.CompressionType.COMPRESSION_NEW_JPEG _
                OrElse CT = TIFFLib.Models.CompressionType.COMPRESSION_OLD_JPEG _
                OrElse CT = 34712 _
                OrElse CT = 34661

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Byte-array form of the same compression check, with the same four accepted values and False
    ''' on any exception.
    ''' </summary>
    Public Shared Function IsJpegEncoded(m_BinaryData As Byte()) As Boolean

        Try
            Dim CT As TIFFLib.Models.CompressionType = TIFFLib.TIFF.GetCompression(m_BinaryData)
            Return CT = TIFFLib.Models.CompressionType.COMPRESSION_NEW_JPEG _
                OrElse CT = TIFFLib.Models.CompressionType.COMPRESSION_OLD_JPEG _
                OrElse CT = 34712 _
                OrElse CT = 34661

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Shared Function IsJpegEncoded(MS As System.IO.Stream) As Boolean

        Try
            ' Reading starts at the stream's current position, which is restored afterwards. The
            ' reader is not disposed, so the stream stays open.
            Dim startPosition As Long = MS.Position
            Dim BR As New System.IO.BinaryReader(MS)
            ' ReadBytes is asked for the full length, but from a nonzero start it returns only the
            ' bytes that remain.
            Dim arBinaryData As Byte() = BR.ReadBytes(MS.Length)
            MS.Position = startPosition
            Dim CT As TIFFLib.Models.CompressionType = TIFFLib.TIFF.GetCompression(arBinaryData)
            Return CT = TIFFLib.Models.CompressionType.COMPRESSION_NEW_JPEG _
                OrElse CT = TIFFLib.Models.CompressionType.COMPRESSION_OLD_JPEG _
                OrElse CT = 34712 _
                OrElse CT = 34661

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "GetJPEGBytes Functions"

    ''' <summary>
    ''' All three overloads return Nothing instead of throwing when TIFFLib cannot produce JPEG
    ''' bytes, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function GetJPEGBytes(FilePath As String) As Byte()

        Try
            Return TIFFLib.TIFF.GetBytesJPEG(FilePath)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Shared Function GetJPEGBytes(FileBytes() As Byte) As Byte()

        Try
            Return TIFFLib.TIFF.GetBytesJPEG(FileBytes)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Shared Function GetJPEGBytes(FileStream As System.IO.MemoryStream) As Byte()

        Try
            Return TIFFLib.TIFF.GetBytesJPEG(FileStream)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

#Region "HasPage"

    ''' <summary>
    ''' A missing file gives False, and an existing file that isn't a TIFF is assumed to have a page
    ''' without being opened. A TIFF is parsed by TIFFLib and has a page exactly when FirstPage is
    ''' set. Read failures are rethrown rather than turned into False.
    ''' </summary>
    Public Shared Function HasPage(FilePath As String) As Boolean

        Try
            If Not System.IO.File.Exists(FilePath) Then
                Return False
            ElseIf Not IsTIFF(FilePath) Then
                Return True
            Else
                Dim image As TIFFLib.Models.Document = TIFFLib.TIFF.Read(FilePath)
                If image.FirstPage Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Reading_Binary_Data, ex.Message, ex)
        End Try

    End Function

#End Region

#Region "MultiPage Tiff Creation"

    ''' <summary>
    ''' The first bitmap is saved with MultiFrame, each later one is appended with
    ''' FrameDimensionPage, and Flush ends the output. For three bitmaps, page 0 is saved, pages 1
    ''' and 2 are added through SaveAdd on the first bitmap, then Flush runs. An empty list leaves
    ''' objBitmap Nothing, so the final SaveAdd throws and surfaces as NonLoggableException.
    ''' </summary>
    Public Shared Function GetMultiPageBinaryData(m_BitmapList As List(Of System.Drawing.Bitmap)) As Byte()

        Try
            If m_BitmapList Is Nothing Then
                Throw New System.ArgumentNullException("m_BitmapList", "paramater shouldn't be null")
            End If

            Dim arBinaryData As Byte() = Nothing
            Dim MS As New System.IO.MemoryStream
            Dim page As Integer = 0
            Dim objBitmap As System.Drawing.Bitmap = Nothing

            Dim eInfo As System.Drawing.Imaging.ImageCodecInfo = JalneVan.FBImaging.GetEncoderInfo("image/tiff")
            Dim eParams As System.Drawing.Imaging.EncoderParameters = New System.Drawing.Imaging.EncoderParameters(2)
            Dim bIsNotWhiteBlack As Boolean = False

            ' One bitmap that is not 1bpp indexed sets bIsNotWhiteBlack. Only when every
            ' bitmap is 1bpp indexed does the second compression value apply.
            For Each bit As System.Drawing.Bitmap In m_BitmapList
                ' One bitmap that isn't 1bpp indexed is enough to decide, so the loop stops at the
                ' first such bitmap.
                If Not (bit.PixelFormat = System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                    bIsNotWhiteBlack = True
                    Exit For
                End If
            Next
            ' This choice goes only into the parameters of the first save. Two black-and-white
            ' scans give CCITT4, while one color page among them gives LZW.
            If bIsNotWhiteBlack Then
                eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Compression, System.Drawing.Imaging.EncoderValue.CompressionLZW)
            Else
                eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Compression, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
            End If

            eParams.Param(1) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, System.Drawing.Imaging.EncoderValue.MultiFrame)

            Dim encodeParams As System.Drawing.Imaging.EncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)
            encodeParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, System.Drawing.Imaging.EncoderValue.FrameDimensionPage)

            Dim endeParams As System.Drawing.Imaging.EncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)
            endeParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, System.Drawing.Imaging.EncoderValue.Flush)

            For Each bitmap As System.Drawing.Bitmap In m_BitmapList
                If page = 0 Then
                    ' The first bitmap holds the multi-frame encoder session, so every later page
                    ' is added through it rather than saved on its own.
                    objBitmap = bitmap
                    objBitmap.Save(MS, eInfo, eParams)
                Else
                    objBitmap.SaveAdd(bitmap, encodeParams)
                End If
                page = page + 1
            Next
            ' Flush closes the multi-frame output, which has to happen before the stream's bytes
            ' are copied out.
            objBitmap.SaveAdd(endeParams)
            arBinaryData = MS.ToArray()
            MS.Close()
            MS.Dispose()
            Return arBinaryData
        Catch ex As Exception
            Throw New NonLoggableException(FBEnumerations.ErrorCodes.Error_Reading_Binary_Data, ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Wraps JPEG bytes as a single-page TIFF whose image data is those bytes unchanged. GDI+ reads
    ''' the JPEG only for width, height and resolution, then directory entries are chained with
    ''' MakeDir and TIFFLib writes the document.
    ''' </summary>
    Public Shared Function BuildJPEGTIFF(jpegBytes() As Byte) As Byte()

        Dim d As New TIFFLib.Models.Document()
        Dim dt As TIFFLib.Models.Directory_TIFF = Nothing
        Dim p As TIFFLib.Models.Page = Nothing

        Dim jpegStream As New System.IO.MemoryStream(jpegBytes)
        Dim m_image As System.Drawing.Image = System.Drawing.Image.FromStream(jpegStream)
        Dim width As Integer = m_image.Width
        Dim height As Integer = m_image.Height
        ' CInt rounds the DPI to the nearest integer, so 72.4 becomes 72.
        Dim bitsX As Integer = CInt(m_image.HorizontalResolution)
        Dim bitsY As Integer = CInt(m_image.VerticalResolution)
        m_image.Dispose()
        jpegStream.Dispose()

        'build header
        d.Header = New TIFFLib.Models.Header()
        d.Header.Values.MagicNumber = 18761 ' TIFF_MAGIC_NUMBER_LE
        d.Header.Values.Version = 42 ' TIFF_VERSION

        'Build First Page
        p = New TIFFLib.Models.Page()
        d.FirstPage = p
        ' This must match the number of MakeDir calls below, which is seventeen.
        p.DirEntryCount = 17

        'Build JPeg Tiff directories
        dt = MakeDir(dt, 1, 254, 4, 0)
        ' The first entry heads the chain; each later MakeDir call links its new entry behind the
        ' previous one.
        p.FirstDirEntry = dt

        dt = MakeDir(dt, 1, 256, 4, width)
        dt = MakeDir(dt, 1, 257, 4, height)
        dt = MakeDir(dt, 3, 258, 3, 0)
        ' Data set after a MakeDir call belongs to the entry just created, and DataLength is kept
        ' equal to its size.
        dt.Data = New Byte(5) {8, 0, 8, 0, 8, 0}
        dt.DataLength = dt.Data.Length
        dt = MakeDir(dt, 1, 259, 3, 6)
        dt = MakeDir(dt, 1, 262, 3, 6)
        dt = MakeDir(dt, 1, 273, 4, 0)

        ' The JPEG bytes themselves become this entry's data, so the output embeds the input
        ' unchanged.
        dt.Data = jpegBytes
        dt.DataLength = dt.Data.Length

        dt = MakeDir(dt, 1, 277, 3, 3)
        dt = MakeDir(dt, 1, 278, 4, height)
        dt = MakeDir(dt, 1, 279, 4, jpegBytes.Length)
        dt = MakeDir(dt, 1, 282, 5, 0)

        'Horizontal resolution, value is straight from header
        Dim dataX As Byte() = New Byte(7) {}
        dt.Data = dataX
        dt.DataLength = dt.Data.Length

        ' Each resolution is stored as two 4-byte integers, numerator then a denominator of 1, in
        ' the machine's byte order from BitConverter; 300 DPI gives 300 and 1.
        Array.Copy(BitConverter.GetBytes(bitsX), 0, dt.Data, 0, 4) 'numerator
        Array.Copy(BitConverter.GetBytes(1), 0, dt.Data, 4, 4) 'denominator
        dt = MakeDir(dt, 1, 283, 5, 0)

        'Vertical resolution, value is straight from header
        Dim dataY As Byte() = New Byte(7) {}
        ' dt now refers to the entry made just above, so this buffer belongs to that entry and not
        ' the horizontal one.
        dt.Data = dataY
        dt.DataLength = dt.Data.Length

        Array.Copy(BitConverter.GetBytes(bitsY), 0, dt.Data, 0, 4)
        Array.Copy(BitConverter.GetBytes(1), 0, dt.Data, 4, 4)

        dt = MakeDir(dt, 1, 284, 3, 1)
        dt = MakeDir(dt, 1, 296, 3, 2)
        dt = MakeDir(dt, 1, 512, 3, 1)
        dt = MakeDir(dt, 1, 513, 4, 0)
        dt = MakeDir(dt, 1, 514, 4, jpegBytes.Length)

        'write data to stream
        Using ws As New System.IO.MemoryStream()
            ' The Using block disposes the memory stream only after ToArray has copied its bytes
            ' out.
            TIFFLib.TIFF.Write(d, ws)
            Return ws.ToArray()
        End Using

    End Function

    ''' <summary>
    ''' Creates one directory entry from count, tag, type and offset and, when a previous entry is
    ''' given, links the new one as its Next. Returning the new entry lets callers keep chaining by
    ''' reassigning their variable, as BuildJPEGTIFF does; passing Nothing starts a new chain.
    ''' </summary>
    <CLSCompliant(False)>
    Public Shared Function MakeDir(parentDir As TIFFLib.Models.Directory_TIFF, count As Short, tagCode As Short, type As Short, offset As Integer) As TIFFLib.Models.Directory_TIFF

        Dim dt As New TIFFLib.Models.Directory_TIFF()
        dt.Values.Count = count
        dt.Values.Tag = tagCode
        dt.Values.Type = type
        dt.Values.Offset = offset

        If parentDir IsNot Nothing Then
            parentDir.Next = dt
        End If

        Return dt

    End Function
#End Region

End Class
