Imports System.Windows.Forms

''' <summary>
''' Central administration: a field renamed in its editor and saved with the admin
''' viewer's Save is in the folder archive's Fields.xml once the window has closed and the
''' connection opened at login is closed after it, as the example host joins them. Run under Mono
''' with Xvfb and MONO_IOMAP=all.
''' </summary>
Public Class AdminSaveTests

    <Fact>
    Public Sub ARenamedFieldSavedInTheAdminViewerIsInFieldsXmlAfterTheWindowCloses()
        Dim Dir As String = SampleArchive.WritableCopy("jvadmsave")

        Dim data As JalneVan.Data.BaseData = JalneVan.FBFunctions.AutoData("", Dir)
        Dim biz = SampleArchive.Login(data)
        Dim frm As New JalneVan.Viewers.Forms.frmMainAdminViewer With {.AutoPosition = False, .FBBusiness = biz}
        Try
            frm.ShowData()
            Dim viewer = CType(frm.Controls.Find("AdminViewer", True)(0), JalneVan.Viewers.Forms.AdminViewer)
            Dim project As TreeNode = viewer.TreeView.Nodes(0).Nodes(0)
            project.Expand()
            Dim fields As TreeNode = project.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Fields")
            viewer.TreeView.SelectedNode = fields.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Customer")
            Application.DoEvents()
            ' The field's editor (ExtProp) renames it in its property grid.
            Dim grid = CType(frm.Controls.Find("PropertyGrid1", True)(0), PropertyGrid)
            System.ComponentModel.TypeDescriptor.GetProperties(grid.SelectedObject)("Name").SetValue(grid.SelectedObject, "Client")
            viewer.Controls.OfType(Of ToolStrip)().Single().Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Save").PerformClick()
        Finally
            frm.Close()
        End Try
        data.CloseConnection()

        Dim Xml As String = System.IO.File.ReadAllText(Dir & "Fields.xml")
        Assert.Contains("<Name>Client</Name>", Xml)
        Assert.DoesNotContain("<Name>Customer</Name>", Xml)
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Report criteria: date criteria saved empty, single and ranged, stay empty when loaded and saved again.</summary>
    <Fact>
    Public Sub EmptyDateCriteriaStayEmptyWhenLoadedAndSavedAgain()
        Dim Rpt As New JalneVan.Report()
        Dim OnDate As New JalneVan.ReportParm("On", "On", JalneVan.FBEnumerations.ReportParmType.DateField, 0, "")
        Dim Range As New JalneVan.ReportParm("From", "From", JalneVan.FBEnumerations.ReportParmType.DateField, 0, "") With {.TOParmName = "To", .TOParmValue = ""}
        Rpt.ReportParms.Add(OnDate)
        Rpt.ReportParms.Add(Range)
        Dim Criteria As New JalneVan.GenericReport With {.FBReport = Rpt}
        Dim Panel As New FlowLayoutPanel
        Criteria.LoadControls(Panel)
        Criteria.SetFilters(Panel)
        Assert.Equal("", OnDate.Value)
        Assert.Equal("", Range.Value)
        Assert.Equal("", Range.TOParmValue)
    End Sub

    ''' <summary>Saving the sample project, whose Search Portal tab is removed (no licence), keeps its portal security mode.</summary>
    <Fact>
    Public Sub SavingAProjectWithoutItsSearchPortalTabKeepsItsPortalSecurityMode()
        Dim P As JalneVan.Project = SaveProject(Sub(Prj, Frm) Prj.SearchPortalSecurityMode = JalneVan.FBEnumerations.PortalSecurityMode.AccessCode)
        Assert.Equal(JalneVan.FBEnumerations.PortalSecurityMode.AccessCode, P.SearchPortalSecurityMode)
    End Sub

    ''' <summary>A separator label with a parenthesis is refused, as the label's message says.</summary>
    <Fact>
    Public Sub ASeparatorLabelWithAParenthesisIsRefused()
        Dim P As JalneVan.Project = SaveProject(Sub(Prj, Frm) Frm.Controls.Find("txtSeparatorLabel", True)(0).Text = "A(B")
        Assert.NotEqual("A(B", P.SeparatorLabel)
    End Sub

    ''' <summary>The sample project opened in the admin viewer, changed and saved with its Save.</summary>
    Private Function SaveProject(ByVal Change As Action(Of JalneVan.Project, Form)) As JalneVan.Project
        Dim frm As New JalneVan.Viewers.Forms.frmMainAdminViewer With {.AutoPosition = False, .FBBusiness = SampleArchive.Login(SampleArchive.WritableCopy("jvprjsave"))}
        Try
            frm.ShowData()
            Dim viewer = CType(frm.Controls.Find("AdminViewer", True)(0), JalneVan.Viewers.Forms.AdminViewer)
            viewer.TreeView.SelectedNode = viewer.TreeView.Nodes(0).Nodes(0)
            Application.DoEvents()
            Dim P = CType(viewer.TreeView.SelectedNode.Tag, JalneVan.Project)
            ' The sample project has no type, which a save requires.
            CType(frm.Controls.Find("cboProjectType", True)(0), ComboBox).SelectedIndex = 0
            Change(P, frm)
            viewer.Controls.OfType(Of ToolStrip)().Single().Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Save").PerformClick()
            Return P
        Finally
            frm.Close()
        End Try
    End Function

End Class
