' Exports documents and images as ZIP archives or multi-page TIFF data. The GDI+ TIFF routines
' first scan their inputs to pick one compression for every page, CCITT4 when each scanned bitmap
' is 1bpp indexed and LZW otherwise. They then save the first page with the MultiFrame flag,
' append further pages with FrameDimensionPage and close with Flush, the order the GDI+ TIFF
' encoder requires. The file-writing and Bitmap-returning Document overloads go through
' SaveToMultiPageTIFFwithAnnotation, which renders pages with Document.GetBITMAP, while the
' withoutAnnotation routines merge TIFF bytes through the EvraLin TIFF library and fall back to
' Compression to re-encode a document that library cannot read.
Imports System.Data.SqlClient
Imports JalneVan.Core
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Aspose.Words
Imports CyreRa
Imports Script64

Partial Public Class FBFunctions

    ''' <summary>
    ''' Adds every non-empty path in IODocs to the archive, creating the zip file on disk first when
    ''' it is absent so that ZipArchive has a file to open. Entries are deflated and encrypted with
    ''' password. The result is IODocs.Length, so skipped blanks still count: {"a.tif", "", "b.tif"}
    ''' zips two files and returns 3.
    ''' </summary>
    Friend Shared Function ZIPPagesWithPassword(IODocs() As String, zipFilename As String, password As String) As Integer
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

        Dim zipDiskFile As New Xceed.FileSystem.DiskFile(zipFilename)
        If Not zipDiskFile.Exists Then
            zipDiskFile.Create()
        End If
        Dim zipFile As New Xceed.Zip.ZipArchive(zipDiskFile)
        zipFile.DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Deflated
        zipFile.DefaultEncryptionPassword = password
        zipFile.AllowSpanning = False


        ' UBound is the last index, so a one-element array runs this loop once.
        For I = 0 To UBound(IODocs)
            If Not IODocs(I) = "" Then
                Dim TDisk1 As New Xceed.FileSystem.DiskFile(IODocs(I))
                ' The True argument lets an entry of the same name already in the archive be
                ' replaced.
                TDisk1.CopyTo(zipFile, True)
            End If
        Next
        Return IODocs.Length
    End Function

    ''' <summary>
    ''' Works like ZIPPagesWithPassword on a list, except that encryption is set only when password
    ''' has non-whitespace content, and no entry is filtered out, so every string in fileList
    ''' reaches DiskFile as it is.
    ''' </summary>
    Friend Shared Sub ZIPFiles(fileList As List(Of String), zipFilename As String, password As String)
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

        Dim zipDiskFile As New Xceed.FileSystem.DiskFile(zipFilename)
        If Not zipDiskFile.Exists Then
            zipDiskFile.Create()
        End If
        Dim zipFile As New Xceed.Zip.ZipArchive(zipDiskFile)
        zipFile.DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Deflated
        If (Not String.IsNullOrWhiteSpace(password)) Then zipFile.DefaultEncryptionPassword = password
        zipFile.AllowSpanning = False

        For Each strFile In fileList
            Dim TDisk1 As New Xceed.FileSystem.DiskFile(strFile)
            TDisk1.CopyTo(zipFile, True)
        Next
    End Sub

    ''' <summary>
    ''' Forwards to the two-argument ZIPPages only when Key equals the fixed string; any other key
    ''' falls through the function and returns the Integer default of 0.
    ''' </summary>
    Public Shared Function ZIPPages(ByVal IODocs() As String, ByVal zipFilename As String, ByVal Key As String) As Integer
        If Key = "{AE46C2BA-775E-4e64-BD81-6E07A853E776}" Then
            Return ZIPPages(IODocs, zipFilename)
        End If
    End Function

    ''' <summary>
    ''' Writes the images to ToFile as one multi-page TIFF and returns ToFile. Pages are taken from
    ''' bmp(1) onward, each frame of each image becoming one page; element 0 is not written, so
    ''' bmp(1) must exist.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFF(ByVal bmp() As System.Drawing.Image, ByVal ToFile As String) As String

        Dim EncoderParams As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams1 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams2 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams3 As System.Drawing.Imaging.EncoderParameters
        Dim myEncoderCompression As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Compression
        Dim myEncoderSave As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.SaveFlag
        Dim bitdepthOver1bit As Boolean = False

        Dim iTemp As Integer
        ' If any image from index 1 up is not 1bpp indexed, every page is written with LZW. Only
        ' when all are 1bpp indexed is CCITT4 used.
        For iTemp = 1 To UBound(bmp)
            If Not (bmp(iTemp).PixelFormat = Imaging.PixelFormat.Format1bppIndexed) Then
                bitdepthOver1bit = True
                Exit For
            End If
        Next iTemp

        EncoderParams = New System.Drawing.Imaging.EncoderParameters(1)
        ' EncoderParams1 drives the first Save (compression plus MultiFrame), EncoderParams2 every
        ' appended frame (compression plus FrameDimensionPage), and EncoderParams3 carries only
        ' the Flush flag.
        EncoderParams1 = New System.Drawing.Imaging.EncoderParameters(2)
        EncoderParams2 = New System.Drawing.Imaging.EncoderParameters(2)
        EncoderParams3 = New System.Drawing.Imaging.EncoderParameters(1)

        ' Both the first-page and the appended-page parameter sets get the same compression, so
        ' the whole file uses one scheme.
        If bitdepthOver1bit Then
            EncoderParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression, System.Drawing.Imaging.EncoderValue.CompressionLZW)
            EncoderParams1.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression, System.Drawing.Imaging.EncoderValue.CompressionLZW)
        Else
            EncoderParams2.Param(0) =
                New System.Drawing.Imaging.EncoderParameter(myEncoderCompression, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
            EncoderParams1.Param(0) =
                New System.Drawing.Imaging.EncoderParameter(myEncoderCompression, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)

        End If

        EncoderParams1.Param(1) =
            New System.Drawing.Imaging.EncoderParameter(myEncoderSave, System.Drawing.Imaging.EncoderValue.MultiFrame)

        EncoderParams2.Param(1) =
            New System.Drawing.Imaging.EncoderParameter(myEncoderSave, System.Drawing.Imaging.EncoderValue.FrameDimensionPage)

        EncoderParams3.Param(0) =
            New System.Drawing.Imaging.EncoderParameter(myEncoderSave, System.Drawing.Imaging.EncoderValue.Flush)

        ' x is a new Bitmap copied from bmp(1); it owns the open TIFF file and every later page is
        ' appended through it. The Using block disposes it after the Flush.
        Using x As New Bitmap(bmp(1))

            'Save the first page first
            x.Save(ToFile, FBImaging.GetEncoderInfo("image/tiff"), EncoderParams1)

            'Save each page of the first image as a separate page
            Dim dim4 As FrameDimension
            Dim NoOfPages As Integer
            dim4 = New FrameDimension(bmp(1).FrameDimensionsList(0))
            ' GetFrameCount minus one is the last frame index: 3 frames give NoOfPages 2, and the
            ' loop below adds frames 1 and 2, because the first page was already written by the
            ' Save from x.
            NoOfPages = bmp(1).GetFrameCount(dim4) - 1 'Zero based

            'Start at page [1]
            For iTemp = 1 To NoOfPages
                bmp(1).SelectActiveFrame(dim4, iTemp) 'First image selection updated to increment
                x.SaveAdd(bmp(1), EncoderParams2)
            Next iTemp

            Dim iImage As Integer
            For iImage = 2 To UBound(bmp)
                'now loop thru the other images adding each as a separate page
                dim4 = New FrameDimension(bmp(iImage).FrameDimensionsList(0))
                ' Unlike the first image, every frame from 0 is added here: a 2-frame image adds
                ' frames 0 and 1.
                NoOfPages = bmp(iImage).GetFrameCount(dim4)
                Dim iCounter As Integer
                'Each image could have multiple pages (frames) so work thru each of those
                For iCounter = 0 To NoOfPages - 1
                    bmp(iImage).SelectActiveFrame(dim4, iCounter) 'Double iteration to account for multiple pages (frames)
                    x.SaveAdd(bmp(iImage), EncoderParams2)
                Next iCounter
            Next iImage

            ' Flush ends the multi-frame sequence; the encoder keeps the file open for further
            ' pages until this call.
            x.SaveAdd(EncoderParams3)
        End Using

        Return ToFile
    End Function

    ''' <summary>
    ''' Builds the same multi-page TIFF in memory and returns it as a Bitmap whose frames are the
    ''' pages. The input must be non-null with at least two elements because, as in the file
    ''' overload, pages start at bmp(1).
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFF(ByVal bmp() As System.Drawing.Image) As Bitmap
        If bmp Is Nothing Then Throw New ArgumentNullException("bmp cannot be null")
        If bmp.GetUpperBound(0) < 1 Then Throw New FBException("bmp must have at least two elements")

        Dim EncoderParams As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams1 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams2 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams3 As System.Drawing.Imaging.EncoderParameters
        Dim myEncoderCompression As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Compression
        Dim myEncoderSave As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.SaveFlag
        Dim bitdepthOver1bit As Boolean = False

        Dim iTemp As Integer
        ' Element 0 is left out of the compression choice as well as the output.
        For iTemp = 1 To UBound(bmp)
            If Not (bmp(iTemp).PixelFormat = Imaging.PixelFormat.Format1bppIndexed) Then
                bitdepthOver1bit = True
                Exit For
            End If
        Next iTemp

        EncoderParams = New System.Drawing.Imaging.EncoderParameters(1)
        EncoderParams1 = New System.Drawing.Imaging.EncoderParameters(2)
        EncoderParams2 = New System.Drawing.Imaging.EncoderParameters(2)
        EncoderParams3 = New System.Drawing.Imaging.EncoderParameters(1)

        If bitdepthOver1bit Then
            EncoderParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression,
                System.Drawing.Imaging.EncoderValue.CompressionLZW)
            EncoderParams1.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression,
                System.Drawing.Imaging.EncoderValue.CompressionLZW)
        Else
            EncoderParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression,
                System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
            EncoderParams1.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderCompression,
                System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
        End If
        EncoderParams1.Param(1) = New System.Drawing.Imaging.EncoderParameter(myEncoderSave,
            System.Drawing.Imaging.EncoderValue.MultiFrame)
        EncoderParams2.Param(1) = New System.Drawing.Imaging.EncoderParameter(myEncoderSave,
            System.Drawing.Imaging.EncoderValue.FrameDimensionPage)
        EncoderParams3.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoderSave,
            System.Drawing.Imaging.EncoderValue.Flush)

        ' x is bmp(1) itself, not a copy, so frame selections made on bmp(1) below act on x as
        ' well.
        Dim x As Bitmap = DirectCast(bmp(1), Bitmap)

        'Save the first page first
        Dim ms = New MemoryStream()
        ' The encoder writes into ms, which stays open because it is read back at the end.
        x.Save(ms, FBImaging.GetEncoderInfo("image/tiff"), EncoderParams1)

        'Save each page of the first image as a separate page
        Dim dim4 As FrameDimension

        dim4 = New FrameDimension(bmp(1).FrameDimensionsList(0))
        ' Frame 0 was written by the Save above, so appending starts at frame 1: 4 frames give
        ' NoOfPages 3 and adds frames 1 to 3.
        Dim NoOfPages As Integer = bmp(1).GetFrameCount(dim4) - 1 'Zero based

        'Start at page [1]
        For iTemp = 1 To NoOfPages
            bmp(1).SelectActiveFrame(dim4, iTemp) 'First image selection updated to increment
            x.SaveAdd(bmp(1), EncoderParams2)
        Next iTemp

        Dim iImage As Integer
        For iImage = 2 To UBound(bmp)
            'now loop thru the other images adding each as a separate page
            dim4 = New FrameDimension(bmp(iImage).FrameDimensionsList(0))
            NoOfPages = bmp(iImage).GetFrameCount(dim4)
            Dim iCounter As Integer
            'Each image could have multiple pages (frames) so work thru each of those
            For iCounter = 0 To NoOfPages - 1
                bmp(iImage).SelectActiveFrame(dim4, iCounter) 'Double iteration to account for multiple pages (frames)
                x.SaveAdd(bmp(iImage), EncoderParams2)
            Next iCounter
        Next iImage

        x.SaveAdd(EncoderParams3)
        ' Rewinding lets the new Bitmap decode from the start. GDI+ needs a stream to stay open
        ' for the lifetime of a Bitmap built from it, so ms is not disposed here.
        ms.Position = 0
        Return New Bitmap(ms)
    End Function

    ''' <summary>
    ''' Writes pages rendered without annotations, since it calls the one-argument
    ''' SaveToMultiPageTIFFwithAnnotation rather than the Document overload of SaveToMultiPageTIFF.
    ''' Any failure, including the file write, is wrapped in FBException with Error_None and the
    ''' original as inner exception.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFF(Docs As List(Of Document), ToFile As String) As String
        Try
            System.IO.File.WriteAllBytes(ToFile, SaveToMultiPageTIFFwithAnnotation(Docs))
            Return ToFile
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Defaults IncludeAnnotations to False.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithAnnotation(Docs As List(Of Document), ToFile As String) As String
        Return SaveToMultiPageTIFFwithAnnotation(Docs, ToFile, False)
    End Function


    ''' <summary>
    ''' Renders to bytes before writing, so a failed render never calls WriteAllBytes and any
    ''' existing file at ToFile is left as it was.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithAnnotation(Docs As List(Of Document), ToFile As String, IncludeAnnotations As Boolean) As String

        Try
            System.IO.File.WriteAllBytes(ToFile, SaveToMultiPageTIFFwithAnnotation(Docs, IncludeAnnotations))
            Return ToFile
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rendered TIFF as a multi-frame Bitmap; the MemoryStream is left open because the
    ''' Bitmap reads from it.
    ''' </summary>
    Public Shared Function SaveToMultiPageBitmap(Docs As List(Of Document)) As Bitmap

        Try
            Dim ms As New MemoryStream(SaveToMultiPageTIFFwithAnnotation(Docs))
            Return New Bitmap(ms)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Renders documents through GetBITMAP(True) into a multi-page TIFF byte array. Docs(0) is
    ''' always the first page whatever its type, while later documents are added only when IsImage
    ''' or IsText; a multi-frame bitmap contributes each of its frames.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFF(ByVal Docs As List(Of Document)) As Byte()
        Dim bFile As Byte()
        Dim ms As New MemoryStream()
        Dim EncoderParams As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams1 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams2 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams3 As System.Drawing.Imaging.EncoderParameters
        Dim bitdepthOver1bit As Boolean = False
        Dim iTemp As Integer
        Dim x As Bitmap = Nothing
        Dim abit As Bitmap = Nothing
        Try
            bitdepthOver1bit = False
            ' Only image or text documents decide the compression: one non-1bpp bitmap switches
            ' every page to LZW.
            For Each doc As Document In Docs
                If doc.IsImage OrElse doc.IsText Then
                    abit = doc.GetBITMAP(True)
                    If Not (abit.PixelFormat = Imaging.PixelFormat.Format1bppIndexed) Then
                        bitdepthOver1bit = True
                        Exit For
                    End If
                    ' Bitmaps rendered only to test the format are disposed at once; the one that
                    ' triggered Exit For is disposed after the loop.
                    abit.Dispose() : abit = Nothing
                End If
            Next
            If abit IsNot Nothing Then abit.Dispose() : abit = Nothing

            Dim myEncoderInfo = FBImaging.GetEncoderInfo("image/tiff")
            ' Compression and MultiFrame go in one set for the first Save; appended pages only
            ' carry FrameDimensionPage and inherit the compression chosen here.
            EncoderParams = New System.Drawing.Imaging.EncoderParameters(2)
            If bitdepthOver1bit Then
                EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionLZW)
            Else
                EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionCCITT4)
            End If
            EncoderParams.Param(1) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.MultiFrame)
            EncoderParams1 = New System.Drawing.Imaging.EncoderParameters(1)
            EncoderParams1.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.FrameDimensionPage)
            EncoderParams2 = New System.Drawing.Imaging.EncoderParameters(1)
            EncoderParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.Flush)
            ' Docs(0) is rendered again for output; with an empty list this index throws and the
            ' error leaves wrapped in FBException.
            x = Docs(0).GetBITMAP(True)
            x.Save(ms, FBImaging.GetEncoderInfo("image/tiff"), EncoderParams)
            For iTemp = 1 To Docs.Count - 1
                If Docs(iTemp).IsImage OrElse Docs(iTemp).IsText Then
                    abit = Docs(iTemp).GetBITMAP(True)
                    Dim [dim] As New FrameDimension(abit.FrameDimensionsList(0))
                    'Check total number of pages (frames) in this bitmap
                    'We only need to add them individually
                    If abit.GetFrameCount([dim]) > 1 Then
                        ' Selecting a frame changes the bitmap's active frame, so each
                        ' select-and-append pair for this bitmap runs inside SyncLock on oLock.
                        SyncLock oLock
                            For i As Integer = 0 To abit.GetFrameCount([dim]) - 1
                                abit.SelectActiveFrame([dim], i)
                                x.SaveAdd(abit, EncoderParams1)
                            Next i
                        End SyncLock
                    Else
                        x.SaveAdd(abit, EncoderParams1)
                    End If
                    abit.Dispose() : abit = Nothing
                End If
                ' BinaryData is cleared on every document after the first, including ones skipped
                ' for being neither image nor text, so callers cannot reuse that data after the
                ' export.
                Docs(iTemp).BinaryData = Nothing
            Next iTemp
            ' Flush closes the sequence so that ms holds a complete TIFF before x is disposed in
            ' Finally and ms.ToArray is taken.
            x.SaveAdd(EncoderParams2)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        Finally
            If x IsNot Nothing Then x.Dispose()
        End Try

        Return ms.ToArray
    End Function


    ''' <summary>
    ''' Defaults IncludeAnnotations to False.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithAnnotation(Docs As List(Of Document)) As Byte()
        Return SaveToMultiPageTIFFwithAnnotation(Docs, False)
    End Function

    ''' <summary>
    ''' Renders each document to one or more pages and returns the multi-page TIFF bytes. With
    ''' IncludeAnnotations, image documents are rendered by passing the IDs of their annotations to
    ''' GetBITMAP; other documents, and all documents when the flag is off, use the plain render.
    ''' Unlike the Document overload of SaveToMultiPageTIFF, every document is added whatever its
    ''' type.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithAnnotation(Docs As List(Of Document), IncludeAnnotations As Boolean) As Byte()
        If Docs Is Nothing Then Throw New ArgumentNullException("Docs cannot be null")
        If Docs.Count = 0 Then Throw New FBException("Docs must have at least one entry")

        Dim ms As New MemoryStream()
        Dim EncoderParams As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams1 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams2 As System.Drawing.Imaging.EncoderParameters
        Dim EncoderParams3 As System.Drawing.Imaging.EncoderParameters
        Dim bitdepthOver1bit As Boolean = False
        Dim iTemp As Integer
        Dim x As Bitmap = Nothing
        Dim abit As Bitmap = Nothing
        Try
            bitdepthOver1bit = False
            ' This pass only picks the compression and stops at the first non-1bpp bitmap.
            ' Pages are rendered again below for the actual output.
            For Each doc As Document In Docs
                If doc.IsImage Then
                    If IncludeAnnotations Then
                        ' cols lists every annotation ID on the document, stickies included; an
                        ' empty array is passed when it has none.
                        Dim cols As Long()
                        If doc.Annotations.Count > 0 Then
                            cols = (From dannos As Annotation
                                In doc.Annotations Select dannos.AnnotationID).ToArray()
                        Else
                            cols = {}
                        End If
                        Try
                            SkipLogEntry(doc)
                            ' Non-sticky annotations are copied into anos before rendering and
                            ' added back to doc.Annotations once GetBITMAP returns.
                            Using anos As New AnnotationCollection
                                If doc.IsImage AndAlso doc.Annotations IsNot Nothing AndAlso doc.Annotations.Count > 0 Then
                                    For Each ano As Annotation In doc.Annotations
                                        If Not ano.Type = FBEnumerations.AnnoType.Sticky Then anos.Add(ano)
                                    Next
                                End If
                                abit = doc.GetBITMAP(IncludeAnnotations, False, cols)
                                If doc.IsImage AndAlso anos.Count > 0 Then
                                    For Each ano As Annotation In anos
                                        doc.Annotations.Add(ano)
                                    Next
                                End If
                            End Using

                        Catch ex As Exception
                            ' A rendering failure is reported through HandleError and then
                            ' rethrown.
                            HandleError(ex, "Error exporting with annotation")
                            Throw
                        End Try
                    Else
                        abit = doc.GetBITMAP(False)
                    End If
                Else
                    abit = doc.GetBITMAP(False)
                End If

                ' Every document, image or not, takes part in the compression choice here, so one
                ' non-1bpp page of any type switches the whole file to LZW.
                If Not (abit.PixelFormat = Imaging.PixelFormat.Format1bppIndexed) Then
                    bitdepthOver1bit = True
                    Exit For
                End If
                abit.Dispose() : abit = Nothing
            Next
            If abit IsNot Nothing Then abit.Dispose() : abit = Nothing

            Dim myEncoderInfo = FBImaging.GetEncoderInfo("image/tiff")
            EncoderParams = New System.Drawing.Imaging.EncoderParameters(2)
            If bitdepthOver1bit Then
                EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionLZW)
            Else
                EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionCCITT4)
            End If
            EncoderParams.Param(1) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.MultiFrame)
            EncoderParams1 = New System.Drawing.Imaging.EncoderParameters(1)
            EncoderParams1.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.FrameDimensionPage)
            EncoderParams2 = New System.Drawing.Imaging.EncoderParameters(1)
            EncoderParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, EncoderValue.Flush)

            ' Docs(0) is the first page; with IncludeAnnotations its annotation IDs are passed to
            ' GetBITMAP without the IsImage test applied to later documents.
            If IncludeAnnotations Then
                Dim annos() As Long
                If Docs(0).Annotations.Count > 0 Then
                    annos = (From dannos As Annotation
                                In Docs(0).Annotations Select dannos.AnnotationID).ToArray()
                Else
                    annos = {}
                End If
                x = Docs(0).GetBITMAP(IncludeAnnotations, False, annos)
            Else
                x = Docs(0).GetBITMAP
            End If

            x.Save(ms, FBImaging.GetEncoderInfo("image/tiff"), EncoderParams)
            ' Later pages are rendered a second time here, with the same annotation rules as the
            ' scan pass, and appended in list order.
            For iTemp = 1 To Docs.Count - 1
                If Docs(iTemp).IsImage Then
                    If IncludeAnnotations Then
                        Dim annos() As Long
                        If Docs(iTemp).Annotations.Count > 0 Then
                            annos = (From dannos As Annotation
                                In Docs(iTemp).Annotations Select dannos.AnnotationID).ToArray()
                        Else
                            annos = {}
                        End If
                        abit = Docs(iTemp).GetBITMAP(IncludeAnnotations, False, annos)
                    Else
                        abit = Docs(iTemp).GetBITMAP
                    End If
                Else
                    abit = Docs(iTemp).GetBITMAP
                End If
                Dim [dim] As New FrameDimension(abit.FrameDimensionsList(0))
                'Check total number of pages (frames) in this bitmap
                'We only need to add them individually
                If abit.GetFrameCount([dim]) > 1 Then
                    SyncLock oLock
                        For i As Integer = 0 To abit.GetFrameCount([dim]) - 1
                            abit.SelectActiveFrame([dim], i)
                            x.SaveAdd(abit, EncoderParams1)
                        Next i
                    End SyncLock
                Else
                    x.SaveAdd(abit, EncoderParams1)
                End If
                abit.Dispose()
                ' BinaryData is cleared on each document after the first once its page is in the
                ' TIFF.
                Docs(iTemp).BinaryData = Nothing
            Next iTemp
            x.SaveAdd(EncoderParams2)

        Catch ex As Exception
            ' Every failure, including an annotation rendering error already passed to
            ' HandleError, leaves as FBException with Error_None.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        Finally
            If x IsNot Nothing Then x.Dispose()
        End Try

        Return ms.ToArray
    End Function

    ''' <summary>
    ''' Merges the TIFF data of Docs into one file at ToFile through the EvraLin TIFF library,
    ''' without rendering through GDI+. Docs(0) is the base document and must be readable or
    ''' recodable, while later documents are appended only when IsTIFF; returns ToFile.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithoutAnnotation(Docs As List(Of Document), ToFile As String) As String
        ' When Docs(0) has no bytes, they are loaded from PhysicalLocation when that file exists,
        ' otherwise through PopulateDocument.
        If Docs(0).BinaryData Is Nothing Then
            If (Not String.IsNullOrEmpty(Docs(0).PhysicalLocation)) AndAlso IO.File.Exists(Docs(0).PhysicalLocation) Then
                Docs(0).LoadFromDisk(Docs(0).PhysicalLocation, True)
            Else
                Docs(0).PopulateDocument(False, True)
            End If
        End If
        Dim tiffDocument As EvraLin.Models.Document
        Try
            tiffDocument = EvraLin.TIFF.Read(Docs(0).BinaryData)
        Catch ex As Exception
            Dim recoded As Byte() = Compression(Docs(0)).ToArray
            Docs(0).BinaryData = Nothing
            Docs(0).BinaryData = recoded
            tiffDocument = EvraLin.TIFF.Read(Docs(0).BinaryData)
        End Try

        For n As Integer = 1 To Docs.Count - 1
            ' Any exception for a later document is taken by the empty Catch, so that document is
            ' left out of the merge and the loop goes on.
            Try
                If Docs(n).IsTIFF Then
                    If Docs(n).BinaryData Is Nothing Then
                        If (Not String.IsNullOrEmpty(Docs(n).PhysicalLocation)) AndAlso IO.File.Exists(Docs(n).PhysicalLocation) Then
                            Docs(n).LoadFromDisk(Docs(n).PhysicalLocation, False)
                        Else
                            Docs(n).PopulateDocument()
                        End If
                    End If
                    Dim nextTiffDocument As EvraLin.Models.Document
                    Try
                        nextTiffDocument = EvraLin.TIFF.Read(Docs(n).BinaryData)
                    Catch ex As Exception
                        Dim recoded As Byte() = Compression(Docs(n)).ToArray
                        Docs(n).BinaryData = Nothing
                        Docs(n).BinaryData = recoded
                        nextTiffDocument = EvraLin.TIFF.Read(Docs(n).BinaryData)
                    End Try
                    EvraLin.TIFF.Append(tiffDocument, nextTiffDocument)
                    'These should not be needed since the declaration in inside the if. The GC will take care of it
                    nextTiffDocument = Nothing
                    Docs(n).BinaryData = Nothing
                End If
            Catch
            End Try
        Next
        ' An existing file at ToFile is removed before the merged document is written there.
        If System.IO.File.Exists(ToFile) Then System.IO.File.Delete(ToFile)
        EvraLin.TIFF.Write(tiffDocument, ToFile)
        tiffDocument = Nothing
        ' Forced collections of generations 0, 1 and 2 run after the merged document and the
        ' cleared byte arrays are released.
        GC.Collect(0, GCCollectionMode.Forced)
        GC.Collect(1, GCCollectionMode.Forced)
        GC.Collect(2, GCCollectionMode.Forced)
        Return ToFile
    End Function

    ''' <summary>
    ''' Re-encodes a document's image as a TIFF in a MemoryStream, reading from PhysicalLocation
    ''' when that file exists and from BinaryData otherwise. Each frame gets CCITT4 when it is 1bpp
    ''' indexed and LZW otherwise, so pages of one output can differ in compression. Callers in this
    ''' code take the result with ToArray.
    ''' </summary>
    Public Shared Function Compression(D As Document) As MemoryStream
        If D Is Nothing Then Throw New ArgumentNullException("Document argument must not be null")
        Dim bitPage As Bitmap
        If (Not String.IsNullOrEmpty(D.PhysicalLocation)) AndAlso IO.File.Exists(D.PhysicalLocation) Then
            bitPage = FBImageUtility.GetBitmap(D.PhysicalLocation)
        Else
            bitPage = FBImageUtility.GetBitmap(D.BinaryData, True)
        End If

        Dim [dim] As New FrameDimension(bitPage.FrameDimensionsList(0))
        Dim frameCount As Integer = bitPage.GetFrameCount([dim])

        Dim m1 As New IO.MemoryStream
        Dim myEncoderInfo = FBImaging.GetEncoderInfo("image/tiff")
        Dim EncoderParams As System.Drawing.Imaging.EncoderParameters

        EncoderParams = New System.Drawing.Imaging.EncoderParameters(1)
        If bitPage.PixelFormat = Imaging.PixelFormat.Format1bppIndexed Then
            EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionCCITT4)
        Else
            EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionLZW)
        End If
        ' Save writes only the current frame; for a 3-frame source, the loop below adds frames 1
        ' and 2.
        bitPage.Save(m1, myEncoderInfo, EncoderParams)
        If frameCount > 1 Then
            ' Each later frame is encoded on its own and joined through the TIFF library.
            Dim allPages As EvraLin.Models.Document = EvraLin.TIFF.Read(m1.ToArray)
            For i As Integer = 1 To frameCount - 1
                bitPage.SelectActiveFrame([dim], i)
                ' The compression is chosen again per frame because a frame's PixelFormat can
                ' differ from the first frame's.
                EncoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, If(bitPage.PixelFormat = Imaging.PixelFormat.Format1bppIndexed, EncoderValue.CompressionCCITT4, EncoderValue.CompressionLZW))
                Using mPage As New IO.MemoryStream
                    bitPage.Save(mPage, myEncoderInfo, EncoderParams)
                    ' Each frame is encoded into its own stream and read back by the TIFF library,
                    ' so pages are joined there rather than with GDI+ SaveAdd.
                    EvraLin.TIFF.Append(allPages, EvraLin.TIFF.Read(mPage.ToArray))
                End Using
            Next i
            ' m1 is replaced by a fresh stream holding all merged pages, discarding the
            ' single-frame encoding written above.
            m1 = New IO.MemoryStream
            EvraLin.TIFF.Write(allPages, m1)
        End If
        bitPage.Dispose()
        Return m1
    End Function

    ''' <summary>
    ''' Returns the merged bytes of only the IsTIFF documents in Docs, read straight from BinaryData
    ''' with no loading or recoding. OfType also drops Nothing entries; when no TIFF document
    ''' remains, tifDocs(0) throws ArgumentOutOfRangeException. Appended documents have BinaryData
    ''' cleared.
    ''' </summary>
    Public Shared Function SaveToMultiPageTIFFwithoutAnnotation(Docs As List(Of Document)) As Byte()
        Dim bFile As Byte()
        Dim tifDocs As List(Of Document) = Nothing
        Try
            ' A failure while filtering is passed on to the caller.
            tifDocs = Docs.OfType(Of Document)().Where(Function(d) d.IsTIFF).ToList()
        Catch ex As Exception
            Throw
        End Try

        Using ms As New MemoryStream()
            ' The first TIFF document is the base that every later one is appended to, so page
            ' order follows the order of Docs.
            Dim tiffDocument = EvraLin.TIFF.Read(tifDocs(0).BinaryData)
            For n As Integer = 1 To tifDocs.Count - 1
                If tifDocs(n).IsTIFF Then
                    Dim nextTiffDocument = EvraLin.TIFF.Read(tifDocs(n).BinaryData)
                    EvraLin.TIFF.Append(tiffDocument, nextTiffDocument)
                    tifDocs(n).BinaryData = Nothing
                End If
            Next
            EvraLin.TIFF.Write(tiffDocument, ms)
            bFile = ms.ToArray
        End Using
        Return bFile
    End Function

#Region "Helper and Utility Functions"
    ''' <summary>
    ''' Formats a string that IsDate does not accept. An all-numeric value of 8 characters becomes
    ''' two/two/four, so "12345678" gives "12/34/5678", and one of 6 characters becomes two/two/two,
    ''' so "123456" gives "12/34/56". Anything else is returned unchanged.
    ''' </summary>
    Private Shared Function ConvertDate(ByVal InDate As String) As String
        If Not IsDate(InDate) Then
            If IsNumeric(InDate) Then
                If InDate.Length = 8 Then
                    InDate = InDate.Substring(0, 2) + "/" + InDate.Substring(2, 2) + "/" + InDate.Substring(4, 4)
                ElseIf InDate.Length = 6 Then
                    InDate = InDate.Substring(0, 2) + "/" + InDate.Substring(2, 2) + "/" + InDate.Substring(4, 2)
                End If
            End If
            Return InDate
        Else
            Return InDate
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string for the sentinel tested by IsDefaultDate and the current-culture
    ''' ToString otherwise. IIf evaluates both arguments, so ToString runs even for the sentinel.
    ''' </summary>
    Public Shared Function GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(objectDate As DateTime) As String
        Return IIf(IsDefaultDate(objectDate), "", objectDate.ToString)
    End Function

    Private Shared Function IsDefaultDate(objectDate As DateTime) As Boolean
        ' DateTime equality compares ticks, so only midnight of that date matches; any time of day
        ' makes it a non-default date.
        Return objectDate = New DateTime(1990, 1, 1)
    End Function

#End Region

End Class
