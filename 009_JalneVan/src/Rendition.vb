' Converts documents supplied as byte arrays (PDF, Word, Excel, TIFF and single images) into lists
' of page images, and also offers standalone resizing, bitonal conversion and page-count helpers.
' Every CreateImage, CreatePDFImage and CreateThumbnails overload passes into
' AbsoluteCreateFunction. That function loads the Aspose licence from an embedded resource, sends
' TIFF input to GenerateTiffRendition, and renders the other formats with Aspose. Each rendered
' page then goes through GetOptimizedImage, whose ByRef format argument carries the format
' actually produced back to the caller. Most resize helpers share one set of sizing rules (aspect
' scaling, the CheckMustResize pixel cap and the GetActualSize correction) and end in
' ConvertToBitonal, which reads pixels through extractBytes. Every member is Shared and no data is
' kept between calls; GDI bitmap handles obtained through GetHbitmap are released with the
' DeleteObject import.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Aspose.Words.Saving
Imports Aspose.Words
Imports Aspose.Pdf.Devices


''' <summary>
''' All members are Shared, so the class is used without instances and nothing carries over from one
''' call to the next.
''' </summary>
Public Class Rendition
    ''' <summary>
    ''' Frees the GDI bitmap handle that GetHbitmap returns, which disposing the managed Bitmap does
    ''' not release. Each GetHbitmap call below is followed by a call here; in GenerateTiffRendition
    ''' that call is made only on Win32NT platforms.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

#Region "Enumerations"
    <Serializable()> _
    Public Enum RenditionFormatType
        Bmp = 0
        Gif = 1
        Jpeg = 2
        TIFF_Bintonal_Group_4 = 3
        TIFF_Color = 4
        PDF = 5
        Word = 6
        Excel = 7
        Png = 8
    End Enum
