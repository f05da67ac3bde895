Imports System.Windows.Forms

''' <summary>
''' Archive creation from central administration: the admin tree of the sample archive has the project's archive
''' branch, which opens UI.Forms.ArchiveCreator; Create writes an archive that opens as 008 opens it.
''' Run under Mono with Xvfb and MONO_IOMAP=all.
''' </summary>
Public Class AdminArchiveTests

    <Fact>
    Public Sub ArchiveBranchCreatesAnArchiveOfTheProject()
        ' The path climbs from the test output folder to the repository's samples/archive. The
        ' copy goes under "in/" and the new archive into an empty "out/", so Create never writes
        ' into its own source.
        Dim Sample As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../samples/archive"))
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "jvadmarc" & Guid.NewGuid().ToString("N")) & "/"
        For Each f As String In Directory.GetFiles(Sample, "*", SearchOption.AllDirectories)
            ' Substring(Sample.Length + 1) drops the sample root and its separator, keeping the
            ' path relative to the root.
            Dim Target As String = Dir & "in/" & f.Substring(Sample.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(Target))
            System.IO.File.Copy(f, Target)
        Next
        Directory.CreateDirectory(Dir & "out")

        Dim frm As New JalneVan.Viewers.Forms.frmMainAdminViewer With {.AutoPosition = False, .FBBusiness = Login(Dir & "in/")}
        ' The creator's questions (open the new archive?) are answered No by closing them.
        Dim Answer As New Timer With {.Interval = 200}
        ' The Timer ticks through the message loop that modal dialogs pump, so it runs while
        ' Create is waiting on a question. ToArray copies OpenForms first, because closing a form
        ' changes that collection.
        AddHandler Answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f IsNot frm Then f.Close()
                                    Next
                                End Sub
        Try
            frm.ShowData()
            Dim tree = CType(frm.Controls.Find("AdminViewer", True)(0), JalneVan.Viewers.Forms.AdminViewer).TreeView
            ' The path is root, first project, then its "Archives" child. Single throws unless
            ' exactly one such node exists.
            Dim archives As TreeNode = tree.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Archives")
            tree.SelectedNode = archives
            ' DoEvents lets the selection handler build the creator panel, so txtLocation and
            ' cmdCreate exist before Find looks for them.
            Application.DoEvents()
            frm.Controls.Find("txtLocation", True)(0).Text = Dir & "out"
            ' The timer starts just before the click, because PerformClick does not return until
            ' Create and its dialogs have finished.
            Answer.Start()
            CType(frm.Controls.Find("cmdCreate", True)(0), Button).PerformClick()
        Finally
            ' Stopping the timer here keeps it from closing forms later, including when a Find
            ' above throws.
            Answer.Stop()
            frm.Close()
        End Try

        ' The new archive is opened the way a viewer would open it, from the folder path with its
        ' trailing "/".
        Dim Archive = Login(Dir & "out/")
        Assert.Equal("Sample Archive", Archive.Projects(0).Name)
        Archive.Projects(0).Files.Fill()
        ' The sample archive's three files should all have been archived.
        Assert.Equal(3, Archive.Projects(0).Files.Count)
        ' The viewer's binding redirects are beside it.
        Assert.True(System.IO.File.Exists(Dir & "out/ArchiveViewer.exe.config"))
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Archive.Create passes the creation's AddCars_After and AddExtraData_After on once for each file it archives.</summary>
    <Fact>
    Public Sub CreateRaisesTheFileEventsOncePerFile()
        ' The copy is writable, and the output folder lies inside it, so one Delete removes both.
        Dim Dir As String = SampleArchive.WritableCopy("jvarccars")
        Dim Out As String = Dir & "out/"
        Directory.CreateDirectory(Out)
        Dim biz = Login(Dir)
        Dim P As JalneVan.Project = biz.Projects(0)
        Dim A As New JalneVan.Archive With {.Name = P.Name, .ProjectID = P.ProjectID}
        biz.WireObject(A)
        P.Files.Fill()
        For Each F As JalneVan.File In P.Files
            F.Documents.Fill()
            For Each D As JalneVan.Document In F.Documents
                A.Documents.Add(D, False)
            Next
        Next
        ' The lambdas capture these locals, and Create raises the events synchronously, so the
        ' counts can be read right after it returns.
        Dim Raised As Integer = 0, ExtraRaised As Integer = 0
        AddHandler A.AddCars_After, Sub(F As JalneVan.File, CARs As JalneVan.CARCollection) Raised += 1
        AddHandler A.AddExtraData_After, Sub(F As JalneVan.File, X As JalneVan.ExtraDataCollection) ExtraRaised += 1

        A.Create(Out)
        ' One raise per file, and the sample has three files.
        Assert.Equal(3, Raised)
        Assert.Equal(3, ExtraRaised)
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>The business object's CloseConnection closes the folder archive opened at login, which writes it back.</summary>
    <Fact>
    Public Sub BusinessCloseConnectionWritesTheArchiveBack()
        ' The rename is saved through the field, and then only the business object's
        ' CloseConnection stands between it and the file. The XML is read straight from disk.
        Dim Dir As String = SampleArchive.WritableCopy("jvbizclose")
        Dim biz = Login(Dir)
        biz.Projects(0).Fields.Fill()
        Dim Customer = biz.Projects(0).Fields.Cast(Of JalneVan.Field).Single(Function(f) f.Name = "Customer")
        Customer.Name = "Client"
        Customer.Save()

        Assert.True(biz.CloseConnection())
        Assert.Contains("<Name>Client</Name>", System.IO.File.ReadAllText(Dir & "Fields.xml"))
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>An overlay or document fetched by address whose server sends no Content-Length (a chunked reply) is read whole.</summary>
    <Fact>
    Public Sub WebGetDataReadsAReplyWithoutContentLength()
        ' This is the free-port pattern of LocalServer.ServeOnce, written out here so that the
        ' reply can be sent chunked.
        Dim Free As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        Free.Start()
        Dim Url As String = "http://127.0.0.1:" & CType(Free.LocalEndpoint, System.Net.IPEndPoint).Port & "/"
        Free.Stop()
        Using Server As New System.Net.HttpListener
            Server.Prefixes.Add(Url)
            Server.Start()
            Dim Reply = Threading.Tasks.Task.Run(Sub()
                                                     Dim Ctx = Server.GetContext()
                                                     ' SendChunked leaves out Content-Length, so the
                                                     ' client sees no length. The body has to be read
                                                     ' until the stream ends.
                                                     Ctx.Response.SendChunked = True
                                                     Dim Body As Byte() = Text.Encoding.ASCII.GetBytes("overlay")
                                                     Ctx.Response.OutputStream.Write(Body, 0, Body.Length)
                                                     Ctx.Response.Close()
                                                 End Sub)
            ' GetData runs on the test thread while the task answers, so both sides of the
            ' exchange are live at once.
            Dim Data As Byte() = New JalneVan.FBIO.Web().GetData(Url & "form.jpg")
            Reply.Wait(10000)
            Assert.NotNull(Data)
            Assert.Equal("overlay", Text.Encoding.ASCII.GetString(Data))
        End Using
    End Sub

    ''' <summary>The widget editor given no widget edits a new one: the typed name is in it after OK.</summary>
    <Fact>
    Public Sub WidgetEditorWithoutAWidgetWritesIntoItsNewWidget()
        ' An error report, if any, is closed.
        Dim Answer As New Timer With {.Interval = 200}
        ' The editor is never shown, so it is not among OpenForms and every tick leaves it alone.
        ' Any dialog it raises is closed.
        AddHandler Answer.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Close())
        Answer.Start()
        ' With FBObject set to Nothing, FBObjectUpdate has no widget to write into and must create
        ' one. The cast below checks that it did.
        Dim W As New JalneVan.UI.Forms.Widget With {.FBObject = Nothing}
        W.Controls.Find("txtWidgetName", True)(0).Text = "Clock"
        W.Controls.Find("txtWidgetTitle", True)(0).Text = "Time"
        Dim Result As DialogResult = W.FBObjectUpdate()
        Answer.Stop()
        Assert.Equal(DialogResult.OK, Result)
        Assert.Equal("Clock", CType(W.FBObject, JalneVan.Widget).Name)
    End Sub

    ''' <summary>The file and document analysis panel takes a project selection that is cleared; the filter options stay listed.</summary>
    <Fact>
    Public Sub AnalysisPanelTakesAClearedProjectSelection()
        Dim Dir As String = SampleArchive.WritableCopy("jvanalysis")
        Dim Panel As New FlowLayoutPanel
        Dim Report As New JalneVan.Report With {.Source = "FBREPORT_FILEDOCUMENTANALYSIS"}
        ' The two options given to AnalysisOn are what cmbFilterBy is expected to list after the
        ' selection is cleared.
        Report.ReportParms.Add(New JalneVan.ReportParm With {.Name = "AnalysisOn", .FieldOptions = New ArrayList From {"Divider", "Documents"}})
        Dim Custom As New JalneVan.CustomStaticReport With {.FBBusiness = Login(Dir), .SetContainer = Panel, .FBReport = Report}
        Custom.Init()
        Using frm As New Form
            frm.Controls.Add(Panel)
            frm.Show()
            ' Index -1 clears the project selection and runs the combo's change handling with no
            ' project chosen.
            CType(Panel.Controls.Find("cmbProjects", True)(0), ComboBox).SelectedIndex = -1
            Assert.Equal(2, CType(Panel.Controls.Find("cmbFilterBy", True)(0), ComboBox).Items.Count)
        End Using
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub AssignmentPanelLoadsWithoutItsSettingsReport()
        Dim Dir As String = SampleArchive.WritableCopy("jvassignment")
        Dim Panel As New FlowLayoutPanel
        Dim Custom As New JalneVan.CustomStaticReport With {.FBBusiness = Login(Dir), .SetContainer = Panel, .FBReport = New JalneVan.Report With {.Source = "FBREPORT_ASSIGNMENTMANAGEMENT"}}
        Custom.Init()
        Dim LoadError As Exception = Nothing
        ' Errors from the panel's load reach Application.ThreadException through the message loop
        ' instead of the test. The handler keeps the first failure so the test can assert on it.
        Dim OnError As Threading.ThreadExceptionEventHandler = Sub(s, a) LoadError = a.Exception
        AddHandler Application.ThreadException, OnError
        Using frm As New Form
            frm.Controls.Add(Panel)
            frm.Show()
        End Using
        ' The handler is removed so it does not catch exceptions meant for later tests.
        RemoveHandler Application.ThreadException, OnError
        Assert.Null(LoadError)
        Directory.Delete(Dir, True)
    End Sub

End Class
