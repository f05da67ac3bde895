Imports System.Drawing
Imports System.Text
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports JalneVan

''' <summary>
''' PDFs the program writes (FBFunctions.ConvertToPDF) and PDF e-forms merged by EformMerge.
''' </summary>
Public Class PdfTests

    ''' <summary>Two pages drawn by System.Drawing, saved one by one as TIFF and joined by EvraLin.</summary>
    Private Shared Function TwoPageTiff() As Byte()
        Dim pages As New List(Of EvraLin.Models.Document)
        For p As Integer = 0 To 1
            ' Each page is saved as its own single-frame TIFF and read back separately. The two
            ' are then joined, so the two-page result comes from the library's append and not from
            ' the encoder. The square sits at x = 20 on page 0 and x = 120 on page 1, so the two
            ' pages differ.
            Using bmp As New Bitmap(200, 260), ms As New MemoryStream()
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.FillRectangle(Brushes.Black, 20 + 100 * p, 20, 60, 60)
                End Using
                bmp.Save(ms, Imaging.ImageFormat.Tiff)
                ' ToArray copies the encoded bytes before the Using disposes the stream.
                pages.Add(EvraLin.TIFF.Read(ms.ToArray()))
            End Using
        Next
        ' Append joins pages(1) onto pages(0), and only pages(0) is written from then on.
        EvraLin.TIFF.Append(pages(0), pages(1))
        Dim result As New MemoryStream
        EvraLin.TIFF.Write(pages(0), result)
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' A whole zlib stream: a valid header, deflate data that ends where the stream ends, and the Adler-32
    ''' checksum of what it holds.
    ''' </summary>
    Private Shared Function IsWholeZlib(data As Byte()) As Boolean
        ' A default Inflater expects the zlib header and checks the trailing Adler-32. A bad
        ' header or a checksum mismatch throws, and that throw is caught below as False.
        Dim inflater As New Inflater()
        inflater.SetInput(data)
        ' The inflated output is thrown away and the buffer is reused. Only whether the stream
        ' ends cleanly matters.
        Dim buffer(65535) As Byte
        Try
            Do While Not inflater.IsFinished
                ' Zero output while the inflater still needs input means the deflate data or
                ' checksum was cut short. A request for a preset dictionary also fails, since none
                ' can be given. Either way the loop would otherwise spin forever.
                If inflater.Inflate(buffer) = 0 AndAlso (inflater.IsNeedingInput OrElse inflater.IsNeedingDictionary) Then Return False
            Loop
        Catch ex As ICSharpCode.SharpZipLib.SharpZipBaseException
            Return False
        End Try
        ' Bytes left over after the checksum make the stream not whole. For example, a valid
        ' stream followed by one padding byte returns False.
        Return inflater.RemainingInput = 0
    End Function

    <Fact>
    Public Sub ATwoPageTiffBecomesATwoPagePdfOfWholeZlibStreams()
        Dim doc As New Document With {.Extension = "TIF", .BinaryData = TwoPageTiff()}
        Dim pdf As Byte() = FBFunctions.ConvertToPDF(doc)
        Assert.Equal(2, Rendition.CountPagesPDF(pdf))
        Dim flate As New List(Of Byte())
        ' Import mode lists every indirect object. Stream.Value is the raw, still-compressed body,
        ' which is what IsWholeZlib needs.
        Using read As PdfDocument = PdfReader.Open(New MemoryStream(pdf), PdfDocumentOpenMode.Import)
            For Each item As PdfObject In read.Internals.GetAllObjects()
                Dim dict As PdfDictionary = TryCast(item, PdfDictionary)
                If dict IsNot Nothing AndAlso dict.Stream IsNot Nothing AndAlso dict.Elements.GetName("/Filter") = "/FlateDecode" Then flate.Add(dict.Stream.Value)
            Next
        End Using
        ' Without this check, Assert.All over an empty list would pass when no Flate stream is
        ' found at all.
        Assert.NotEmpty(flate)
        Assert.All(flate, Sub(s) Assert.True(IsWholeZlib(s)))
    End Sub

    <Fact>
    Public Sub TwoDocumentsSaveAsOnePdfOfAllTheirPages()
        Dim docs As New List(Of Document) From {New Document With {.Extension = "TIF", .BinaryData = TwoPageTiff()}, New Document With {.Extension = "TIF", .BinaryData = TwoPageTiff()}}
        ' Each input holds two pages, so the result has 2 + 2 = 4.
        Assert.Equal(4, Rendition.CountPagesPDF(FBFunctions.SavetoPDF(docs)))
    End Sub

    <Fact>
    Public Sub ReEncodingATwoPageTiffKeepsBothPages()
        Dim doc As New Document With {.Extension = "TIF", .BinaryData = TwoPageTiff()}
        Using result As Bitmap = New Bitmap(FBFunctions.Compression(doc))
            ' The Page dimension counts TIFF frames, so a re-encode that kept only the first frame
            ' would give 1.
            Assert.Equal(2, result.GetFrameCount(Imaging.FrameDimension.Page))
        End Using
    End Sub

    <Fact>
    Public Sub ABitmapConvertedToPngHandsBackPngBytes()
        Dim data As Byte()
        Using bmp As New Bitmap(20, 20), ms As New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Bmp)
            data = ms.ToArray()
        End Using
        Dim doc As New Document With {.Extension = "BMP", .BinaryData = data}
        ' The True result alone is not enough. The check below reads doc.BinaryData, so the
        ' conversion must also have replaced the bytes in the document.
        Assert.True(FBFunctions.ConvertImageFormat(doc, Imaging.ImageFormat.Png))
        Using result As New Bitmap(New MemoryStream(doc.BinaryData))
            Assert.Equal(Imaging.ImageFormat.Png, result.RawFormat)
        End Using
    End Sub

    ''' <summary>A one-page PDF form of two text fields, written object by object with its cross-reference table.</summary>
    Private Shared Function PdfForm() As Byte()
        ' Objects are numbered by position, 1 to 5: catalog, page tree, page, then the two widget
        ' fields. Only the second field carries a /V, to show that a field absent from the merge
        ' data keeps its value.
        Dim objects As String() = {
            "<< /Type /Catalog /Pages 2 0 R /AcroForm << /Fields [4 0 R 5 0 R] /DA (/Helv 0 Tf 0 g) >> >>",
            "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Annots [4 0 R 5 0 R] >>",
            "<< /FT /Tx /T (Claimant) /Type /Annot /Subtype /Widget /Rect [50 700 300 720] /P 3 0 R >>",
            "<< /FT /Tx /T (Adjuster) /V (unchanged) /Type /Annot /Subtype /Widget /Rect [50 650 300 670] /P 3 0 R >>"}
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Length - 1
            ' The offset of each object is the builder's length before its "n 0 obj" line. This
            ' equals the byte offset only because the text is ASCII, one byte per character.
            offsets.Add(pdf.Length)
            pdf.Append(i + 1).Append(" 0 obj" & vbLf).Append(objects(i)).Append(vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdf.Length
        ' The subsection covers objects 0 to 5: six entries, free entry 0 included. Each entry is
        ' exactly 20 bytes. Since "%PDF-1.4" plus LF is 9 characters, object 1 becomes "0000000009
        ' 00000 n " followed by LF.
        pdf.Append("xref" & vbLf & "0 ").Append(objects.Length + 1).Append(vbLf & "0000000000 65535 f " & vbLf)
        For Each offset As Integer In offsets
            pdf.Append(offset.ToString("D10")).Append(" 00000 n " & vbLf)
        Next
        ' startxref holds the offset of the "xref" keyword, which was recorded before the table
        ' was appended.
        pdf.Append("trailer" & vbLf & "<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>" & vbLf & "startxref" & vbLf).Append(xref).Append(vbLf & "%%EOF")
        Return Encoding.ASCII.GetBytes(pdf.ToString())
    End Function

    <Fact>
    Public Sub MergingAPdfFormFillsTheFieldsNamedInItsData()
        Dim template As String = Path.GetTempFileName()
        Dim output As String = Path.GetTempFileName()
        System.IO.File.WriteAllBytes(template, PdfForm())
        Dim m As New EformMerge With {.EFormName = template, .OutputFile = output, .Extension = "PDF"}
        ' The keys are upper case while the form's field is "Claimant", so the test expects names
        ' to match regardless of case. "POLICY" names no field in the form, so the merge has to
        ' pass over unmatched data.
        m.Data_Add("CLAIMANT", "Ann Lee")
        m.Data_Add("POLICY", "A-100")
        ' LastError becomes the assertion message when the merge fails.
        Assert.True(m.MergeForm(), m.LastError)
        Using merged As PdfDocument = PdfReader.Open(output, PdfDocumentOpenMode.Import)
            Assert.Equal("Ann Lee", merged.AcroForm.Fields("Claimant").Elements.GetString("/V"))
            Assert.Equal("unchanged", merged.AcroForm.Fields("Adjuster").Elements.GetString("/V"))
        End Using
    End Sub

    <Fact>
    Public Sub AReportPdfOfTwoPagesNumbersEachPageOfTwo()
        Dim report As New System.Data.DataTable("JalneVanReport")
        report.Columns.Add("Claim")
        ' Thirty rows is the amount this test expects to fill exactly two report pages.
        For r As Integer = 1 To 30
            report.Rows.Add("C-" & r)
        Next
        Dim pdf As Byte() = New Actions.OEM_SendEmail().ExportToPDF(report, "Claims")
        Using read As PdfDocument = PdfReader.Open(New MemoryStream(pdf), PdfDocumentOpenMode.Import)
            Assert.Equal(2, read.PageCount)
            For p As Integer = 0 To 1
                ' CreateSingleContent joins the page's content streams, and UnfilteredValue
                ' decodes them. The page-number text is then searched for as a literal string
                ' shown by the Tj operator.
                Dim content As String = Encoding.ASCII.GetString(read.Pages(p).Contents.CreateSingleContent().Stream.UnfilteredValue)
                Assert.Contains($"(Page {p + 1} of 2) Tj", content)
            Next
        End Using
    End Sub
End Class
