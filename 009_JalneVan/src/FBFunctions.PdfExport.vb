Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports JalneVan.ClientServer
Imports JalneVan.Core.Models.Enums
Imports JalneVan.Core.Models.Extensions
Imports JalneVan.Core.Models.Library.Communications
Imports JalneVan.Core.Models.Library.ImageProcessing
Imports JalneVan.Core.Models.Library.Security
Imports FBEnums = JalneVan.Core.Models.Enums.Enumerations
Imports HtmlAgilityPack

Partial Public Class FBFunctions

#Region " Code "

#Region " Methods - Public "

    ''' <summary>Packages pages in preperation to export as an embedded PDF.</summary>
    ''' <param name="project">JalneVan Project</param>
    ''' <param name="files">Collection of Files associated with JalneVan Documents</param>
    ''' <param name="fbDocs">Collection of Documents to package</param>
    ''' <returns>Dictionary of JalneVan PDF documents with PDF name as Key and collection of pages as Value</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function PackagePagesForExport(project As Project, files As FileCollection, fbDocs As DocumentCollection) As Dictionary(Of String, List(Of Document))

        '   Initialize variables
        Dim cuFileID As Long = -1
        Dim cuSeparator As String = ""
        Dim cuDivider As String = ""
        Dim sFileKeyVisual As String = ""
        Dim sSeparatorDir As String = ""
        Dim sDividerDir As String = ""
        Dim sPDFName As String = ""
        Dim sImageType As String = ""
        Dim CreateNewPDF As Boolean = False
        Dim lstDocs As New List(Of Document)
        Dim dictionaryPDFs As New Dictionary(Of String, List(Of Document))


        ' Each document is compared only with the one before it, so this sort keeps every section
        ' and sub-section contiguous. Without it the same group would be split across many PDFs.
        fbDocs.Sort("Separator,Divider,SortOrder")

        '   Loop through documents and place subsequent pages in the same array
        For Each Doc As Document In fbDocs
            '   Data Fields
            Dim objFile As File = files.FindFile(Doc.FileID)
            files.WireChildren()
            Dim ImgDoc = Doc
            If "TIF,TIFF".Contains(ImgDoc.Extension.ToUpper) Then
                Dim isJPEG As Boolean = False
                If ImgDoc.BinaryData IsNot Nothing Then
                    ' A TIF document whose data begins with the JPEG start-of-image bytes (FF D8
                    ' FF) holds JPEG data, and it is rewrapped as a TIFF below. The data must hold
                    ' at least three bytes here.
                    If ImgDoc.BinaryData(0) = 255 And ImgDoc.BinaryData(1) = 216 And ImgDoc.BinaryData(2) = 255 Then
                        isJPEG = True
                    End If
                End If

                If isJPEG Then
                    ' A new Document is built so the caller's Doc keeps its original bytes. Only
                    ' the properties set below carry over to the exported copy.
                    ImgDoc = New Document()
                    ImgDoc.Extension = Doc.Extension
                    ImgDoc.Divider = Doc.Divider
                    ImgDoc.Separator = Doc.Separator
                    ImgDoc.DocumentID = Doc.DocumentID
                    ImgDoc.FileID = Doc.FileID
                    ImgDoc.Name = Doc.Name
                    ImgDoc.Notes = Doc.Notes
                    ImgDoc.Status = Doc.Status
                    ImgDoc.PhysicalLocation = Doc.PhysicalLocation
                    ImgDoc.BinaryData = FBImageUtility.BuildJPEGTIFF(Doc.BinaryData)
                    ImgDoc.DocumentSize = ImgDoc.BinaryData.Length
                End If
            End If


            '   First time through or Document file changed.  Changing PDFs.
            If cuFileID <> ImgDoc.FileID AndAlso objFile IsNot Nothing Then
                '   Must first set Key Visual.  Everything else depends on this.
                cuFileID = ImgDoc.FileID
                ' The fallback order is KeyVisualValue, then KeyValue, then "Image". The file ID
                ' is always appended, so KeyValue "Smith" on file 42 gives "Smith(42)" and two
                ' files never share a name.
                sFileKeyVisual = objFile.KeyVisualValue

                If sFileKeyVisual = "" Then
                    sFileKeyVisual = objFile.KeyValue
                End If
                If sFileKeyVisual = "" Then
                    sFileKeyVisual = "Image"
                End If
                sFileKeyVisual = sFileKeyVisual & "(" & objFile.ID.ToString & ")"

                CreateNewPDF = True
            End If

            '   Next, Set Separate directories.
            '   First time through or Seperator Changed.  Changing Directories.
            If cuSeparator.ToUpper <> ImgDoc.Separator.ToUpper Then
                cuSeparator = ImgDoc.Separator
                '   Now, for PDF Physical directories.  Need to "JalneVanify" the names.
                sSeparatorDir = MakeDirCompatible(cuSeparator)
                ' A non-empty NormalizedName from the project replaces the raw section name in the
                ' PDF name.
                If project IsNot Nothing Then
                    Dim Separator As Separator = project.Separators.FindSeparator(cuSeparator)
                    If Separator IsNot Nothing Then
                        If Separator.NormalizedName <> "" Then
                            sSeparatorDir = MakeDirCompatible(Separator.NormalizedName)
                        End If
                    End If
                End If

                CreateNewPDF = True
            End If
            '   Changing Dividers
            If cuDivider.ToUpper <> ImgDoc.Divider.ToUpper Then
                cuDivider = ImgDoc.Divider
                sDividerDir = MakeDirCompatible(cuDivider)
                If project IsNot Nothing Then
                    Dim Divider As Divider = project.Dividers.FindDivider(cuDivider)
                    If Divider IsNot Nothing Then
                        If Divider.NormalizedName <> "" Then
                            sDividerDir = MakeDirCompatible(Divider.NormalizedName)
                        End If
                    End If
                End If

                CreateNewPDF = True
            End If

            '   If file type is changing, likely due to converting to contiguous, then start new Contiguous TIF
            If sImageType.ToUpper <> ImgDoc.Extension.ToUpper Or Not "TIF,TIFF".Contains(ImgDoc.Extension.ToUpper) Then
                sImageType = ImgDoc.Extension
                CreateNewPDF = True
            End If

            '   Add File to array
            lstDocs.Add(ImgDoc)

            '   And finally, create PDF
            sPDFName = MakeDirCompatible(sFileKeyVisual & IIf(sSeparatorDir <> "", " - ", "") & sSeparatorDir & IIf(sDividerDir <> "", " - ", "") & sDividerDir)
            ' List for files with unique names
            If CreateNewPDF AndAlso Not dictionaryPDFs.ContainsKey(sPDFName) Then
                dictionaryPDFs.Add(sPDFName, New List(Of Document))
            End If
            dictionaryPDFs(sPDFName).AddRange(lstDocs)
            ' lstDocs never holds more than the current document. It is cleared so the next pass
            ' does not add it again.
            lstDocs.Clear()
            CreateNewPDF = False
        Next

        lstDocs.Clear()
        Return dictionaryPDFs
    End Function

    ''' <summary>Adds SkipLogEntry extended property to a Document</summary>
    ''' <param name="Doc">Document within collection to be updated</param>
    ''' <remarks>Called by application.</remarks>
    Public Shared Sub SkipLogEntry(ByRef Doc As Document)
        If Doc Is Nothing Then
            Throw New System.ArgumentNullException("Doc parameter Can't be null")
        End If

        ' Existing properties are loaded first, so an existing SkipLogEntry is updated instead of
        ' a second one being added.
        Doc.ExtendedProperties.Fill()
        Dim skipProperty = Doc.ExtendedProperties.FindExtendedProperty("SkipLogEntry")
        If skipProperty Is Nothing Then
            skipProperty = New ExtendedProperty("SkipLogEntry", "True")
            Doc.ExtendedProperties.Add(skipProperty)
        Else
            skipProperty.PropertyValue = "True"
        End If

    End Sub

    ''' <summary>Creates CSV line from JalneVan object to be used in export of a AutoPopulate file.</summary>
    ''' <param name="Project">JalneVan Project object</param>
    ''' <param name="File">JalneVan File object</param>
    ''' <param name="Document">Jalnevan Document object</param>
    ''' <returns>CSV string</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function MakeCSVLine(ByVal Project As Project, ByVal File As File, ByVal Document As Document) As String
        ' Each line starts with CRLF so lines can be appended to one string as records.
        Dim sRet As String = vbCrLf
        ' Sorting changes the project's own field order, and columns are written in that order,
        ' not by field number.
        Project.Fields.Sort()
        For Each F As Field In Project.Fields
            ' A null File, or a field number past the end of File.Field, writes an empty quoted
            ' column. Document must not be null.
            If File IsNot Nothing AndAlso File.Field.Length >= F.Number + 1 Then
                ' Values are quoted and embedded quotes doubled, so He said "hi" becomes "He said
                ' ""hi""".
                sRet &= """" & File.Field(F.Number).Replace("""", """""") & ""","
            Else
                sRet &= """"","
            End If
        Next

        ' Pads empty columns so every line has FieldCount field columns. With 3 project fields and
        ' FieldCount 5, two "" columns are added. Nothing is added when Count is already at or
        ' above FieldCount.
        For i As Integer = Project.Fields.Count + 1 To FieldCount
            sRet &= """"","
        Next
        sRet &= """" & Document.Separator.Replace("""", """""") & ""","
        sRet &= """" & Document.Divider.Replace("""", """""") & ""","
        ' Drops the trailing comma left after the divider column.
        If sRet.EndsWith(",") Then sRet = sRet.Substring(0, sRet.Length - 1)

        Return sRet
    End Function

    ''' <summary>
    ''' Fills each file's key visual value from the project's mask and returns the same collection,
    ''' changed in place. With no mask, the files are left untouched.
    ''' </summary>
    Public Shared Function ApplyVisualMaskToFiles(collection As FileCollection, project As Project) As FileCollection
        ApplyVisualMaskToFiles = collection
        Dim visualMaskExists As Boolean = False
        Dim mask As String = project.Fields.KeyVisualField.KeyVisualMask
        If Not mask = String.Empty Then
            visualMaskExists = True
        End If

        If visualMaskExists = True Then
            For Each file As JalneVan.File In collection
                ' The mask is reset for each file because the replacement below overwrites it.
                mask = project.Fields.KeyVisualField.KeyVisualMask
                Dim forVisual As String = String.Empty
                For Each field As JalneVan.Field In project.Fields

                    ' Tokens have the form $$F<number>$$ and match without regard to case. The
                    ' closing $$ keeps $$F1$$ from matching inside $$F10$$. The mask
                    ' "$$F1$$-$$F2$$" with fields "Smith" and "42" gives "Smith-42".
                    If mask.ToUpper.Contains("$$F" & field.Number.ToString() & "$$") Then
                        mask = Replace(mask, "$$F" & field.Number.ToString() & "$$", file.Field(field.Number), 1, -1, CompareMethod.Text)
                        forVisual = mask
                    End If
                Next

                ' forVisual is assigned only when a token was found, so a mask with no tokens sets
                ' an empty value here.
                If Not forVisual = project.Fields.KeyVisualField.KeyVisualMask Then
                    file.SetKeyVisualValueOnly(forVisual)
                End If

            Next
        End If
    End Function


    ''' <summary>
    ''' Uses the same substitution as ApplyVisualMaskToFiles, for one file. With no mask it returns
    ''' the raw key visual field. A mask holding no tokens returns an empty string.
    ''' </summary>
    Public Shared Function GetKeyVisualValue(ByVal file As File, ByVal project As Project) As String

        Dim mask As String = project.Fields.KeyVisualField.KeyVisualMask
        If mask = String.Empty Then
            Return file.Field(project.Fields.KeyVisualField.Number)
        Else
            Dim forVisual As String = String.Empty
            For Each field As JalneVan.Field In project.Fields
                If mask.ToUpper.Contains("$$F" & field.Number.ToString() & "$$") Then
                    mask = Replace(mask, "$$F" & field.Number.ToString() & "$$", file.Field(field.Number), 1, -1, CompareMethod.Text)
                    forVisual = mask
                End If
            Next
            Return forVisual
        End If

    End Function
    ''' <summary>Writes imaging document to specified file in PDF format.</summary>
    ''' <param name="Docs">Collection of Jalnevan Documents</param>
    ''' <param name="ToFile">Full file path to save</param>
    ''' <returns>Full file path saved</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function SavetoPDF(ByVal Docs As List(Of Document), ByVal ToFile As String) As String
        Return SavetoPDF(Docs, ToFile, False)
    End Function
    ''' <summary>Writes imaging document to specified file in PDF format.</summary>
    ''' <param name="Docs">Collection of Jalnevan Documents</param>
    ''' <param name="ToFile">Full file path to save</param>
    ''' <param name="includeAnnotations">Boolean Value to determine if Annotations are to be included</param>
    ''' <returns>Full file path saved</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function SavetoPDF(ByVal Docs As List(Of Document), ByVal ToFile As String, includeAnnotations As Boolean) As String
        ' Any failure, whether converting or writing, is rethrown as FBException with the original
        ' as the inner exception.
        Try
            System.IO.File.WriteAllBytes(ToFile, SavetoPDF(Docs, includeAnnotations))
            Return ToFile
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

    End Function

    Public Shared Function SavetoPDF(ByVal Docs As DocumentCollection) As Byte()
        Try
            '   Copy fbDocs to list(of document)
            Dim list As New List(Of Document)
            ' The collection is copied into a list only to reuse the list overload.
            For Each doc As Document In Docs
                list.Add(doc)
            Next

            Return SavetoPDF(list)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>Converts imaging document to PDF format.</summary>
    ''' <param name="Docs">Collection of Jalnevan Documents</param>
    ''' <returns>PDF byte()</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function SavetoPDF(ByVal Docs As List(Of Document)) As Byte()
        Return SavetoPDF(Docs, False)
    End Function
    Public Shared Function SavetoPDF(ByVal Docs As List(Of Document), includeAnnotations As Boolean) As Byte()
        Dim PDFStream As New MemoryStream
        Dim PDFDoc As New Aspose.Pdf.Document

        Try

            ' First set License from Aspose
            Dim license As New Aspose.Pdf.License
            ' The Aspose license is set from the embedded resource on every call, before any PDF
            ' object is used.
            Dim licBnry As Byte() = My.Resources.Aspose_Total
            Dim ms As New MemoryStream(licBnry)
            license.SetLicense(ms)

            '   Loop through documents and place subsequent pages in the same array
            For Each Doc In Docs

                '   Add new doc to stream
                Dim docStream As New MemoryStream(ConvertToPDF(Doc, includeAnnotations))
                Dim imgDocument As New Aspose.Pdf.Document(docStream)

                '   Add pages to pdf
                For Each Page In imgDocument.Pages
                    PDFDoc.Pages.Add(Page)
                Next

                '   Cleanup
                imgDocument.Dispose()

                docStream.Flush()

            Next

            PDFDoc.Save(PDFStream)
            PDFDoc = Nothing

        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

        SavetoPDF = PDFStream.ToArray
    End Function

    ''' <summary>Converts JalneVan document into a PDF format document.</summary>
    ''' <param name="document">JalneVan Import Document object</param>
    ''' <returns>PDF byte()</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function ConvertToPDF(ByVal document As Document) As Byte()
        Return ConvertToPDF(document, False)
    End Function

    Public Shared Function ConvertToPDF(ByVal document As Document, includeAnnotations As Boolean) As Byte()
        Dim arrImageData As Byte() = Nothing
        Dim pdfDocument As New Aspose.Pdf.Document
        Dim PDFStream As New MemoryStream
        Dim BITMAP As Bitmap = Nothing


        Try


            ' First set License from Aspose
            Dim license As New Aspose.Pdf.License
            Dim licBnry As Byte() = My.Resources.Aspose_Total
            Dim ms As New MemoryStream(licBnry)
            license.SetLicense(ms)

            '   If no physical image file return empty data.  Not web or email document
            If document.BinaryData Is Nothing AndAlso Not document.IsWebEform Then
                '   Must prepare document for BITMAP....

                '   First save annotations
                Using Annotations As AnnotationCollection = New AnnotationCollection
                    ' Non-sticky annotations are set aside before loading and added back
                    ' afterwards, so they survive the load. Sticky notes are not carried over.
                    If document.IsImage Then
                        For Each item As Annotation In document.Annotations
                            If item.Type <> FBEnumerations.AnnoType.Sticky Then Annotations.Add(item)
                        Next
                    End If

                    '   Next, load document data
                    If document.BinaryData Is Nothing Then
                        ' A copy on disk is used when present. Otherwise the document is fetched
                        ' with PopulateDocument.
                        If IO.File.Exists(document.PhysicalLocation) Then
                            '   Load File from Disk.  This "may" already be on disk or not.
                            document.LoadFromDisk(document.PhysicalLocation, True)
                        Else
                            '   Load File from Server
                            document.PopulateDocument(True)
                        End If
                    End If

                    If document.IsImage Then
                        '   Last, add annotations back to document.
                        For Each item As Annotation In Annotations
                            document.Annotations.Add(item)
                        Next


                    End If
                End Using
            End If
            '   Now, check file extensions and create appropriate PDF.
            Select Case document.Extension.ToUpper
                ' The document is already a PDF, so the bytes are returned unchanged.
                Case Is = "PDF"
                    Return document.BinaryData
                Case Is = "DOC", "DOCX"
                    ' Aspose.Words and Aspose.Cells each need their own license, set from the same
                    ' resource bytes.
                    Dim licWord As New Aspose.Words.License
                    Dim licMS As New MemoryStream(licBnry)
                    licWord.SetLicense(licMS)
                    '   Create pdf from word document

                    Dim inputWordStream As Stream = New MemoryStream(document.BinaryData)
                    '   Use dispose or using to clean up this stream, otherwise program can't access file.

                    '   Create Aspose.Words.Document class
                    Dim docx As New Aspose.Words.Document(inputWordStream)

                    '   Save to PDF
                    docx.Save(PDFStream, Aspose.Words.SaveFormat.Pdf)

                    '   Dispose object
                    inputWordStream.Dispose()

                Case Is = "XLS", "XLSX"
                    Dim licExcel As New Aspose.Cells.License
                    Dim licMS As New MemoryStream(licBnry)
                    licExcel.SetLicense(licMS)
                    Dim inputExcelStream As Stream = New MemoryStream(document.BinaryData)

                    Dim excel As New Aspose.Cells.Workbook(inputExcelStream)

                    '   Save to PDF
                    excel.Save(PDFStream, Aspose.Cells.SaveFormat.Pdf)

                    inputExcelStream.Dispose()

                ' BMP, GIF and PNG without annotations take the last branch and are placed at the
                ' library's default size.
                Case Is = "TIF", "TIFF", "BMP", "GIF", "JPG", "JPEG", "PNG"

                    ' Add a page to pdf document
                    Dim pdfPage As Aspose.Pdf.Page = pdfDocument.Pages.Add
                    ' Page width is read before the orientation changes and is truncated to
                    ' Integer.
                    Dim lngPageWidth As Integer = pdfPage.PageInfo.Width

                    ' Add an image paragraph to the pdf page
                    Dim addPic As New Aspose.Pdf.Image

                    ' Set Margins
                    pdfPage.PageInfo.Margin.[Left] = 0
                    pdfPage.PageInfo.Margin.Right = 0
                    pdfPage.PageInfo.Margin.Top = 0
                    pdfPage.PageInfo.Margin.Bottom = 0

                    ' Set output document stream
                    Dim stream As Stream
                    ' Annotated images are rendered to a bitmap first so the annotations selected
                    ' by ID are drawn into the page image. includeAnnotations is passed through to
                    ' control that.
                    If document.Annotations.Count > 0 Then
                        Dim idArray() As Long = (From x As Annotation In document.Annotations Select x.AnnotationID).ToArray()
                        BITMAP = document.GetBITMAP(includeAnnotations, False, idArray)

                        ' Get a System.Drawing.Bitmap object from the image file.
                        Dim imgConvert As New ImageConverter
                        arrImageData = imgConvert.ConvertTo(BITMAP, GetType(Byte()))

                        ' Create PDF Stream
                        stream = New MemoryStream(arrImageData, 0, arrImageData.Length)

                        ' The following code assumes that the image isn't in CMYK color space.
                        If BITMAP.Width > BITMAP.Height Then
                            pdfPage.PageInfo.IsLandscape = True
                            addPic.FixWidth = pdfPage.PageInfo.Width - pdfPage.PageInfo.Margin.[Left] - pdfPage.PageInfo.Margin.Right
                            addPic.FixHeight = pdfPage.PageInfo.Height - pdfPage.PageInfo.Margin.Top - pdfPage.PageInfo.Margin.Bottom
                        Else
                            pdfPage.PageInfo.IsLandscape = False
                            addPic.FixWidth = lngPageWidth
                            ' This equals the bitmap height. Both sizes are recomputed from rate
                            ' below.
                            addPic.FixHeight = (BITMAP.Height * lngPageWidth) / addPic.FixWidth
                        End If

                        ' Get image ratio
                        Dim rate As Single = Convert.ToSingle(Decimal.Divide(Convert.ToDecimal(addPic.FixWidth), Convert.ToDecimal(BITMAP.Width)))

                        ' Set rate
                        addPic.FixWidth = CInt(BITMAP.Width * rate)
                        ' Scaling keeps the aspect ratio. Page width 595 and a 1700x2200 bitmap
                        ' give rate 0.35 and a 595x770 image.
                        addPic.FixHeight = CInt(BITMAP.Height * rate)

                        ' Continue with next page
                        If addPic.FixWidth > pdfPage.PageInfo.Width Then
                            addPic.FixWidth = pdfPage.PageInfo.Width
                        End If

                        BITMAP.Dispose()
                    ElseIf "TIF,TIFF".Contains(document.Extension) Then

                        ' This branch runs only for TIF data without annotations. The Contains
                        ' test above is case-sensitive, so a lower-case "tif" goes to the
                        ' raw-bytes branch.
                        stream = New MemoryStream

                        Dim imgTiff As EvraLin.Models.Document

                        Try
                            imgTiff = EvraLin.TIFF.Read(document.BinaryData)
                        Catch ex As Exception
                            ' When Read fails and a copy exists on disk, BinaryData is cleared
                            ' before Compression rebuilds it. A second failure is not caught here
                            ' and becomes an FBException below.
                            If Not String.IsNullOrEmpty(document.PhysicalLocation) Then
                                If IO.File.Exists(document.PhysicalLocation) Then
                                    document.BinaryData = Nothing
                                End If
                            End If

                            document.BinaryData = Compression(document).ToArray

                            imgTiff = EvraLin.TIFF.Read(document.BinaryData)
                        End Try

                        ' The TIFF is rewritten into a stream, and that stream feeds both the
                        ' Bitmap and the PDF image.
                        EvraLin.TIFF.Write(imgTiff, stream)
                        stream.Position = 0

                        BITMAP = New Bitmap(stream)

                        ' Get a System.Drawing.Bitmap object from the image file.
                        Dim imgConvert As New ImageConverter
                        arrImageData = imgConvert.ConvertTo(BITMAP, GetType(Byte()))

                        ' The following code assumes that the image isn't in CMYK color space.
                        If BITMAP.Width > BITMAP.Height Then
                            pdfPage.PageInfo.IsLandscape = True
                            addPic.FixWidth = pdfPage.PageInfo.Width - pdfPage.PageInfo.Margin.Left - pdfPage.PageInfo.Margin.Right
                            addPic.FixHeight = pdfPage.PageInfo.Height - pdfPage.PageInfo.Margin.Top - pdfPage.PageInfo.Margin.Bottom
                        Else
                            pdfPage.PageInfo.IsLandscape = False
                            addPic.FixWidth = lngPageWidth
                            addPic.FixHeight = (BITMAP.Height * lngPageWidth) / addPic.FixWidth
                        End If

                        ' Get image ratio
                        Dim rate As Single = Convert.ToSingle(Decimal.Divide(Convert.ToDecimal(addPic.FixWidth), Convert.ToDecimal(BITMAP.Width)))

                        ' Set rate
                        addPic.FixWidth = CInt(BITMAP.Width * rate)
                        addPic.FixHeight = CInt(BITMAP.Height * rate)

                        ' Continue with next page
                        If addPic.FixWidth > pdfPage.PageInfo.Width Then
                            addPic.FixWidth = pdfPage.PageInfo.Width
                        End If

                        BITMAP.Dispose()

                        stream.Position = 0
                        imgTiff = Nothing
                    ElseIf "JPG, JPEG".Contains(document.Extension) Then

                        stream = New MemoryStream(document.BinaryData)

                        Dim imgImage As Bitmap = New Bitmap(stream)
                        Dim imgConvert As New ImageConverter
                        arrImageData = imgConvert.ConvertTo(imgImage, GetType(Byte()))

                        ' The following code assumes that the image isn't in CMYK color space.
                        If imgImage.Width > imgImage.Height Then
                            pdfPage.PageInfo.IsLandscape = True
                            addPic.FixWidth = pdfPage.PageInfo.Width - pdfPage.PageInfo.Margin.Left - pdfPage.PageInfo.Margin.Right
                            addPic.FixHeight = pdfPage.PageInfo.Height - pdfPage.PageInfo.Margin.Top - pdfPage.PageInfo.Margin.Bottom
                        Else
                            pdfPage.PageInfo.IsLandscape = False
                            addPic.FixWidth = lngPageWidth
                            addPic.FixHeight = (imgImage.Height * lngPageWidth) / addPic.FixWidth
                        End If

                        ' Get image ratio
                        Dim rate As Single = Convert.ToSingle(Decimal.Divide(Convert.ToDecimal(addPic.FixWidth), Convert.ToDecimal(imgImage.Width)))

                        ' Set rate
                        addPic.FixWidth = CInt(imgImage.Width * rate)
                        addPic.FixHeight = CInt(imgImage.Height * rate)

                        ' Continue with next page
                        If addPic.FixWidth > pdfPage.PageInfo.Width Then
                            addPic.FixWidth = pdfPage.PageInfo.Width
                        End If

                        imgImage.Dispose()
                    Else
                        ' Other formats are passed to the PDF as their stored bytes.
                        stream = New MemoryStream(document.BinaryData)
                    End If

                    ' Add to pdf page
                    addPic.IsBlackWhite = False
                    addPic.ImageStream = stream
                    pdfPage.Paragraphs.Add(addPic)

                    ' Save the PDF document.
                    pdfDocument.Save(PDFStream)

                    ' Dispose document class
                    addPic = Nothing

                    ' Release page
                    pdfPage = Nothing


                    ' Disposed only after Save, since the image paragraph refers to this stream
                    ' until the PDF is written.
                    stream.Dispose()

                Case Is = "HTM", "HTML"

                    ' The business object and eform come from the document's parents. Both must
                    ' resolve or this throws.
                    Dim business As JalneVan.Business.Standard = CType(document.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
                    Dim eform As Eform = CType(business.GetObjectItem(FBEnumerations.ObjectType.Eform, document.EformID), Eform)

                    ' Web Eforms
                    If eform.Type = FBEnumerations.EformType.Web Then
                        ' Convert to PDF
                        Return eform.ConvertEformToPDF(eform.GetWebView(document.DocumentID, String.Empty, String.Empty, False, False, String.Empty, False, True, False, True))
                    Else
                        ' For non-web eforms the file's data is merged into the document first,
                        ' then the merged HTML is read as UTF-8.
                        Dim fbFile As File = CType(business.GetObjectItem(FBEnumerations.ObjectType.File, document.FileID), File)
                        business.MergeEform(fbFile, document, eform)

                        If document.BinaryData Is Nothing Then document.PopulateDocument(True)

                        ' Convert to PDF
                        Return eform.ConvertEformToPDF(System.Text.Encoding.UTF8.GetString(document.BinaryData))
                    End If

                Case Is = "TXT", "CSV"
                    Dim overlay As Overlay = Nothing
                    Dim collectOverlay As New OverlayCollection
                    collectOverlay.Filter.DocumentID = document.DocumentID
                    document.GetCollection(collectOverlay)

                    ' Only whether an overlay exists matters here. When one does, the text is
                    ' rendered through the bitmap so the overlay shows on the page.
                    If collectOverlay.Count > 0 Then
                        overlay = collectOverlay(0)
                    End If

                    If Not overlay Is Nothing Then
                        BITMAP = document.GetBITMAP(True)
                        ' Get a System.Drawing.Bitmap object from the image file.
                        Dim imgConvert As New ImageConverter
                        arrImageData = imgConvert.ConvertTo(BITMAP, GetType(Byte()))

                        ' Create PDF Stream
                        Dim stream As New MemoryStream(arrImageData, 0, arrImageData.Length)

                        ' Add a page to pdf document
                        Dim pdfPage As Aspose.Pdf.Page = pdfDocument.Pages.Add

                        ' Set Margins
                        pdfPage.PageInfo.Margin.[Left] = 0
                        pdfPage.PageInfo.Margin.Right = 0
                        pdfPage.PageInfo.Margin.Top = 0
                        pdfPage.PageInfo.Margin.Bottom = 0

                        ' Add an image paragraph to the pdf page
                        Dim pic As New Aspose.Pdf.Image

                        ' The following code assumes that the image isn't in CMYK color space.
                        Dim lngPicWidth As Integer = CInt(pdfPage.PageInfo.Width)
                        If BITMAP.Width > lngPicWidth Then
                            pic.FixWidth = lngPicWidth
                            pic.FixHeight = (BITMAP.Height * lngPicWidth) / pic.FixWidth
                        End If

                        ' Get image ratio
                        Dim rate As Single = Convert.ToSingle(Decimal.Divide(Convert.ToDecimal(pic.FixWidth), Convert.ToDecimal(BITMAP.Width)))

                        ' Set rate
                        pic.FixWidth = CInt(BITMAP.Width * rate)
                        pic.FixHeight = CInt(BITMAP.Height * rate)

                        ' Continue with next page
                        If pic.FixWidth > pdfPage.PageInfo.Width Then
                            pic.FixWidth = pdfPage.PageInfo.Width
                        End If

                        ' Add to pdf page
                        pic.IsBlackWhite = False
                        pic.ImageStream = stream
                        pdfPage.Paragraphs.Add(pic)
                        pdfDocument.Save(PDFStream)

                        BITMAP.Dispose()
                    Else
                        ' Create pdf from text document
                        Dim newPdf As New Aspose.Pdf.Document

                        ' Add a page to pdf document
                        Dim pdfPage As Aspose.Pdf.Page = newPdf.Pages.Add

                        ' Add a text paragraph to the pdf page
                        Dim textEncoding As New ASCIIEncoding
                        ' ASCII decoding turns every byte above 127 into '?'.
                        Dim t1 As New Aspose.Pdf.Text.TextFragment(textEncoding.GetString(document.BinaryData))
                        pdfPage.Paragraphs.Add(t1)

                        ' Save the PDF document.
                        newPdf.Save(PDFStream)
                    End If
                Case Else   'Unsupported file type.  Print new pdf with error mesage
                    ' Create pdf with error message
                    Dim pdfDoc As New Aspose.Pdf.Document

                    ' Add a page to pdf document
                    Dim pdfPage As Aspose.Pdf.Page = pdfDoc.Pages.Add

                    ' Add a text paragraph to the pdf page
                    Dim textEncoding As New ASCIIEncoding
                    ' Unsupported types still yield a one-page PDF naming the document ID and
                    ' extension, so a merge does not stop on them.
                    Dim t1 As New Aspose.Pdf.Text.TextFragment(String.Format(My.Resources.Resources.Unsupported_Document_Types_Export, document.DocumentID, document.Extension))
                    pdfPage.Paragraphs.Add(t1)

                    ' Save the PDF document.
                    pdfDoc.Save(PDFStream)

            End Select

        Catch ex As Exception
            ' All conversion errors are rethrown as FBException with the original as the inner
            ' exception.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

        Return PDFStream.ToArray
    End Function

    ''' <summary>Writes imaging document to specified file in PDF format.</summary>
    ''' <param name="FBDoc">Jalnevan Document</param>
    ''' <param name="ToFile">Full file path to save</param>
    ''' <returns>Full file path saved</returns>
    ''' <remarks>Called by application</remarks>
    Public Shared Function SavetoPDF(ByVal FBDoc As Document, ByVal ToFile As String) As String
        Try
            Dim arrByteArray As Byte() = ConvertToPDF(FBDoc)

            System.IO.File.WriteAllBytes(ToFile, arrByteArray)

            Return ToFile

        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>Compresses pages in disk based TIF files within to a ZIP file.</summary>
    ''' <param name="IODocs">Collection of full files</param>
    ''' <param name="zipFilename">Full path to save file</param>
    ''' <returns>Number of files in zip archive</returns>
    Friend Shared Function ZIPPages(IODocs() As String, ByVal zipFilename As String) As Integer

        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

        Dim zip As New Xceed.FileSystem.DiskFile(zipFilename)
        ' An existing archive is opened and added to rather than replaced.
        If Not zip.Exists Then zip.Create()

        Dim arc As New Xceed.Zip.ZipArchive(zip)
        arc.DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Deflated
        arc.DefaultEncryptionPassword = ""
        ' Spanning is off, so the archive is written as one file.
        arc.AllowSpanning = False


        For i As Integer = 0 To UBound(IODocs)
            ' Blank paths are skipped. An empty array adds nothing.
            If IODocs(i) <> "" Then
                Dim f As New Xceed.FileSystem.DiskFile(IODocs(i))
                ' Passing True overwrites an entry with the same name already in the archive.
                f.CopyTo(arc, True)
            End If
        Next

        ' Returns the array length, which also counts skipped blank entries.
        Return IODocs.Length

    End Function

#End Region

#End Region

End Class
