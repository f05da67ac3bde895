Imports System.Drawing
Imports JalneVan

''' <summary>
''' Barcode sheets read back and TIFF to PDF conversion, through
''' Document.ReadBarcodes and FBFunctions.ConvertToPDF; rows loaded into collections; a REST
''' integration condition.
''' </summary>
Public Class IntegrationsTests

    ''' <summary>A white PNG page with one Code 39 barcode per value, drawn by Creator_39.</summary>
    Private Shared Function BarcodePage(ParamArray values As String()) As Byte()
        Dim creator As New Barcode.Creator_39
        ' Each value gets a 300-pixel band, so two values give an 850 by 600 page. Math.Max keeps
        ' the height at 300 when no values are given, because System.Drawing rejects a zero-height
        ' bitmap.
        Using page As New Bitmap(850, 300 * Math.Max(1, values.Length))
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
                For i As Integer = 0 To values.Length - 1
                    ' Barcode i is drawn 60 pixels from the left and 60 below the top of its own
                    ' band.
                    g.DrawImage(creator.GetBarcode(values(i)), 60, 60 + 300 * i)
                Next
            End Using
            Dim ms As New MemoryStream
            page.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray
        End Using
    End Function

    <Fact>
    Public Sub BarcodesOfASheetAreReadBackFromTheDocument()
        Dim doc As New Document With {.Extension = "PNG", .BinaryData = BarcodePage("00F00", "INV-42")}
        ' The texts are sorted so the result does not depend on the order in which the reader
        ' reports them.
        Dim texts As List(Of String) = doc.ReadBarcodes("").Select(Function(b) b.Text).OrderBy(Function(t) t).ToList
        Assert.Equal(New List(Of String) From {"00F00", "INV-42"}, texts)
    End Sub

    <Fact>
    Public Sub APageWithoutBarcodesGivesNone()
        Dim doc As New Document With {.Extension = "PNG", .BinaryData = BarcodePage()}
        Assert.Empty(doc.ReadBarcodes(""))
    End Sub

    ''' <summary>An uncompressed black-and-white TIFF of the given number of 200 x 260 pages.</summary>
    Private Shared Function Tiff(pages As Integer) As Byte()
        ' Each pixel is one bit and each row is padded to whole bytes: (200 + 7) \ 8 = 25 bytes a
        ' row, so a page holds 25 × 260 = 6500 bytes.
        Const W As Integer = 200, H As Integer = 260, RowBytes As Integer = (W + 7) \ 8
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        ' This is the TIFF little-endian header. The four bytes after it hold the first IFD's
        ' offset, written as 0 and patched once the first page's data is in place.
        bw.Write(New Byte() {&H49, &H49, 42, 0})
        Dim nextIfd As Long = ms.Position
        bw.Write(0UI)
        For p As Integer = 0 To pages - 1
            Dim dataAt As UInteger = CUInt(ms.Position)
            For y As Integer = 0 To H - 1
                For x As Integer = 0 To RowBytes - 1
                    ' A byte is 0 only in byte column p on rows where y mod 40 is under 20, and FF
                    ' elsewhere. Each page therefore stripes a different column: page 0 uses
                    ' column 0, page 1 uses column 1.
                    bw.Write(If(y Mod 40 < 20 AndAlso x = p, CByte(0), CByte(&HFF)))
                Next
            Next
            Dim ifdAt As UInteger = CUInt(ms.Position)
            ' The pointer left by the header or the previous IFD is patched with this IFD's
            ' offset, and writing then resumes at the end. For page 0, the data starts at 8 and
            ' the IFD at 8 + 6500 = 6508.
            ms.Position = nextIfd : bw.Write(ifdAt) : ms.Position = ifdAt
            ' Each entry is {tag, type, value}, where type 3 is a 16-bit SHORT and type 4 a 32-bit
            ' LONG. Tags go in ascending order, as TIFF requires, and each page is one strip of H
            ' rows and RowBytes × H bytes at dataAt.
            Dim tags As UInteger()() = {New UInteger() {256, 4, W}, New UInteger() {257, 4, H}, New UInteger() {258, 3, 1}, New UInteger() {259, 3, 1},
                New UInteger() {262, 3, 1}, New UInteger() {273, 4, dataAt}, New UInteger() {277, 3, 1}, New UInteger() {278, 4, H}, New UInteger() {279, 4, RowBytes * H}}
            bw.Write(CUShort(tags.Length))
            For Each t As UInteger() In tags
                ' Each 12-byte entry holds the tag, the type, a count of 1 and a 4-byte value
                ' field. A SHORT fills the field's first two bytes and 0US pads the rest; both
                ' writes belong to the Then branch of this single-line If.
                bw.Write(CUShort(t(0))) : bw.Write(CUShort(t(1))) : bw.Write(1UI)
                If t(1) = 3 Then bw.Write(CUShort(t(2))) : bw.Write(0US) Else bw.Write(t(2))
            Next
            nextIfd = ms.Position
            ' This is the next IFD's offset. The following page patches it, and after the last
            ' page it stays 0, which ends the chain.
            bw.Write(0UI)
        Next
        Return ms.ToArray
    End Function

    ''' <summary>Each page the scanner hands over is raised once, and the transfer goes on to the next page.</summary>
    <Fact>
    Public Sub EveryScannedPageIsRaisedAndTheTransferGoesOn()
        Dim scanner As New DynamicsTwainWrapper
        Dim raised As Integer = 0
        AddHandler scanner.PageScanned, Sub(sender, e) raised += 1
        Using page As New Bitmap(40, 40)
            ' The same bitmap is handed over twice. Each call must return True and raise
            ' PageScanned once.
            Assert.True(scanner.OnPostTransfer(page, ""))
            Assert.True(scanner.OnPostTransfer(page, ""))
        End Using
        Assert.Equal(2, raised)
    End Sub

    <Fact>
    Public Sub AMultiPageTiffBecomesAPdfWithTheSamePageCount()
        Dim doc As New Document With {.Extension = "TIF", .BinaryData = Tiff(3)}
        Assert.Equal(3, Rendition.CountPagesPDF(FBFunctions.ConvertToPDF(doc)))
    End Sub

    ''' <summary>A path parameter edited and then cancelled keeps its stored value.</summary>
    <Fact>
    Public Sub CancellingThePathParameterEditorKeepsTheParameter()
        Dim param As New Integration.IntegrationParam With {.Name = "2", .Value = "invoices"}
        Dim frm As New frmIntegrationEditRESTEndpointPathParam With {.internalIntegrationParam = param}
        ' The form is shown because Button.PerformClick raises Click only when the button can be
        ' selected, which needs it visible.
        frm.Show()
        CType(ViewerTests.Friendly(frm, "txtDefault"), System.Windows.Forms.TextBox).Text = "orders"
        CType(ViewerTests.Friendly(frm, "btnCancel"), System.Windows.Forms.Button).PerformClick()
        frm.Close()
        Assert.Equal("invoices", param.Value)
    End Sub

    ''' <summary>Logging in leaves SSL 3, TLS 1.0 and TLS 1.1 off for the web requests the process makes.</summary>
    <Fact>
    Public Sub LoggingInEnablesNoBrokenSslOrTlsVersion()
        SampleArchive.Login(SampleArchive.WritableCopy("jvtls"))
        Dim broken As Net.SecurityProtocolType = Net.SecurityProtocolType.Ssl3 Or Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11
        ' Login sets the process-wide ServicePointManager.SecurityProtocol. Masking it with the
        ' three old protocols must leave 0.
        Assert.Equal(0, CInt(Net.ServicePointManager.SecurityProtocol And broken))
    End Sub

    ''' <summary>Checklist definitions and file copy mappings loaded while a handler declines the second row: the first keeps its own values.</summary>
    <Fact>
    Public Sub RowsLoadPastADeclinedAdd()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add()
        t.Columns.Add("CheckListDefID", GetType(Long)) : t.Columns.Add("CheckCode", GetType(String))
        t.Columns.Add("FileCopyRelationshipMappingID", GetType(Long)) : t.Columns.Add("MatchedProjectFieldID", GetType(Long))
        ' One table carries the columns of both collections, so the same two rows feed each
        ' Populate.
        t.Rows.Add(1L, "AB", 1L, 10L) : t.Rows.Add(2L, "CD", 2L, 20L)
        Dim offered As Integer = 0
        Dim DeclineSecond = Sub(item As Base, ByRef cancel As Boolean)
                                offered += 1
                                ' With offered at 1 the first row gets in; with offered at 2 the
                                ' second row is declined.
                                cancel = offered = 2
                            End Sub
        Dim defs As New ChecklistDefCollection
        ' AddressOf on the lambda's Invoke lets VB's relaxed delegate conversion fit the ItemAdded
        ' event's handler type.
        AddHandler defs.ItemAdded, AddressOf DeclineSecond.Invoke
        defs.Populate(ds)
        Assert.Equal(1, defs.Count)
        Assert.Equal("AB", defs(0).CheckCode)
        Assert.Equal(1L, defs(0).ChecklistDefID)
        ' The counter is reset so that the mapping load again declines its second row.
        offered = 0
        Dim maps As New FileCopyRelationshipMappingCollection
        AddHandler maps.ItemAdded, AddressOf DeclineSecond.Invoke
        maps.Populate(ds)
        Assert.Equal(1, maps.Count)
        Assert.Equal(1L, maps(0).FileCopyRelationshipMappingID)
        Assert.Equal(10L, maps(0).MatchedProjectFieldID)
    End Sub

    ''' <summary>A REST integration condition whose endpoint maps no status code is met when the call succeeds.</summary>
    <Fact>
    Public Sub ASuccessfulRestCallMeetsTheConditionWithoutAStatusMapping()
        LocalServer.ServeOnce("{}", Sub(Url)
                                        Dim proj As New Project
                                        ' The integration points at the local server's address.
                                        ' Its ID 3 and resource ID 4 are the ones the condition
                                        ' names.
                                        Dim api As New Integration.Integration With {.IntegrationID = 3, .Type = FBEnumerations.IntegrationType.REST_JSON, .MiscSetting1 = Url}
                                        api.Resources.Add(New Integration.IntegrationResource With {.IntegrationResourceID = 4, .MiscSetting2 = "GET"})
                                        proj.Integrations.Add(api)
                                        ' The project's integration is the one above: its loading from the archive is declined.
                                        AddHandler proj.Integrations.ItemBeforeCollectionSearch, Sub(c As Object, ByRef cancel As Boolean) cancel = True
                                        Dim cond As New Conditions.Integrate With {.IntegrationID = 3, .IntegrationResourceID = 4}
                                        cond.Context = New RoutingRuleContext With {.Business = SampleArchive.Login(SampleArchive.WritableCopy("jvrest")), .Project = proj, .Route = New Route}
                                        Assert.True(cond.Evaluate())
                                    End Sub)
    End Sub
End Class