#End Region

    ''' <summary>
    ''' Renders one page scaled to width x height. It returns that image's bytes, or Nothing when
    ''' the list comes back empty, for example when a TIFF page number is above the frame count. A
    ''' height of -1 behaves like the maximumDimension overload. A width of zero or less skips
    ''' resizing.
    ''' </summary>
    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, page As Integer, width As Integer, height As Integer) As Byte()

        Dim pages As New List(Of Integer)
        pages.Add(page)

        Dim binaryData As List(Of Byte())
        binaryData = AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, width, height)

        ' Only the first entry is used. For a single-image source the page number is ignored and
        ' the one re-encoded image is returned.
        If binaryData.Count > 0 Then
            Return binaryData.Item(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same single-page wrapper with no dimensions, so the page is re-encoded at its rendered size.
    ''' </summary>
    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, page As Integer) As Byte()

        Dim pages As New List(Of Integer)
        pages.Add(page)

        Dim binaryData As List(Of Byte())
        binaryData = AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages)

        If binaryData.Count > 0 Then
            Return binaryData.Item(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Passing -1 as the second dimension makes maximumDimension the length of the longer side,
    ''' with the aspect ratio kept. For example, 800 on a 2000x1000 page gives 800x400. A
    ''' maximumDimension of zero or less fails the dimension1 &gt; 0 test and the page is not
    ''' resized.
    ''' </summary>
    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, page As Integer, ByVal maximumDimension As Integer) As Byte()
        Dim pages As New List(Of Integer)
        pages.Add(page)

        Dim binaryData As List(Of Byte())
        binaryData = AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, maximumDimension, -1)

        If binaryData.Count > 0 Then
            Return binaryData.Item(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Multi-page form with no resizing. For PDF sources the images come back in ascending page
    ''' order, because the caller's list is sorted during rendering.
    ''' </summary>
    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer)) As List(Of Byte())
        Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages)
    End Function

    ''' <summary>
    ''' Always treats the bytes as a TIFF and asks for PNG output at width x height. The bytes are
    ''' therefore read as a frame-based bitmap through GenerateTiffRendition and are not passed to
    ''' Aspose.
    ''' </summary>
    Public Shared Function CreateThumbnails(ByVal sourceBinaryData As Byte(), ByVal pages As List(Of Integer), ByVal width As Integer, ByVal height As Integer) As List(Of Byte())
        Using sourceBitmap As System.Drawing.Bitmap = FBImageUtility.GetBitmap(sourceBinaryData)

            ' The literal target is passed to a ByRef parameter through a temporary, so the format
            ' reported back by the renderer is not visible here.
            Return AbsoluteCreateFunction(sourceBinaryData, RenditionFormatType.TIFF_Bintonal_Group_4, RenditionFormatType.Png, pages, width, height)
        End Using
    End Function


    ''' <summary>
    ''' PdfResolution affects only PDF sources. Dimensions of 0 and 0 mean the pages are not
    ''' resized.
    ''' </summary>
    Public Shared Function CreatePDFImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer), PdfResolution As Integer) As List(Of Byte())
        Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, 0, 0, PdfResolution)
    End Function

    ''' <summary>
    ''' Same as above, but the pages are also scaled to width x height when both are positive.
    ''' </summary>
    Public Shared Function CreatePDFImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer), PdfResolution As Integer, width As Integer, height As Integer) As List(Of Byte())
        Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, width, height, PdfResolution)
    End Function

    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer), width As Integer, height As Integer) As List(Of Byte())
        Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, width, height)
    End Function

    Public Shared Function CreateImage(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer), ByVal maximumDimension As Integer) As List(Of Byte())
        ' A zero or negative maximum goes to the no-dimension call, so it never reaches the -1
        ' maximum-side path.
        If maximumDimension <= 0 Then Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages)
        Return AbsoluteCreateFunction(sourceBinaryData, sourceFormat, targetFormat, pages, maximumDimension, -1)
    End Function

    ''' <summary>
    ''' Shared renderer behind every public create overload. dimension1 and dimension2 are width and
    ''' height when both are positive; dimension2 = -1 makes dimension1 the longer side; any other
    ''' combination means no resizing. Outside the single-frame bitonal TIFF case, each image goes
    ''' through GetOptimizedImage, which writes the produced format into targetFormat. After a
    ''' multi-page call, targetFormat therefore reflects the last page processed. PdfResolution
    ''' defaults to 200 dpi.
    ''' </summary>
    Private Shared Function AbsoluteCreateFunction(ByVal sourceBinaryData As Byte(), ByVal sourceFormat As RenditionFormatType, ByRef targetFormat As RenditionFormatType, pages As List(Of Integer), Optional ByVal dimension1 As Integer = 0, Optional ByVal dimension2 As Integer = 0, Optional ByVal PdfResolution As Integer = 200) As List(Of Byte())

        'Setup Aspose licensing.

        Dim licenseData() As Byte = My.Resources.Aspose_Total
        ' The licence is applied to all three Aspose libraries on every call, reading the same
        ' resource stream each time. Because each read advances the stream position, it is reset
        ' before the second and third SetLicense calls so each starts at the first byte.
        Using stream As New System.IO.MemoryStream(licenseData)
            Dim aspossePdfLicense As New Aspose.Pdf.License()
            aspossePdfLicense.SetLicense(stream)
            stream.Position = 0
            Dim asposeWordLicense As New Aspose.Words.License()
            asposeWordLicense.SetLicense(stream)
            stream.Position = 0
            Dim asposeCellsLicense As New Aspose.Cells.License()
            asposeCellsLicense.SetLicense(stream)
        End Using

        ' Both TIFF variants are decoded with System.Drawing instead of Aspose, and they leave
        ' before the source stream below is opened.
        If sourceFormat = RenditionFormatType.TIFF_Bintonal_Group_4 OrElse sourceFormat = RenditionFormatType.TIFF_Color Then
            Return GenerateTiffRendition(sourceBinaryData, targetFormat, pages, dimension1, dimension2)
        End If

        Dim binaryData As New List(Of Byte())      'Only valid for single or multi page source formats.
        Using streamSource As New System.IO.MemoryStream(sourceBinaryData)
            Select Case sourceFormat
                ' Single-image sources yield exactly one image, so the page list is not consulted
                ' in this branch.
                Case RenditionFormatType.Bmp, RenditionFormatType.Gif, RenditionFormatType.Jpeg, RenditionFormatType.Png
                    'Image file.

                    Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                    Dim finalImage() As Byte
                    ' Resizing happens when both dimensions are positive, or when dimension2
                    ' is -1 for a maximum-side request. Otherwise the image is re-encoded at
                    ' its own size.
                    If dimension1 > 0 AndAlso (dimension2 > 0 OrElse dimension2 = -1) Then
                        finalImage = GetOptimizedImage(streamSource, finalImageFormat, dimension1, dimension2)
                    Else
                        finalImage = GetOptimizedImage(streamSource, finalImageFormat)
                    End If
                    ' Copies the format that GetOptimizedImage reported into the caller's ByRef
                    ' targetFormat.
                    targetFormat = finalImageFormat
                    binaryData.Add(finalImage)


                Case RenditionFormatType.PDF
                    ' PdfConverter produces the page images. The Document is opened here only to
                    ' look at the page collection before the resolution is chosen.
                    Using pdfConverter As New Aspose.Pdf.Facades.PdfConverter
                        pdfConverter.BindPdf(streamSource)
                        Using pdfDocument As New Aspose.Pdf.Document(streamSource)
                            Dim pages1 As Aspose.Pdf.PageCollection = pdfDocument.Pages
                            ' With zero pages the converter keeps its own default resolution.
                            If pages1.Count > 0 Then
                                Try
                                    ' Aspose.Pdf page collections are indexed from 1, so this is
                                    ' the first page. If reading it or building the Resolution
                                    ' throws, the Catch falls back to 72 dpi.
                                    Using page As Aspose.Pdf.Page = pages1(1)

                                        pdfConverter.Resolution = New Resolution(PdfResolution)

                                    End Using
                                Catch ex As Exception
                                    pdfConverter.Resolution = New Resolution(72)

                                End Try


                            End If
                            ' Sorts the caller's list in place, so the caller sees its pages
                            ' reordered after this call. StartPage and EndPage are then taken
                            ' from the lowest and highest entries.
                            pages.Sort()
                            ' An empty list leaves StartPage and EndPage unset, but reading the
                            ' last entry below then throws ArgumentOutOfRangeException. Callers
                            ' must therefore pass at least one page.
                            If pages.Count > 0 Then
                                pdfConverter.StartPage = pages.Item(0)
                                pdfConverter.EndPage = pages.Item(pages.Count - 1)
                            End If

                            ' DoConvert renders the pages from StartPage to EndPage. A failure is
                            ' rethrown as FBException with the caught exception passed along.
                            Try
                                pdfConverter.DoConvert()
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                            End Try
                            ' Worked example: a request for [3,1,5] is sorted to [1,3,5], giving
                            ' StartPage 1 and EndPage 5. The loop then walks pages 1 to 5, keeps
                            ' the images for 1, 3 and 5, and discards those for 2 and 4.
                            Dim maxPage As Integer = pages.Item(pages.Count - 1)
                            Dim pageNumber As Integer = pages.Item(0)
                            ' HasNextImage ends the loop early if the converter runs out of images
                            ' before maxPage is reached.
                            While pageNumber <= maxPage AndAlso pdfConverter.HasNextImage
                                ' The converter yields every page between the lowest and highest
                                ' request in sequence. Unrequested pages must still be pulled with
                                ' GetNextImage and thrown away, so that pageNumber stays aligned
                                ' with the converter's next image.
                                If pages.Contains(pageNumber) Then
                                    Using streamTarget As New System.IO.MemoryStream()
                                        Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                                        ' GetNextImage writes one page image into the stream,
                                        ' which GetOptimizedImage then decodes and re-encodes.
                                        pdfConverter.GetNextImage(streamTarget)
                                        Dim finalImage() As Byte
                                        If dimension1 > 0 AndAlso (dimension2 > 0 OrElse dimension2 = -1) Then
                                            finalImage = GetOptimizedImage(streamTarget, finalImageFormat, dimension1, dimension2)
                                        Else
                                            finalImage = GetOptimizedImage(streamTarget, finalImageFormat)
                                        End If
                                        targetFormat = finalImageFormat
                                        binaryData.Add(finalImage)

                                    End Using
                                Else
                                    Using skippedTarget As New System.IO.MemoryStream()
                                        pdfConverter.GetNextImage(skippedTarget)
                                    End Using
                                End If
                                pageNumber += 1
                            End While
                            ' The converter is closed before returning. The PDF branch returns
                            ' from inside its Using blocks and never reaches the final Return.
                            pdfConverter.Close()
                            Return binaryData

                        End Using
                    End Using


                ' The whole Word document is loaded once, and each requested page is then saved
                ' separately. A load failure is rethrown as FBException.
                Case RenditionFormatType.Word
                    'Word file.
                    Dim wordDoc As Aspose.Words.Document
                    Try
                        wordDoc = New Aspose.Words.Document(streamSource)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                    End Try

                    ' The resolution is 200 dpi whenever the list has pages. With an empty list
                    ' the loop below never runs, so the value 0 is never used.
                    Dim finalResolution As Integer = 0
                    If pages.Count > 0 Then
                        Try
                            finalResolution = 200
                        Catch ex As Exception
                            finalResolution = 72
                        End Try

                    End If

                    ' Images are produced in the caller's list order, duplicates included, because
                    ' the list is not sorted in this branch, unlike the PDF branch.
                    For Each pageNum As Integer In pages
                        Dim targetMS As New System.IO.MemoryStream
                        ' Each page is saved as PNG. PageIndex is zero-based, so page 1 maps to
                        ' index 0, and PageCount 1 restricts each save to that single page.
                        Dim pageSave As New Aspose.Words.Saving.ImageSaveOptions(SaveFormat.Png)
                        pageSave.Resolution = finalResolution
                        pageSave.PageIndex = pageNum - 1
                        pageSave.PageCount = 1
                        pageSave.JpegQuality = 65

                        If pageSave IsNot Nothing Then
                            ' A fresh MemoryStream for each page keeps each page's PNG separate
                            ' before it is optimized.
                            wordDoc.Save(targetMS, pageSave)
                            Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                            Dim finalImage() As Byte
                            If dimension1 > 0 AndAlso (dimension2 > 0 OrElse dimension2 = -1) Then
                                finalImage = GetOptimizedImage(targetMS, finalImageFormat, dimension1, dimension2)
                            Else
                                finalImage = GetOptimizedImage(targetMS, finalImageFormat)
                            End If
                            targetFormat = finalImageFormat

                            binaryData.Add(finalImage)

                        End If
                    Next
                    Return binaryData

                ' Excel pages are numbered continuously across worksheets in workbook order. If
                ' the first sheet renders 2 pages and the second renders 3, the second sheet's
                ' pages are numbers 3, 4 and 5.
                Case RenditionFormatType.Excel

                    Dim excelDoc As Aspose.Cells.Workbook

                    Try
                        excelDoc = New Aspose.Cells.Workbook(streamSource)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                    End Try
                    Dim pageNumber As Integer = 0
                    ' The sheets are rendered at 200 dpi on both axes in BMP format. Every page is
                    ' then re-encoded by GetOptimizedImage, so BMP is only an intermediate form.
                    Dim options As New Aspose.Cells.Rendering.ImageOrPrintOptions()
                    options.HorizontalResolution = 200
                    options.VerticalResolution = 200
                    Dim imageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Bmp
                    options.ImageFormat = imageFormat
                    options.Quality = 65
                    Dim foundPage As Boolean = False
                    For Each sheet As Aspose.Cells.Worksheet In excelDoc.Worksheets

                        If imageFormat IsNot Nothing Then

                            ' Each worksheet gets its own SheetRender, whose PageCount is the
                            ' number of printed pages for that sheet under these options.
                            Dim sheetRender As New Aspose.Cells.Rendering.SheetRender(excelDoc.Worksheets(sheet.Index), options)
                            For i As Integer = 0 To sheetRender.PageCount - 1

                                ' The running counter is incremented before the test, so page
                                ' numbers start at 1.
                                pageNumber += 1
                                ' Exists matches by value, so a duplicated number yields only one
                                ' image. The image count then stays below pages.Count, and the
                                ' walk continues to the last sheet; for example, [2,2] renders
                                ' page 2 once and scans the whole workbook.
                                If pages.Exists(Function(element) element = pageNumber) Then

                                    Dim MemS As New System.IO.MemoryStream()
                                    sheetRender.ToImage(i, MemS)
                                    ' A page whose render writes nothing is skipped and does not
                                    ' count toward the total.
                                    If MemS IsNot Nothing AndAlso MemS.Length > 0 Then

                                        Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                                        Dim finalImage() As Byte
                                        If dimension1 > 0 AndAlso (dimension2 > 0 OrElse dimension2 = -1) Then
                                            finalImage = GetOptimizedImage(MemS, finalImageFormat, dimension1, dimension2)
                                        Else
                                            finalImage = GetOptimizedImage(MemS, finalImageFormat)
                                        End If
                                        targetFormat = finalImageFormat

                                        binaryData.Add(finalImage)
                                        ' Stops once as many images exist as were requested. Exit
                                        ' For leaves the page loop, and foundPage then ends the
                                        ' sheet loop. Results are in workbook order, not in list
                                        ' order.
                                        If binaryData.Count >= pages.Count Then
                                            foundPage = True
                                            Exit For
                                        End If

                                    End If
                                    MemS.Dispose()
                                End If
                            Next
                        End If
                        If foundPage Then
                            Exit For
                        End If
                    Next
                    Return binaryData

                ' Every named member is handled above (the two TIFF members before the Select), so
                ' this branch is reached only by an integer value outside the named members.
                Case Else
                    'Image type not supported

                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("SourceFormat not supported"), Nothing)
            End Select
        End Using
        ' Reached only by the single-image branch; every other branch returns inside its own Case.
        Return binaryData
    End Function
    ''' <summary>
    ''' Renders frame-based bitmaps such as TIFF into images. A single-frame 1bpp source is treated
    ''' as one page and the page list is ignored. Any other source yields one image per requested
    ''' page, in list order. targetFormat is ByVal here, so the assignment at the end of each page
    ''' changes only the local copy; the caller's ByRef value stays as passed.
    ''' </summary>
    Private Shared Function GenerateTiffRendition(ByVal sourceBinaryData As Byte(), ByVal targetFormat As RenditionFormatType, pages As List(Of Integer), ByVal dimension1 As Integer, ByVal dimension2 As Integer) As List(Of Byte())
        Dim renditions As New List(Of Byte())

        Using originalBitmap As System.Drawing.Bitmap = FBImageUtility.GetBitmap(sourceBinaryData)
            ' GetFrameCount with FrameDimension.Page counts the pages of a multi-page TIFF;
            ' single-page formats report 1.
            Dim numberOfPages As Integer = originalBitmap.GetFrameCount(FrameDimension.Page)


            If numberOfPages > 0 Then

                If numberOfPages = 1 AndAlso originalBitmap.PixelFormat = System.Drawing.Imaging.PixelFormat.Format1bppIndexed Then
                    ' With no dimensions at all, the bitonal page is saved straight to PNG without
                    ' palette quantization.
                    If dimension1 = 0 AndAlso dimension2 = 0 Then
                        Using finalMS As New System.IO.MemoryStream
                            originalBitmap.Save(finalMS, System.Drawing.Imaging.ImageFormat.Png)
                            renditions.Add(finalMS.ToArray)
                        End Using

                    Else

                        ' With any dimension given, the page is copied through a GDI bitmap handle
                        ' into a new Bitmap, encoded as PNG, and then scaled by GetOptimizedImage
                        ' with both dimensions exactly as received.
                        Dim pngInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo("image/png")
                        Using finalMS As New System.IO.MemoryStream
                            Dim newBmpHandle As IntPtr = originalBitmap.GetHbitmap()
                            Using newBmp As System.Drawing.Bitmap = System.Drawing.Bitmap.FromHbitmap(newBmpHandle)
                                newBmp.Save(finalMS, pngInfo, Nothing)
                            End Using
                            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DeleteObject(newBmpHandle)

                            Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                            renditions.Add(GetOptimizedImage(finalMS, finalImageFormat, dimension1, dimension2))

                        End Using

                    End If

                Else
                    ' A page number above the frame count produces no entry, so the result can be
                    ' shorter than the list. For example, [1,7] on a 3-page TIFF gives one image.
                    For Each page As Integer In pages
                        Using tiffMS As New System.IO.MemoryStream()
                            If page <= numberOfPages Then
                                ' Frame indexes are zero-based, so page 1 selects frame 0.
                                ' GetHbitmap then captures only the selected frame.
                                originalBitmap.SelectActiveFrame(FrameDimension.Page, page - 1)

                                Dim pngInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo("image/png")
                                ' Copying the frame through an HBITMAP gives a standalone
                                ' single-frame bitmap, so the PNG holds only this page.
                                Dim bmpHandle As IntPtr = originalBitmap.GetHbitmap()
                                Using bmp As System.Drawing.Bitmap = System.Drawing.Bitmap.FromHbitmap(bmpHandle)
                                    bmp.Save(tiffMS, pngInfo, Nothing)
                                End Using
                                If Environment.OSVersion.Platform = PlatformID.Win32NT Then DeleteObject(bmpHandle)


                                Dim finalImageFormat As Rendition.RenditionFormatType = targetFormat
                                If dimension1 > 0 AndAlso (dimension2 > 0 OrElse dimension2 = -1) Then
                                    renditions.Add(GetOptimizedImage(tiffMS, finalImageFormat, dimension1, dimension2))
                                Else
                                    renditions.Add(GetOptimizedImage(tiffMS, finalImageFormat))
                                End If

                                targetFormat = finalImageFormat

                            End If
                        End Using
                    Next
                End If
            End If
        End Using

        Return renditions

    End Function

    ''' <summary>
    ''' Returns a bitonal PNG of the image. The image is redrawn at its GetActualSize dimensions or,
    ''' when CheckMustResize reports the computed size as oversized, scaled to that size. The width
    ''' and height only shape that computed size.
    ''' </summary>
    Private Shared Function ResizeImageForTiffRendition(ByVal originalImage As System.Drawing.Image, ByVal width As Integer, ByVal height As Integer) As Byte()


        Dim actualOriginalSize As System.Drawing.Size = GetActualSize(originalImage)
        Dim newSize As New System.Drawing.Size(width, height)

        If newSize.Width = 0 OrElse newSize.Height = 0 Then

            ' With a zero width or height, the scale factor is the original width over its longer
            ' side. A 1000x2000 image gives 0.5 and therefore 500x1000; a 2000x1000 image gives 1
            ' and stays the same.
            Dim calcPercentOfOriginal As Decimal = actualOriginalSize.Width / IIf(actualOriginalSize.Width >= actualOriginalSize.Height, actualOriginalSize.Width, actualOriginalSize.Height)
            newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Height)))
        Else
            ' Otherwise the requested size is scaled by its own width over its longer side. For
            ' example, 300x600 gives 0.5 and therefore 150x300, while 600x300 gives 1 and stays
            ' 600x300.
            Dim calcPercentOfNewSize As Decimal = newSize.Width / IIf(newSize.Width >= newSize.Height, newSize.Width, newSize.Height)
            newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Height)))
        End If

        ' The extra parentheses pass newSize by value. Any reduction CheckMustResize computes
        ' stays inside that call, and only its True/False result is used here.
        Dim mustResize As Boolean = CheckMustResize((newSize))

        Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat
        ' Indexed formats are replaced by 24bpp RGB because Graphics.FromImage cannot draw onto an
        ' indexed bitmap.
        If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

        If mustResize Then
            ' The oversized branch scales a clone of the image with the Bitmap(Image, Size)
            ' constructor, leaving the caller's image untouched.
            Using localImage As Image = CType(originalImage.Clone, Image)
                Using newBitmap As New Bitmap(localImage, newSize)
                    Using ms As New System.IO.MemoryStream()
                        Using bitonal As Bitmap = ConvertToBitonal(newBitmap)
                            bitonal.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        End Using
                        Dim newImage As Byte() = ms.ToArray

                        Return newImage
                    End Using
                End Using
            End Using

        Else
            ' Otherwise the image is redrawn at its corrected size with high-quality settings
            ' before the bitonal conversion; newSize only decided which branch runs.
            Using newBitmap As New Bitmap(actualOriginalSize.Width, actualOriginalSize.Height, imagePixelFormat)
                Using g As Graphics = Graphics.FromImage(newBitmap)

                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality

                    g.DrawImage(originalImage, New Rectangle(New Point(0, 0), actualOriginalSize))
                    Using ms As New System.IO.MemoryStream()
                        Using bitonal As Bitmap = ConvertToBitonal(newBitmap)
                            bitonal.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        End Using
                        Dim newImage As Byte() = ms.ToArray

                        Return newImage
                    End Using
                End Using
            End Using
        End If

    End Function


    ''' <summary>
    ''' File-to-file version of the same sizing rules, and its output is always bitonal. The
    ''' oversized branch saves without naming a format, while the other branch keeps the source's
    ''' RawFormat.
    ''' </summary>
    Public Shared Sub ResizeImage(ByVal originalImagePath As String, ByVal newImagePath As String, ByVal width As Integer, ByVal height As Integer)

        ' Image.FromFile keeps the source file open until the Using ends, so newImagePath must be
        ' a different file.
        Using originalImage As Image = Image.FromFile(originalImagePath)
            Dim actualOriginalSize As System.Drawing.Size = GetActualSize(originalImage)
            Dim newSize As New System.Drawing.Size(width, height)

            If newSize.Width = 0 OrElse newSize.Height = 0 Then

                Dim calcPercentOfOriginal As Decimal = actualOriginalSize.Width / IIf(actualOriginalSize.Width >= actualOriginalSize.Height, actualOriginalSize.Width, actualOriginalSize.Height)
                newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Height)))
            Else
                Dim calcPercentOfNewSize As Decimal = newSize.Width / IIf(newSize.Width >= newSize.Height, newSize.Width, newSize.Height)
                newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Height)))
            End If

            Dim mustResize As Boolean = CheckMustResize((newSize))

            Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat
            If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

            If mustResize Then
                Using localImage As Image = CType(originalImage.Clone, Image)
                    Using newBitmap As New Bitmap(localImage, newSize)

                        Using bitonal As Bitmap = ConvertToBitonal(newBitmap)
                            bitonal.Save(newImagePath)
                        End Using
                    End Using

                End Using
            Else
                Using newBitmap As New Bitmap(actualOriginalSize.Width, actualOriginalSize.Height, imagePixelFormat)
                    Using g As Graphics = Graphics.FromImage(newBitmap)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.CompositingQuality = CompositingQuality.HighQuality
                        g.PixelOffsetMode = PixelOffsetMode.HighQuality
                        g.DrawImage(originalImage, New Rectangle(New Point(0, 0), actualOriginalSize))

                        Using bitonal As Bitmap = ConvertToBitonal(newBitmap)
                            bitonal.Save(newImagePath, originalImage.RawFormat)
                        End Using
                    End Using

                End Using
            End If
        End Using


    End Sub

    ''' <summary>
    ''' Resamples the image to TargetDPI. Each side scales by TargetDPI over the image's own
    ''' resolution; for example, 2400x3000 at 200 dpi with the default 300 becomes 3600x4500.
    ''' </summary>
    Public Shared Sub ResizeImage(ByVal originalImagePath As String, ByVal newImagePath As String, Optional ByVal TargetDPI As Integer = 300)
        Using originalImage As Image = Image.FromFile(originalImagePath)
            Dim calcPercent1 As Single = CType(TargetDPI / originalImage.HorizontalResolution, Single)
            Dim calcPercent2 As Single = CType(TargetDPI / originalImage.VerticalResolution, Single)
            Dim nextWidth As Integer = Convert.ToInt32(originalImage.Width * calcPercent1)
            Dim nextHeight As Integer = Convert.ToInt32(originalImage.Height * calcPercent2)
            Dim nextSize As New Drawing.Size(nextWidth, nextHeight)

            ' Called without extra parentheses, so nextSize itself is reduced when it exceeds the
            ' cap, and the drawing below uses the reduced size.
            Dim mustResize As Boolean = CheckMustResize(nextSize)

            ' An image already at TargetDPI on both axes and within the cap is copied unchanged,
            ' overwriting any existing file at newImagePath.
            If originalImage.HorizontalResolution = TargetDPI And originalImage.VerticalResolution = TargetDPI And mustResize = False Then
                System.IO.File.Copy(originalImagePath, newImagePath, True)
                Exit Sub
            End If

            Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat

            Dim info As System.Drawing.Imaging.ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

            ' CCITT group 4 compression is chosen for 1bpp sources and LZW for the rest. The
            ' parameters are used only in the 1bpp save paths, which write TIFF.
            If imagePixelFormat = PixelFormat.Format1bppIndexed Then
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)
            Else
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)
            End If
            If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

            'Resample image
            Dim thumbCallBack As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)


            ' In the oversized case the image is drawn from a GetThumbnailImage copy at the
            ' reduced size. A 1bpp source is then saved as TIFF at TargetDPI, and other sources
            ' are saved in their RawFormat.
            If mustResize Then
                Using resizedBitmap As New Bitmap(nextSize.Width, nextSize.Height, imagePixelFormat)

                    Using g As Graphics = Graphics.FromImage(resizedBitmap)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.CompositingQuality = CompositingQuality.HighQuality
                        g.PixelOffsetMode = PixelOffsetMode.HighQuality
                        Using im As Image = originalImage.GetThumbnailImage(nextSize.Width, nextSize.Height, thumbCallBack, IntPtr.Zero)
                            g.DrawImage(im, New Rectangle(New Point(0, 0), nextSize))
                        End Using
                        If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then
                            resizedBitmap.SetResolution(TargetDPI, TargetDPI)
                            resizedBitmap.Save(newImagePath, info, myEncoderParameters)
                        Else
                            resizedBitmap.Save(newImagePath, originalImage.RawFormat)
                        End If


                    End Using
                End Using
            Else

                'Convert to black and white to reduce resolution
                Using resizedBitmap As New Bitmap(nextSize.Width, nextSize.Height, imagePixelFormat)

                    ' Not oversized: the image is drawn at the DPI-scaled size. A 1bpp source is
                    ' converted back to bitonal before the TIFF save; other sources get TargetDPI
                    ' set and keep their RawFormat.
                    Using g As Graphics = Graphics.FromImage(resizedBitmap)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.CompositingQuality = CompositingQuality.HighQuality
                        g.PixelOffsetMode = PixelOffsetMode.HighQuality

                        g.DrawImage(originalImage, New Rectangle(New Point(0, 0), nextSize))


                        If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then
                            Using bmp As Bitmap = ConvertToBitonal(resizedBitmap)
                                bmp.SetResolution(TargetDPI, TargetDPI)
                                bmp.Save(newImagePath, info, myEncoderParameters)

                            End Using
                        Else
                            resizedBitmap.SetResolution(TargetDPI, TargetDPI)
                            resizedBitmap.Save(newImagePath, originalImage.RawFormat)
                        End If

                    End Using
                End Using


            End If
        End Using

    End Sub

    ''' <summary>
    ''' Stream version of the sizing rules that returns the encoded bytes. Every branch passes
    ''' through ConvertToBitonal, so the result is always 1bpp. In the oversized branch the image is
    ''' drawn via GetThumbnailImage into a bitmap of newSize.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal inputMs As System.IO.MemoryStream, ByVal width As Integer, ByVal height As Integer) As Byte()
        Dim outputMs As New IO.MemoryStream()
        Using originalImage As Image = Image.FromStream(inputMs, True, False)
            Dim actualOriginalSize As System.Drawing.Size = GetActualSize(originalImage)
            Dim newSize As New System.Drawing.Size(width, height)

            If newSize.Width = 0 OrElse newSize.Height = 0 Then

                Dim calcPercentOfOriginal As Decimal = actualOriginalSize.Width / IIf(actualOriginalSize.Width >= actualOriginalSize.Height, actualOriginalSize.Width, actualOriginalSize.Height)
                newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Height)))
            Else
                Dim calcPercentOfNewSize As Decimal = newSize.Width / IIf(newSize.Width >= newSize.Height, newSize.Width, newSize.Height)
                newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Height)))
            End If

            Dim mustResize As Boolean = CheckMustResize((newSize))

            Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat
            ' The PNG codec with these parameters is used only when the source is 1bpp; other
            ' sources are saved in their own RawFormat.
            Dim info As System.Drawing.Imaging.ImageCodecInfo = FBImaging.GetEncoderInfo("image/png")

            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

            If imagePixelFormat = PixelFormat.Format1bppIndexed Then
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)
            Else
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)
            End If

            If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

            'Resample image
            Dim thumbCallBack As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)

            If mustResize Then
                Using resizedBitmap As New Bitmap(newSize.Width, newSize.Height, imagePixelFormat)
                    Using g As Graphics = Graphics.FromImage(resizedBitmap)

                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.CompositingQuality = CompositingQuality.HighQuality
                        g.PixelOffsetMode = PixelOffsetMode.HighQuality

                        Using im As Image = originalImage.GetThumbnailImage(newSize.Width, newSize.Height, thumbCallBack, IntPtr.Zero)
                            g.DrawImage(im, New Rectangle(New Point(0, 0), newSize))
                        End Using

                        If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then

                            Using newBitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                                newBitonal.Save(outputMs, info, myEncoderParameters)
                            End Using


                        Else
                            Using bitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                                bitonal.Save(outputMs, originalImage.RawFormat)
                            End Using
                        End If
                    End Using
                End Using
            Else
                Using resizedBitmap As New Bitmap(actualOriginalSize.Width, actualOriginalSize.Height, imagePixelFormat)
                    Using g As Graphics = Graphics.FromImage(resizedBitmap)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.CompositingQuality = CompositingQuality.HighQuality
                        g.PixelOffsetMode = PixelOffsetMode.HighQuality
                        g.DrawImage(originalImage, New Rectangle(New Point(0, 0), actualOriginalSize))

                        If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then

                            Using newBitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                                newBitonal.Save(outputMs, info, myEncoderParameters)
                            End Using


                        Else
                            Using bitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                                bitonal.Save(outputMs, originalImage.RawFormat)
                            End Using
                        End If
                    End Using
                End Using
            End If
        End Using

        ' The output stream is read after the image is disposed; Save has already written all of
        ' its content.
        Return outputMs.ToArray
    End Function


    ''' <summary>
    ''' Same as the stream overload, but for an Image the caller owns; it is drawn from here and not
    ''' disposed.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal originalImage As System.Drawing.Image, ByVal width As Integer, ByVal height As Integer) As Byte()
        Dim outputMs As New IO.MemoryStream()
        Dim actualOriginalSize As System.Drawing.Size = GetActualSize(originalImage)
        Dim newSize As New System.Drawing.Size(width, height)

        If newSize.Width = 0 OrElse newSize.Height = 0 Then

            Dim calcPercentOfOriginal As Decimal = actualOriginalSize.Width / IIf(actualOriginalSize.Width >= actualOriginalSize.Height, actualOriginalSize.Width, actualOriginalSize.Height)
            newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfOriginal, actualOriginalSize.Height)))
        Else
            Dim calcPercentOfNewSize As Decimal = newSize.Width / IIf(newSize.Width >= newSize.Height, newSize.Width, newSize.Height)
            newSize = New System.Drawing.Size(Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Width)), Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, newSize.Height)))
        End If

        Dim mustResize As Boolean = CheckMustResize((newSize))

        Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat
        Dim info As System.Drawing.Imaging.ImageCodecInfo = FBImaging.GetEncoderInfo("image/png")

        Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

        If imagePixelFormat = PixelFormat.Format1bppIndexed Then
            myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)
        Else
            myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)
        End If

        If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

        'Resample image
        Dim thumbCallBack As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)

        If mustResize Then
            Using resizedBitmap As New Bitmap(newSize.Width, newSize.Height, imagePixelFormat)
                Using g As Graphics = Graphics.FromImage(resizedBitmap)

                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality

                    Dim im As Image = originalImage.GetThumbnailImage(newSize.Width, newSize.Height, thumbCallBack, IntPtr.Zero)
                    g.DrawImage(im, New Rectangle(New Point(0, 0), newSize))
                    im.Dispose()

                    If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then

                        Using newBitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            newBitonal.Save(outputMs, info, myEncoderParameters)
                        End Using


                    Else
                        Using bitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            bitonal.Save(outputMs, originalImage.RawFormat)
                        End Using
                    End If
                End Using
            End Using
        Else
            Using resizedBitmap As New Bitmap(actualOriginalSize.Width, actualOriginalSize.Height, imagePixelFormat)
                Using g As Graphics = Graphics.FromImage(resizedBitmap)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality
                    g.DrawImage(originalImage, New Rectangle(New Point(0, 0), actualOriginalSize))

                    If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then

                        Using newBitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            newBitonal.Save(outputMs, info, myEncoderParameters)
                        End Using


                    Else
                        Using bitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            bitonal.Save(outputMs, originalImage.RawFormat)
                        End Using
                    End If
                End Using
            End Using
        End If

        Return outputMs.ToArray
    End Function


    ''' <summary>
    ''' Scales to exactly width x height with no aspect correction and no size cap. A 1000x1000
    ''' image asked for 400x300 comes out 400x300 and stretched. The output is bitonal, and a width
    ''' or height of zero makes the Bitmap constructor throw.
    ''' </summary>
    Public Shared Function ResizeImageToSize(ByVal inputMs As System.IO.MemoryStream, ByVal width As Integer, ByVal height As Integer) As Byte()
        Dim outputMs As New IO.MemoryStream()
        Using originalImage As Image = Image.FromStream(inputMs, True, False)
            Dim newSize As New System.Drawing.Size(width, height)
            Dim imagePixelFormat As PixelFormat = originalImage.PixelFormat
            Dim info As System.Drawing.Imaging.ImageCodecInfo = FBImaging.GetEncoderInfo("image/png")

            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

            If imagePixelFormat = PixelFormat.Format1bppIndexed Then
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)
            Else
                myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)
            End If

            If imagePixelFormat.ToString.Contains("Indexed") Then imagePixelFormat = PixelFormat.Format24bppRgb

            'Resample image
            Dim thumbCallBack As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)


            Using resizedBitmap As New Bitmap(newSize.Width, newSize.Height, imagePixelFormat)
                Using g As Graphics = Graphics.FromImage(resizedBitmap)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality

                    Using im As Image = originalImage.GetThumbnailImage(newSize.Width, newSize.Height, thumbCallBack, IntPtr.Zero)
                        g.DrawImage(im, New Rectangle(New Point(0, 0), newSize))
                    End Using

                    If originalImage.PixelFormat = PixelFormat.Format1bppIndexed Then

                        Using newBitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            newBitonal.Save(outputMs, info, myEncoderParameters)
                        End Using


                    Else
                        Using bitonal As Bitmap = ConvertToBitonal(resizedBitmap)
                            bitonal.Save(outputMs, originalImage.RawFormat)
                        End Using
                    End If
                End Using
            End Using

        End Using

        Return outputMs.ToArray
    End Function

    ''' <summary>
    ''' Caps very large sizes at about 10 megapixels and returns True when it changed them. Only
    ''' sizes with a side above 5000 are examined, so 5000x5000, which is 25 million pixels, returns
    ''' False. size is ByRef, so a caller sees the new values only when it passes a variable without
    ''' extra parentheses.
    ''' </summary>
    Public Shared Function CheckMustResize(ByRef size As System.Drawing.Size) As Boolean
        Dim reduced As Boolean = False
        'The dimensions of the image cannot exceed 25,000 pixels square or 200 megapixels in size.
        'if the size of the image with x and y dimensions each less than 5000 then there is no need to evaluate additional code.


        If size.Width > 5000 Or size.Height > 5000 Then
            Dim totalPixels As Integer = size.Width * size.Height
            'Reduce size of image to 10 megapixels while maintaining dimensional ratio.
            If totalPixels > 10000000 Then
                reduced = True
                ' Worked example: 8000x6000 is 48,000,000 pixels. The longer side becomes 8000 x
                ' sqrt(10,000,000 / 48,000,000), which is about 3651.5 and is stored as 3651. The
                ' ratio 3651/8000 then gives a height of 2738, for about 9.996 million pixels.
                Dim maxDimension1 As Integer = IIf(size.Height > size.Width, size.Height, size.Width) * Math.Sqrt(10000000 / totalPixels)
                Dim calcPercentOfNewDimension1 As Decimal = maxDimension1 / IIf(size.Width >= size.Height, size.Width, size.Height)
                If size.Width > size.Height Then
                    size.Width = maxDimension1
                    size.Height = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewDimension1, size.Height))
                Else
                    size.Height = maxDimension1
                    size.Width = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewDimension1, size.Width))
                End If
            End If
        End If
        Return reduced

    End Function

    ''' <summary>
    ''' Returns a new 1bpp bitmap that the caller must dispose; the input is not changed. Pixels
    ''' arrive from extractBytes as 32bpp rows and are thresholded one at a time, packed eight to a
    ''' byte with the leftmost pixel in the highest bit.
    ''' </summary>
    Public Shared Function ConvertToBitonal(ByVal original As Bitmap) As Bitmap

        Dim stride As Integer
        Dim inputBytes As Byte() = extractBytes(original, stride)

        ' Create the target bitmap
        Dim bitonal As New Bitmap(original.Width, original.Height, PixelFormat.Format1bppIndexed)

        ' Transfer DPI
        bitonal.SetResolution(original.HorizontalResolution, original.VerticalResolution)

        ' The 1bpp data is built in a managed array and copied in one Marshal.Copy. Rows must
        ' therefore start at multiples of data.Stride, which GDI+ pads to four bytes; a 10-pixel
        ' row still takes 4 bytes.
        Dim data As BitmapData = bitonal.LockBits(New Rectangle(0, 0, bitonal.Width, bitonal.Height), ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)

        ' Compute the (byte) size of all scan lines
        Dim scanSize As Integer = data.Stride * data.Height
        Dim output(scanSize - 1) As Byte

        ' Variables for getting the input colors (makes code more clear)
        Dim inputOffset As Integer
        Dim outputOffset As Integer
        Dim sum As Long
        Dim b As Byte, bitMask As Integer

        For y As Integer = 0 To bitonal.Height - 1
            ' Input rows advance by the 32bpp stride and output rows by the 1bpp stride, each from
            ' the row start, so padding in either buffer is never treated as pixels.
            inputOffset = y * stride
            outputOffset = y * data.Stride

            b = 0
            bitMask = 128
            For x As Integer = 0 To bitonal.Width - 1
                ' The three bytes at offsets 0 to 2 of each 4-byte pixel are summed. A sum
                ' above 500 (out of 765) sets the bit, and a set bit selects palette entry 1,
                ' which is white in a new Format1bppIndexed bitmap.
                sum = (CInt(inputBytes(inputOffset)) + CInt(inputBytes(inputOffset + 1)) + CInt(inputBytes(inputOffset + 2)))

                ' Example: bytes 200, 180 and 150 sum to 530, so the pixel becomes white. Bytes
                ' 180, 160 and 150 sum to 490, so it stays black.
                If (sum > 500) Then
                    ' Assuming that a bigger sum means lighter, this value should divide dark from light
                    b += bitMask
                End If

                ' With a 10-pixel row, the eighth pixel finds bitMask at 1 and flushes the first
                ' byte. The last two pixels leave bitMask at 32, so the check after the loop
                ' writes the partial byte with its low six bits zero.
                If bitMask = 1 Then
                    ' When all bits have been set, copy the value to the output buffer and reset the bit mask
                    output(outputOffset) = b
                    outputOffset += 1
                    b = 0
                    bitMask = 128
                Else
                    bitMask >>= 1
                End If

                ' Each 32bpp pixel takes four bytes in the input buffer.
                inputOffset += 4
            Next

            If bitMask <> 128 Then
                ' If the bit mask != 128, the last byte of the line
                ' was not written to the output yet.
                output(outputOffset) = b
            End If
        Next

        ' UnlockBits after the copy commits the packed rows to the bitmap.
        Marshal.Copy(output, 0, data.Scan0, scanSize)
        bitonal.UnlockBits(data)

        Return bitonal


    End Function

    ''' <summary>
    ''' Returns a copy of the pixels as 32bpp ARGB rows and reports the row length through stride.
    ''' Other pixel formats are first drawn onto a temporary 32bpp ARGB bitmap. An input already in
    ''' that format is read directly and is never disposed here.
    ''' </summary>
    Public Shared Function extractBytes(ByVal original As Bitmap, ByRef stride As Integer) As Byte()

        ' Clone the image (proper 32 bpp ARGB)
        Dim clone As Bitmap = Nothing

        Try
            If original.PixelFormat <> PixelFormat.Format32bppArgb Then
                clone = New Bitmap(original.Width, original.Height, PixelFormat.Format32bppArgb)

                ' Create a 'graphics' object (.NET includes smart code to convert the image)
                Using gr As Graphics = Graphics.FromImage(clone)
                    gr.DrawImageUnscaled(original, 0, 0)
                End Using
            Else
                clone = original
            End If

            ' Get the image's bytes
            Dim data As BitmapData
            ' Locking as Format32bppArgb gives the four-byte blue, green, red, alpha layout that
            ' ConvertToBitonal indexes into.
            data = clone.LockBits(New Rectangle(0, 0, clone.Width, clone.Height), ImageLockMode.[ReadOnly], PixelFormat.Format32bppArgb)

            Dim bytes As Integer = data.Stride * data.Height
            Dim inputBytes(bytes - 1) As Byte

            Marshal.Copy(data.Scan0, inputBytes, 0, bytes)
            clone.UnlockBits(data)

            stride = data.Stride
            Return inputBytes
        Finally
            ' Only the temporary copy is disposed; the caller's bitmap stays owned by the caller.
            If (Not (Object.ReferenceEquals(clone, original))) Then
                clone.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Finds the image property with id &amp;H103 and returns the first two bytes of its value as a
    ''' 16-bit integer. If the image has no such property, IndexOf gives -1 and the PropertyItems
    ''' lookup throws.
    ''' </summary>
    Public Shared Function GetCompressionType(ByVal image As System.Drawing.Image) As Integer
        Dim compressionIndex As Integer = Array.IndexOf(image.PropertyIdList, &H103)
        Dim compressionProperty As PropertyItem = image.PropertyItems(compressionIndex)
        Return BitConverter.ToInt16(compressionProperty.Value, 0)
    End Function

    ''' <summary>
    ''' Scales and re-encodes one rendered page. Non-1bpp input becomes an 8-bit PNG quantized to
    ''' the web palette at the new size, and finalImageFormat is set to Png. 1bpp input is scaled by
    ''' ResizeConvertedImage in its own raw format, and finalImageFormat is left as passed.
    ''' </summary>
    Private Shared Function GetOptimizedImage(ByVal inputMs As System.IO.MemoryStream, ByRef finalImageFormat As Rendition.RenditionFormatType,
                                              ByVal dimension1 As Integer, ByVal dimension2 As Integer) As Byte()

        Using outputMs As New System.IO.MemoryStream
            Using sourceBitmap As Bitmap = CType(Image.FromStream(inputMs, True, False), Bitmap)

                If sourceBitmap.PixelFormat = PixelFormat.Format1bppIndexed Then
                    'If the existing image is 1bpp, don't bother converting it - just resize it in its original format.

                    Return ResizeConvertedImage(sourceBitmap, sourceBitmap.RawFormat, dimension1, dimension2)

                End If
                Dim newWidth As Integer
                Dim newHeight As Integer
                ' With dimension2 = -1, dimension1 becomes the longer side. For example, 800 on a
                ' 2000x1000 bitmap gives a factor of 0.4 and a size of 800x400, and on 1000x2000
                ' it gives 400x800.
                If dimension2 > -1 Then
                    newWidth = dimension1
                    newHeight = dimension2
                Else
                    Dim calcPercentOfNewSize As Decimal = dimension1 / IIf(sourceBitmap.Width >= sourceBitmap.Height, sourceBitmap.Width, sourceBitmap.Height)
                    newWidth = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, sourceBitmap.Width))
                    newHeight = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, sourceBitmap.Height))
                End If


                ' The GDI handle is wrapped as a WPF BitmapSource, and FromWidthAndHeight scales
                ' it to the new size during the conversion.
                Dim bitMapHandle As IntPtr = sourceBitmap.GetHbitmap(System.Drawing.Color.Transparent)

                Dim bitMapSource As System.Windows.Media.Imaging.BitmapSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                    bitMapHandle, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromWidthAndHeight(newWidth,
                                                                                                                      newHeight))


                ' Converts to Indexed8 using the web palette with an alpha threshold of 0.5, and
                ' then encodes a single non-interlaced PNG frame.
                Dim convertedBmp As New System.Windows.Media.Imaging.FormatConvertedBitmap(bitMapSource, System.Windows.Media.PixelFormats.Indexed8,
                                                                                           System.Windows.Media.Imaging.BitmapPalettes.WebPalette,
                                                                                           0.5)
                Dim bmpEncoder As New System.Windows.Media.Imaging.PngBitmapEncoder With {
                    .Interlace = System.Windows.Media.Imaging.PngInterlaceOption.Off
                }
                bmpEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(convertedBmp))
                bmpEncoder.Save(outputMs)
                finalImageFormat = RenditionFormatType.Png
                Dim finalImageData As Byte() = outputMs.ToArray
                DeleteObject(bitMapHandle)

                Return finalImageData
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Re-encodes a page at its own size. A 1bpp input is returned exactly as it arrived, since
    ''' ToArray copies the whole stream, and finalImageFormat keeps the caller's value. Any other
    ''' input becomes a web-palette PNG.
    ''' </summary>
    Private Shared Function GetOptimizedImage(ByVal inputMs As System.IO.MemoryStream, ByRef finalImageFormat As Rendition.RenditionFormatType) As Byte()

        Using outputMs As New System.IO.MemoryStream
            Using sourceBitmap As Bitmap = CType(Image.FromStream(inputMs, True, False), Bitmap)

                If sourceBitmap.PixelFormat = PixelFormat.Format1bppIndexed Then
                    'If the image is 1bpp, don't bother converting it - just return the original and let the caller
                    'save it as TIFF.

                    Return inputMs.ToArray

                End If

                Dim bitMapHandle As IntPtr = sourceBitmap.GetHbitmap(System.Drawing.Color.Transparent)

                Dim bitMapSource As System.Windows.Media.Imaging.BitmapSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                    bitMapHandle, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromWidthAndHeight(sourceBitmap.Width,
                                                                                                                      sourceBitmap.Height))


                Dim convertedBmp As New System.Windows.Media.Imaging.FormatConvertedBitmap(bitMapSource, System.Windows.Media.PixelFormats.Indexed8,
                                                                                           System.Windows.Media.Imaging.BitmapPalettes.WebPalette,
                                                                                           0.5)
                Dim bmpEncoder As New System.Windows.Media.Imaging.PngBitmapEncoder With {
                    .Interlace = System.Windows.Media.Imaging.PngInterlaceOption.Off
                }
                bmpEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(convertedBmp))
                bmpEncoder.Save(outputMs)
                finalImageFormat = RenditionFormatType.Png
                Dim finalImageData As Byte() = outputMs.ToArray
                DeleteObject(bitMapHandle)

                Return finalImageData
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Linear search of the installed GDI+ encoders by MIME type; returns Nothing when no encoder
    ''' matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mimeType Then Return encoders(j)
        Next j
        Return Nothing
    End Function

    ''' <summary>
    ''' Scales to Dimension1 x Dimension2, or with Dimension2 = -1 to Dimension1 on the longer side.
    ''' It draws onto a new 32bpp ARGB bitmap and encodes that in FinalImageFormat. SourceBitmap is
    ''' disposed before encoding, so the caller must not use it afterwards.
    ''' </summary>
    Private Shared Function ResizeConvertedImage(ByRef SourceBitmap As Bitmap, ByVal FinalImageFormat As System.Drawing.Imaging.ImageFormat,
                                                 ByVal Dimension1 As Integer, ByVal Dimension2 As Integer) As Byte()
        Dim nextWidth As Integer
        Dim nextHeight As Integer

        If Dimension2 > -1 Then
            nextWidth = Dimension1
            nextHeight = Dimension2
        Else

            Dim calcPercentOfNewSize As Decimal = Dimension1 / IIf(SourceBitmap.Width >= SourceBitmap.Height, SourceBitmap.Width, SourceBitmap.Height)
            nextWidth = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, SourceBitmap.Width))
            nextHeight = Convert.ToInt32(Decimal.Multiply(calcPercentOfNewSize, SourceBitmap.Height))
        End If


        Using ms As New System.IO.MemoryStream
            Dim newBmp As New Bitmap(nextWidth, nextHeight)

            Using g As System.Drawing.Graphics = Graphics.FromImage(newBmp)
                g.DrawImage(SourceBitmap, 0, 0, nextWidth, nextHeight)
            End Using
            SourceBitmap.Dispose()

            newBmp.Save(ms, FinalImageFormat)
            newBmp.Dispose()

            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing or empty input; otherwise it applies the PDF licence and reads the
    ''' page count with PdfFileInfo. A parse failure is rethrown as FBException.
    ''' </summary>
    Public Shared Function CountPagesPDF(ByVal SourceBinaryData() As Byte) As Integer
        'Setup Aspose licensing.

        If IsNothing(SourceBinaryData) OrElse SourceBinaryData.Length = 0 Then Return 0

        Dim binaryData() As Byte = My.Resources.Aspose_Total
        Dim aspossePdfLicense As New Aspose.Pdf.License()
        Dim ms As New System.IO.MemoryStream(binaryData)
        aspossePdfLicense.SetLicense(ms)

        Dim numberOfPages As Integer = 0
        Try
            Dim pdfStream As New System.IO.MemoryStream(SourceBinaryData)
            Dim pdfFile As New Aspose.Pdf.Facades.PdfFileInfo(pdfStream)
            numberOfPages = pdfFile.NumberOfPages
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

        Return numberOfPages
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing or empty input; otherwise it loads the document and returns the Aspose
    ''' page count, rethrowing load failures as FBException.
    ''' </summary>
    Public Shared Function CountPagesWord(ByVal SourceBinaryData() As Byte) As Integer

        If IsNothing(SourceBinaryData) OrElse SourceBinaryData.Length = 0 Then Return 0

        Dim binaryData() As Byte = My.Resources.Aspose_Total
        Dim asposeWordLicense As New Aspose.Words.License()
        Dim ms As New System.IO.MemoryStream(binaryData)
        asposeWordLicense.SetLicense(ms)

        Dim streamSource As New System.IO.MemoryStream(SourceBinaryData)
        Dim wordDoc As Aspose.Words.Document = Nothing


        Try
            wordDoc = New Aspose.Words.Document(streamSource)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

        Dim numberOfPages As Integer = wordDoc.PageCount

        Return numberOfPages
    End Function
    ''' <summary>
    ''' Sums SheetRender page counts over the worksheets in workbook order, the same
    ''' sheet-after-sheet total that the Excel rendering path numbers against. The options here are
    ''' the default ImageOrPrintOptions, not the 200 dpi options used when rendering.
    ''' </summary>
    Public Shared Function CountPagesExcel(ByVal SourceBinaryData() As Byte) As Integer

        If IsNothing(SourceBinaryData) OrElse SourceBinaryData.Length = 0 Then Return 0


        Dim binaryData() As Byte = My.Resources.Aspose_Total
        Dim asposeCellsLicense As New Aspose.Cells.License()
        Dim ms As New System.IO.MemoryStream(binaryData)
        asposeCellsLicense.SetLicense(ms)

        Dim streamSource As New System.IO.MemoryStream(SourceBinaryData)
        Dim excelDoc As Aspose.Cells.Workbook = Nothing
        Try
            excelDoc = New Aspose.Cells.Workbook(streamSource)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

        Dim numberOfPages As Integer = 0
        For Each ws As Aspose.Cells.Worksheet In excelDoc.Worksheets
            Dim options As New Aspose.Cells.Rendering.ImageOrPrintOptions()
            Dim sheetRender As New Aspose.Cells.Rendering.SheetRender(excelDoc.Worksheets(ws.Index), options)

            numberOfPages += sheetRender.PageCount
        Next

        Return numberOfPages

    End Function

    ''' <summary>
    ''' Maps an extension given without its dot, case-insensitively through ToUpper. Anything
    ''' unmatched, such as ".pdf" with its dot or "JPEG", falls back to Bmp. Both TIFF spellings map
    ''' to TIFF_Bintonal_Group_4, which takes the same route as TIFF_Color.
    ''' </summary>
    Public Shared Function FormatTypeFromExtension(ByVal Extension As String) As Rendition.RenditionFormatType
        Dim capitalExtension As String = Extension.ToUpper

        Select Case capitalExtension
            Case "DOC", "DOCX"
                Return RenditionFormatType.Word

            Case "PDF"
                Return RenditionFormatType.PDF

            Case "XLS", "XLSX", "XLSM"
                Return RenditionFormatType.Excel

            Case "TIFF", "TIF"
                Return RenditionFormatType.TIFF_Bintonal_Group_4

            Case "BMP"
                Return RenditionFormatType.Bmp

            Case "GIF"
                Return RenditionFormatType.Gif

            Case "JPG"
                Return RenditionFormatType.Jpeg

            Case "PNG"
                Return RenditionFormatType.Png

            Case Else
                Return RenditionFormatType.Bmp
        End Select
    End Function

    ''' <summary>
    ''' Converting each quotient to Integer rounds to the nearest whole number, with ties going to
    ''' the even one. Example: 2550x3300 at 300 dpi gives 8.5, stored as 8, and 11. The ratio is
    ''' below 1, so the result is 2400x3300. A side under half an inch, such as 100 pixels at 300
    ''' dpi, rounds to 0, and the plain Size is returned.
    ''' </summary>
    Private Shared Function GetActualSize(ByVal sourceImage As System.Drawing.Image) As System.Drawing.Size
        'This code overcomes the bug where Windows assumes an 86dpi resolution (while the actual image's resolution might be 96dpi).
        Dim actualWidthInDpi As Integer = sourceImage.Width / sourceImage.HorizontalResolution
        Dim actualHeightInDpi As Integer = sourceImage.Height / sourceImage.VerticalResolution
        If actualWidthInDpi = 0 OrElse actualHeightInDpi = 0 Then Return sourceImage.Size

        Dim ratio As Double = actualWidthInDpi / actualHeightInDpi

        Dim desiredImageWidth, desiredImageHeight As Double

        ' For portrait ratios both sides are multiplied by the vertical resolution; otherwise each
        ' side uses its own axis resolution.
        If ratio < 1 Then
            desiredImageWidth = actualWidthInDpi * sourceImage.VerticalResolution
            desiredImageHeight = actualHeightInDpi * sourceImage.VerticalResolution
        Else
            desiredImageWidth = actualWidthInDpi * sourceImage.HorizontalResolution
            desiredImageHeight = actualHeightInDpi * sourceImage.VerticalResolution
        End If

        GetActualSize = New Size(desiredImageWidth, desiredImageHeight)
    End Function

    ''' <summary>
    ''' Divides by 1024 and keeps fractions, so 2048 bytes gives 2.0 and 1536 gives 1.5.
    ''' </summary>
    Public Shared Function ConvertToKB(ByVal bytes As Double) As Double
        Return bytes / 1024.0
    End Function

    ''' <summary>
    ''' Only Gif, Jpeg and Png have an extension here; every other member, including Bmp and both
    ''' TIFF types, returns Nothing.
    ''' </summary>
    Public Shared Function ExtensionFromFormatType(ByVal Format As RenditionFormatType) As String
        Select Case Format
            Case RenditionFormatType.Gif
                Return "GIF"
            Case RenditionFormatType.Jpeg
                Return "JPG"
            Case RenditionFormatType.Png
                Return "PNG"
        End Select

        Return Nothing
    End Function


    ''' <summary>
    ''' Abort delegate that GetThumbnailImage requires; returning False means no abort is ever
    ''' requested.
    ''' </summary>
    Public Shared Function ThumbnailCallback() As Boolean
        Return False
    End Function
End Class
