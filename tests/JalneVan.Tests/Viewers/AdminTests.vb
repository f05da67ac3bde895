Imports System.Windows.Forms

''' <summary>
''' Central administration: frmMainAdminViewer over a small folder archive fills a project's
''' branches when it is expanded, then opens its editor, UI.Forms.Project, which lists the
''' project's fields. Run under Mono with Xvfb and MONO_IOMAP=all.
''' </summary>
Public Class AdminTests

    <Fact>
    Public Sub ChoosingAProjectOpensItsEditorListingTheArchiveFields()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvadmin" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        System.IO.File.WriteAllText(dir & "archive.fba", "Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        Dim w As New JalneVan.Data.DataArchive("", dir)
        w.OpenConnection()
        w.GetCollection_Projects(New JalneVan.ProjectCollection())
        w.SaveObjectItem_Field(New JalneVan.Field With {.Name = "Policy", .Number = 1, .ProjectID = 1})
        w.SaveObjectItem_Field(New JalneVan.Field With {.Name = "Claimant", .Number = 2, .ProjectID = 1})
        w.CloseConnection()

        Dim biz = SampleArchive.Login(dir)
        Dim frm As New JalneVan.Viewers.Forms.frmMainAdminViewer With {.AutoPosition = False, .FBBusiness = biz}
        Try
            frm.ShowData()
            Dim tree = CType(frm.Controls.Find("AdminViewer", True)(0), JalneVan.Viewers.Forms.AdminViewer).TreeView
            Dim projectNode As TreeNode = tree.Nodes(0).Nodes(0)
            tree.SelectedNode = projectNode
            Application.DoEvents()
            Dim grid = CType(frm.Controls.Find("dgvFields", True)(0), DataGridView)
            Dim names = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("FieldName").Value)).ToList()
            Assert.Contains("Policy", names)
            Assert.Contains("Claimant", names)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>A policy added to a project's Policies takes the project's ID.</summary>
    <Fact>
    Public Sub PolicyAddedToAProjectTakesItsID()
        Dim project = SampleArchive.Login(SampleArchive.WritableCopy("jvpolicy")).Projects(0)
        Assert.NotEqual(0L, project.ProjectID)
        Assert.Equal(project.ProjectID, project.Policies.AddNew().ProjectID)
    End Sub

    ''' <summary>Saving a loaded policy again keeps when and by whom it was created.</summary>
    <Fact>
    Public Sub SavingALoadedPolicyKeepsItsCreationStamp()
        Dim project = SampleArchive.Login(SampleArchive.WritableCopy("jvpolicy")).Projects(0)
        Dim policy As JalneVan.Policy = project.Policies.AddNew()
        policy.PolicyID = 5
        policy.DateCreated = New Date(2001, 2, 3)
        policy.UserCreated = 42
        policy.Save()
        Assert.Equal(New Date(2001, 2, 3), policy.DateCreated)
        Assert.Equal(42L, policy.UserCreated)
    End Sub

    ''' <summary>The route editor given a new process route and the host's business builds its exception-step list.</summary>
    <Fact>
    Public Sub RouteEditorForANewRouteTakesTheHostsBusiness()
        Dim biz = SampleArchive.Login(SampleArchive.WritableCopy("jvroute"))
        ' An error report, if any, is closed.
        Dim Answer As New Timer With {.Interval = 200}
        AddHandler Answer.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Close())
        Answer.Start()
        Dim Editor As New JalneVan.UI.Forms.Route With {.FBBusiness = biz, .FBObject = New JalneVan.Route With {.ProjectID = biz.Projects(0).ProjectID, .RouteType = JalneVan.FBEnumerations.RouteType.Process}}
        Answer.Stop()
        Assert.NotNull(CType(Editor.Controls.Find("cb_exceptionStepUserID", True)(0), ComboBox).DataSource)
    End Sub

    ''' <summary>A field's option list with an empty entry in the middle shows in its text box as it is stored.</summary>
    <Fact>
    Public Sub OptionListWithAnEmptyMiddleEntryShowsUnmerged()
        Dim f As New JalneVan.Field With {.FieldOptions = New System.Collections.ArrayList From {"A", "", "B", ""}}
        Dim box As New JalneVan.UI.Forms.FBTextBox With {.FBObject = f, .FBProperty = "FieldOptions"}
        box.FBBind()
        Assert.Equal("A,,B", box.Text)
    End Sub

    ''' <summary>A collection combo without a collection writes the chosen text to a Boolean property.</summary>
    <Fact>
    Public Sub CollectionComboWritesTheChosenBoolean()
        Dim f As New JalneVan.Field
        Dim combo As New JalneVan.UI.Forms.FBCollectionCombo With {.FBObject = f, .FBProperty = "Required"}
        combo.Items.AddRange(New Object() {"True", "False"})
        combo.SelectedIndex = 0
        combo.FBUpdate()
        Assert.True(f.Required)
    End Sub

    ''' <summary>An enumeration combo with nothing selected keeps the stored enum value.</summary>
    <Fact>
    Public Sub EnumerationComboWithoutSelectionKeepsTheStoredValue()
        Dim f As New JalneVan.Field With {.Type = JalneVan.FBEnumerations.FieldType.OptionList}
        Dim combo As New JalneVan.UI.Forms.FBEnumerationCombo With {.FBObject = f, .FBProperty = "Type"}
        combo.FBUpdate()
        Assert.Equal(JalneVan.FBEnumerations.FieldType.OptionList, f.Type)
    End Sub

    ''' <summary>A new relationship whose name is left as offered is saved under that name.</summary>
    <Fact>
    Public Sub NewConnectionKeepsTheOfferedRelationName()
        Dim biz = SampleArchive.Login(SampleArchive.WritableCopy("jvconn"))
        Dim project As JalneVan.Project = biz.Projects(0)
        Dim frm As New JalneVan.frmConnectionSettings With {.Project = project, .Biz = biz}
        Try
            frm.Show()
            CType(ViewerTests.Friendly(frm, "cmbRelatedProj"), ComboBox).SelectedIndex = 0
            Assert.Equal(project.Name & " to " & project.Name, frm.DocConnection.RelName)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>An empty project link before the last column leaves the later cells under their own headers.</summary>
    <Fact>
    Public Sub SearchResultsKeepCellsUnderTheirColumnsAfterAnEmptyProjectLink()
        Dim project As New JalneVan.Project
        project.Fields.Add(New JalneVan.Field With {.Name = "Invoice No", .Number = 1, .Order = 1, .Display = True})
        project.Fields.Add(New JalneVan.Field With {.Name = "Order", .Number = 2, .Order = 2, .Display = True, .Type = JalneVan.FBEnumerations.FieldType.ProjectLink})
        project.Fields.Add(New JalneVan.Field With {.Name = "Customer", .Number = 3, .Order = 3, .Display = True})
        Dim file As New JalneVan.File
        file.Field(1) = "INV-1"
        file.Field(3) = "Acme"
        Dim frm As New JalneVan.frmSearchResults With {.Project = project, .Files = New JalneVan.FileCollection From {file}}
        Try
            frm.Show()
            Dim row As ListViewItem = CType(ViewerTests.Friendly(frm, "ListView1"), ListView).Items(0)
            Assert.Equal({"INV-1", "", "Acme"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
