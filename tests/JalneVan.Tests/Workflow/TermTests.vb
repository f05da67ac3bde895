Imports JalneVan
Imports JalneVan.Conditions

''' <summary>
''' Terms as the routing rules run them: a condition comparing two terms, and an output term
''' writing the routed document.
''' </summary>
Public Class TermTests

    <Fact>
    Public Sub BooleanTermEqualsTextOne()
        ' The context holds fresh, empty objects and no archive login, since both terms are
        ' literals.
        Dim ctx As New RoutingRuleContext With {.Business = New JalneVan.Business.Standard(), .Project = New Project, .Route = New Route, .Dictionary = New System.Collections.Hashtable}
        ' The left literal is evaluated as a Boolean and the right as a String, yet under
        ' EqualsNumeric the test expects them to be equal, so true must count as the number 1.
        Dim tc As New TermCondition With {
            .LeftTerm = New LiteralTerm("true", FBEnumerations.RoutingRuleTermEvaluationType.Boolean),
            .RightTerm = New LiteralTerm("1", FBEnumerations.RoutingRuleTermEvaluationType.String),
            .C_Operator = TermCondition.TermConditionOperator.EqualsNumeric,
            .Context = ctx}
        Assert.True(tc.Evaluate())
    End Sub

    <Fact>
    Public Sub DescriptionOutputAppendsToTheDescription()
        Dim Dir As String = SampleArchive.WritableCopy("jvterm")
        Dim Biz = SampleArchive.Login(Dir)
        Dim Invoice As File = CType(Biz.GetObjectItem(FBEnumerations.ObjectType.File, 1), File)
        Invoice.Documents.Fill()
        Dim Doc As Document = Invoice.Documents(0)
        ' Notes gets a known value so the last assert can show that the output term changed only
        ' the description.
        Doc.Notes = "checked"
        ' With Operation 1 the term appends its argument to the document's DESCRIPTION; the sample
        ' document's description is "Invoice", so " paid" gives "Invoice paid".
        Dim t As New Output_DocumentTerm With {.ItemName = "DESCRIPTION", .Operation = 1,
            .Context = New RoutingRuleContext With {.Business = Biz, .Project = Biz.Projects(0), .Route = New Route, .File = Invoice, .Document = Doc}}

        Assert.Equal("Invoice paid", t.Evaluate(" paid"))
        Assert.Equal("checked", Doc.Notes)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub SavingATemplateAgainKeepsWhenAndByWhomItWasCreated()
        Dim Dir As String = SampleArchive.WritableCopy("jvtmpl")
        Dim Biz = SampleArchive.Login(Dir)
        Dim T As New Template With {.TemplateName = "Invoice", .ProjectID = Biz.Projects(0).ProjectID}
        Biz.Projects(0).Templates.Add(T)
        ' A stored template, created by another user.
        T.TemplateID = 5
        T.DateCreated = #1/2/2020#
        T.UserCreated = 77
        ' Saving a template that already has an ID must not restamp its creation date or its
        ' creator.
        T.Save()
        Assert.Equal(#1/2/2020#, T.DateCreated)
        Assert.Equal(77L, T.UserCreated)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub TemplateFileWithoutExtensionInADottedFolderKeepsNoExtension()
        ' The dot in the folder name is the trap: the extension must come from the file name
        ' alone, and "invoice" has none.
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "jv.tmpl" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        System.IO.File.WriteAllBytes(Path.Combine(Dir, "invoice"), {1, 2, 3})
        Dim T As New Template
        T.LoadFromDisk(Path.Combine(Dir, "invoice"), False)
        Assert.Equal("", T.Extension)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub CurrencyMaskPutsNoCommaAfterTheMinusSign()
        ' The currency symbol comes before the minus sign and thousands are grouped from the
        ' digits only, so "-123456" becomes "$-123,456".
        Assert.Equal("$-123,456", New Vendor().MaskField("-123456", "$"))
        ' A "." in the mask adds two decimals, padding .5 to .50.
        Assert.Equal("$-123,456.50", New Vendor().MaskField("-123456.5", "$."))
    End Sub
End Class
