''' <summary>
''' Business core of 009: licence refusal on a folder archive, and the form merge and field
''' calculation rules. Paths are built with backslashes by the code under test (MONO_IOMAP=all).
''' </summary>
Public Class CoreTests

    ''' <summary>
    ''' Builds a fresh folder archive under a unique name, with the trailing backslash included in
    ''' the path given to AutoData, then opens it and logs in with empty credentials.
    ''' </summary>
    Private Shared Function LoggedIn() As JalneVan.Business.Standard
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvcore" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        System.IO.File.WriteAllText(dir & "archive.fba", "Claims" & vbCrLf & "1" & vbCrLf & "0" & vbCrLf & "RW")
        Dim d As JalneVan.Data.BaseData = JalneVan.FBFunctions.AutoData("", dir)
        Dim b As New JalneVan.Business.Standard(d)
        d.OpenConnection()
        ' The login result is not checked, because callers use only the state the login leaves
        ' behind.
        b.Login("", "")
        Return b
    End Function

    <Fact>
    Public Sub InvalidLicenceCodeIsRefusedAndDemoLimitsStay()
        Dim b As JalneVan.Business.Standard = LoggedIn()
        ' Neither code is accepted, and afterwards the demo company name and the 500-file limit
        ' still apply.
        Assert.False(b.ApplyLicense("no-marker"))
        Assert.False(b.ApplyLicense("c2ln$$FBL$$cGF5bG9hZA=="))
        Assert.Equal("DEMO LICENSE", b.LicenseCompanyName)
        Assert.Equal(500, b.LicenseMaxFiles)
        ' The same code is stored in the License setting and the user logs in again; the
        ' 500-document demo limit shows that login refuses it too.
        b.Settings.SetPropertyValue("License", "c2ln$$FBL$$cGF5bG9hZA==")
        b.Login("", "")
        Assert.Equal(500, b.LicenseMaxDocuments)
    End Sub

    <Fact>
    Public Sub WebFormMergeFillsPlaceholdersIgnoringCase()
        ' Placeholder names match without regard to case: $$name$$ is filled from "NAME", "amount"
        ' replaces the 5 added under "Amount", and $$none$$ stays as written because it has no
        ' entry.
        Dim m As New JalneVan.EformMerge With {.EFormName = "<p>$$name$$ / $$Amount$$ / $$none$$</p>"}
        m.Data_Add("NAME", "A & B")
        m.Data_Add("Amount", 5)
        m.Data_Replace("amount", "$7")
        Assert.True(m.MergeForm())
        ' Values are inserted without HTML escaping, so "A & B" appears unchanged.
        Assert.Equal("<p>A & B / $7 / $$none$$</p>", m.OutputFile)
        ' Data_GetVal reads the replaced value back, again without regard to case.
        Assert.Equal("$7", m.Data_GetVal(0, "AMOUNT"))
    End Sub

    <Fact>
    Public Sub CalculatedFieldUsesFieldsAndLineItemSum()
        Dim f As New Core.Models.Field With {.CalculationFormula = "($$F1$$ + $$LISUM$$) * 2"}
        Dim file As New Core.Models.File With {.Field = {"", "1.5"}}
        Dim li As New List(Of Core.Models.File) From {
            New Core.Models.File With {.Field = {"", "", "2"}},
            New Core.Models.File With {.Field = {"", "", "x"}}}
        ' Worked: F1 is file field 1 = 1.5, and the line items' field at index 2 sums to 2, with
        ' "x" adding nothing, so (1.5 + 2) × 2 = 7.
        Assert.Equal(7D, JalneVan.FieldCalculator.CalculateField(f, file, li, 2))
        f.CalculationFormula = "$$F9$$"
        ' A field number beyond the file's fields counts as 0 and raises no error, even when there
        ' are no line items.
        Assert.Equal(0D, JalneVan.FieldCalculator.CalculateField(f, file, Nothing, 2))
    End Sub

    <Fact>
    Public Sub DollarMaskPutsTheSignBeforeTheDollar()
        ' The minus sign goes before the dollar sign.
        Assert.Equal("-$123", JalneVan.FBFunctions.MaskValue("-123", "$"))
        ' -1234.5 is shown with thousands grouping and no decimals, giving "-$1,234".
        Assert.Equal("-$1,234", JalneVan.FBFunctions.MaskValue("-1234.5", "$"))
    End Sub

    <Fact>
    Public Sub MasterSheetShowsNoteTextAsWritten()
        Dim Div As New JalneVan.Divider With {.MasterSheetEntry = "<p><!--TEXT--></p>"}
        ' Only the note text from the ||-separated entry replaces <!--TEXT-->, with < and &
        ' encoded as &lt; and &amp;.
        Dim Html As String = JalneVan.FBFunctions.MergeMasterSheet(JalneVan.FBFunctions.StringToByte("1/2/2024||clerk||Total < 5 & rising||||"), Div)
        Assert.Equal("<p>Total &lt; 5 &amp; rising</p>", Html)
    End Sub

    <Fact>
    Public Sub ServerTimeKeepsItsMinutes()
        Dim At As New DateTime(2024, 1, 15, 14, 7, 0, DateTimeKind.Utc)
        ' With offset "0", the UTC time 14:07 keeps its minutes in the first format.
        Assert.Equal("2024-1-15 14:07", JalneVan.FBFunctions.GetDateForServerTimeZone(Nothing, At, Nothing, True, "yyyy-M-d H:mm", "0"))
        ' The second call turns "dd-mm-yyyy" into day-month-year, so "mm" comes out as the month
        ' 01 and not the minutes 07.
        Assert.Equal("15-01-2024", JalneVan.FBFunctions.GetDateForServerTimeZone(Nothing, At, Nothing, False, "dd-mm-yyyy", "0"))
    End Sub

    <Fact>
    Public Sub EditorUpdateSkipsAnEditControlWithNoProperty()
        Using Panel As New JalneVan.UI.Forms.BaseControl()
            Panel.Controls.Add(New JalneVan.UI.Forms.FBTextBox())
            ' Passes when the update throws nothing for an FBTextBox that names no property.
            Panel.FBObjectUpdate()
        End Using
    End Sub

    <Fact>
    Public Sub FieldOrderDownSwapsTheListedFieldsPastAnUnnamedOne()
        Dim Fields As New JalneVan.FieldCollection
        Fields.Add(New JalneVan.Field With {.Name = "", .Number = 1, .Order = 1})
        Fields.Add(New JalneVan.Field With {.Name = "A", .Number = 2, .Order = 2})
        Fields.Add(New JalneVan.Field With {.Name = "B", .Number = 3, .Order = 3})
        Using Frm As New JalneVan.UI.Forms.frmFieldDisplayOrder(Fields)
            Frm.Show()
            ' Row 0 holds A, so the unnamed field is not listed; moving A down and pressing OK
            ' orders the collection "", B, A.
            CType(ViewerTests.Friendly(Frm, "ListBox1"), System.Windows.Forms.ListBox).SelectedIndex = 0
            CType(ViewerTests.Friendly(Frm, "btnDown"), System.Windows.Forms.Button).PerformClick()
            CType(ViewerTests.Friendly(Frm, "btnOK"), System.Windows.Forms.Button).PerformClick()
        End Using
        Assert.Equal({"", "B", "A"}, Fields.Cast(Of JalneVan.Field).Select(Function(f) f.Name).ToArray())
    End Sub

    <Fact>
    Public Sub NewLineItemLeavesTheDateTokenInTheFieldDefault()
        Dim b As JalneVan.Business.Standard = SampleArchive.Login(SampleArchive.WritableCopy("jvcore"))
        Dim p As JalneVan.Project = b.Projects(0)
        p.Fields.Fill()
        p.Files.Fill()
        Dim Fld As JalneVan.Field = p.Fields(0)
        Fld.Type = JalneVan.FBEnumerations.FieldType.DateField
        ' The field gets the date type with the $$DATE$$ token as its default.
        Fld.DefaultValue = "$$DATE$$"
        Using Frm As New JalneVan.UI.Forms.frmIndexing()
            Frm.ShowData(b, p, p.Files(0), New JalneVan.FileRelation With {.ProjectID = p.ProjectID, .RelatedProjectID = p.ProjectID})
            ' CreateNewFile is private, so it is called through reflection on the loaded form.
            Dim NewFile = CType(GetType(JalneVan.UI.Forms.frmIndexing).GetMethod("CreateNewFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm, Nothing), JalneVan.File)
            ' The new line item receives today's short date in place of the token.
            Assert.Equal(DateTime.Now.ToShortDateString(), NewFile.Field(Fld.Number))
        End Using
        ' The field's default still holds the token afterwards, so later line items get the date
        ' expanded again.
        Assert.Equal("$$DATE$$", Fld.DefaultValue)
    End Sub

    <Fact>
    Public Sub OptionsOkWithSeparatorsOffSavesTheListedDivider()
        Dim b As JalneVan.Business.Standard = SampleArchive.Login(SampleArchive.WritableCopy("jvcore"))
        Dim p As JalneVan.Project = b.Projects(0)
        ' With separators off, pressing OK must still save the divider shown in the list, which is
        ' "Invoices", as the project's FB_DefaultDividerUnMatchedDocuments property.
        p.EnableSeparators = False
        b.SaveObjectItem(New JalneVan.Divider("Invoices") With {.ProjectID = p.ProjectID})
        Using Frm As New JalneVan.UI.Forms.frmOptions With {.CurrentProject = p}
            Frm.Show()
            CType(ViewerTests.Friendly(Frm, "btnOk"), System.Windows.Forms.Button).PerformClick()
        End Using
        Assert.Equal("Invoices", p.ExtendedProperties.FindExtendedProperty("FB_DefaultDividerUnMatchedDocuments").PropertyValue)
    End Sub

    <Fact>
    Public Sub FormBarcodeFillsTheCallersFileAndDocument()
        Dim b As JalneVan.Business.Standard = LoggedIn()
        Dim ms As New MemoryStream
        ' Draws a white 850 × 300 page with a Code 39 barcode placed at 60,60, then saves it as
        ' PNG bytes for the document to parse.
        Using page As New System.Drawing.Bitmap(850, 300)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(page)
                g.Clear(System.Drawing.Color.White)
                g.DrawImage(New JalneVan.Barcode.Creator_39().GetBarcode("EF12X34"), 60, 60)
            End Using
            page.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim Fil As JalneVan.File = Nothing
        Dim Doc As JalneVan.Document = Nothing
        Dim Found = b.ParseBarcodes(New JalneVan.Document With {.Extension = "PNG", .BinaryData = ms.ToArray}, Nothing, Fil, Doc)
        ' The barcode reads as an EFormDocID code, and the ByRef file and document come back with
        ' IDs 12 and 34.
        Assert.Equal(JalneVan.FBEnumerations.Barcodes.BarcodeType.EFormDocID, Found)
        Assert.Equal(12L, Fil.ID)
        Assert.Equal(34L, Doc.ID)
    End Sub

    <Fact>
    Public Sub RunTestListsNoServerGroupWhereThereIsNone()
        Using Frm As New JalneVan.WindowsUI.frmRunAutomationTests()
            Frm.LoadServerGroupControl(LoggedIn())
            ' The folder archive has no server group, so the ID stays 0.
            Assert.Equal(0L, Frm.ServerGroupID)
        End Using
    End Sub

    <Fact>
    Public Sub ReportTextSearchOnTheArchiveDropsTheDocumentsWithoutIt()
        Dim b As JalneVan.Business.Standard = SampleArchive.Login(SampleArchive.WritableCopy("jvcore"))
        Dim Docs As New JalneVan.DocumentCollection
        Docs.Filter.FileID = 1
        Docs.Filter.ReportFieldType = Core.Models.Enums.FieldType.Text
        Docs.Filter.ReportText = "no such text"
        b.GetCollection(Docs)
        ' Filtering file 1's documents by text that occurs nowhere leaves the collection empty.
        Assert.Equal(0, Docs.Count)
    End Sub

    <Fact>
    Public Sub LabelAndGridSettingRowsLoadPastADeclinedAdd()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add()
        t.Columns.Add("LabelID", GetType(Long)) : t.Columns.Add("UserGridSettingID", GetType(Integer)) : t.Columns.Add("Name", GetType(String))
        t.Rows.Add(1L, 1, "A") : t.Rows.Add(2L, 2, "B")
        ' A handler declines the second row offered; the first keeps its own values.
        Dim offered As Integer = 0
        ' Cancels only the second add that is offered; offered counts the calls across one
        ' Populate.
        Dim DeclineSecond = Sub(item As JalneVan.Base, ByRef cancel As Boolean)
                                offered += 1
                                cancel = offered = 2
                            End Sub
        Dim labels As New JalneVan.LabelCollection
        ' AddressOf Invoke turns the lambda into the ItemAdded handler.
        AddHandler labels.ItemAdded, AddressOf DeclineSecond.Invoke
        labels.Populate(ds)
        ' Only "A" is kept: the first row keeps its own values, and the declined second row leaves
        ' no trace.
        Assert.Equal({"A"}, labels.Cast(Of JalneVan.ProjectLabel).Select(Function(l) l.Name).ToArray())
        ' The counter is reset so that the second collection also declines its own second row.
        offered = 0
        Dim settings As New JalneVan.UserGridSettingsCollection
        AddHandler settings.ItemAdded, AddressOf DeclineSecond.Invoke
        settings.Populate(ds)
        Assert.Equal({1}, settings.Cast(Of JalneVan.UserGridSetting).Select(Function(g) g.UserGridSettingID).ToArray())
    End Sub

    <Fact>
    Public Sub GridSettingIsFoundByItsOwnID()
        Dim settings As New JalneVan.UserGridSettingsCollection
        settings.Add(New JalneVan.UserGridSetting With {.UserGridSettingID = 1, .ProjectID = 2})
        settings.Add(New JalneVan.UserGridSetting With {.UserGridSettingID = 2, .ProjectID = 7})
        ' Looking up the ID of item 1, which is 2, must return that item, whose project is 7.
        Assert.Equal(7L, settings.FindUserGridSetting(settings(1).UserGridSettingID).ProjectID)
    End Sub

    <Fact>
    Public Sub RecycleBinRowsKeepTheirOwnProject()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add()
        ' Every column is untyped, so every value is held as a string.
        For Each c As String In {"DeletedItemType", "ProjectID", "ProjectName", "FileInformation", "ChangedByName", "Separator", "Divider", "Description", "SubDivider", "DocumentID"}
            t.Columns.Add(c)
        Next
        t.Rows.Add("Document", "1", "Claims", "", "", "", "", "", "", "10")
        t.Rows.Add("Document", "2", "Invoices", "", "", "", "", "", "", "11")
        Dim bin As New JalneVan.RecycleBin
        bin.Populate(ds)
        ' The table is in place before the base rebuild that ends GetDataset, which throws for a
        ' bin's mixed children; the second read returns it.
        Xunit.Record.Exception(Function() bin.Dataset)
        Dim rows = bin.Dataset.Tables(0).Rows.Cast(Of DataRow)()
        ' Each row keeps its own project name, Claims for project 1 and Invoices for project 2,
        ' rather than one project shared across the bin.
        Assert.Equal({"Claims", "Invoices"}, rows.Select(Function(r) CStr(r("ProjectName"))).ToArray())
    End Sub

End Class
