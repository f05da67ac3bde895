Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The archive viewer's window (Viewers.Forms.frmMainViewer with a FullViewer) over a small
''' folder archive, opened as 008 opens it. Run under Mono with Xvfb and
''' MONO_IOMAP=all.
''' </summary>
Public Class ViewerTests

    ''' <summary>A read-write folder archive with one field, one file and one TIFF page (and a second
    ''' file, SecondPolicy, with page 8 when given).</summary>
    Private Shared Function NewArchive(Optional SecondPolicy As String = Nothing) As String
        ' The "jvview" prefix and a fresh GUID give each call its own folder, with the same
        ' trailing-backslash concatenation as below.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvview" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        System.IO.File.WriteAllText(dir & "archive.fba", "Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        Dim w As New JalneVan.Data.DataArchive("", dir)
        w.OpenConnection()
        w.GetCollection_Projects(New JalneVan.ProjectCollection())
        w.SaveObjectItem_Field(New JalneVan.Field With {.Name = "Policy", .Number = 1, .ProjectID = 1})
        Dim fil As New JalneVan.File With {.ProjectID = 1}
        fil.Field(1) = "A-100"
        Dim fileID As Long = w.SaveObjectItem_File(fil)
        ' One TIFF array is built here and used for every page saved below.
        Dim tiff As Byte()
        Using bmp As New Bitmap(200, 100), ms As New MemoryStream()
            Graphics.FromImage(bmp).Clear(Color.White)
            bmp.Save(ms, Imaging.ImageFormat.Tiff)
            tiff = ms.ToArray()
        End Using
        ' DocumentID 7 is fixed so the tests can tell which page the viewer shows.
        w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = 7, .FileID = fileID, .Name = "Page 1", .Extension = "TIF", .BinaryData = tiff})
        ' Given SecondPolicy, a second file in the same project gets page 8, so the Find and
        ' split-view tests can move between 7 and 8.
        If SecondPolicy IsNot Nothing Then
            Dim second As New JalneVan.File With {.ProjectID = 1}
            second.Field(1) = SecondPolicy
            Dim secondID As Long = w.SaveObjectItem_File(second)
            w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = 8, .FileID = secondID, .Name = "Page 1", .Extension = "TIF", .BinaryData = tiff})
        End If
        w.CloseConnection()
        Return dir
    End Function

    ''' <summary>Opens the archive the way 008 does (or with the project's ID in place of the project)
    ''' and pumps messages until the viewer has drawn.</summary>
    Friend Shared Function OpenViewer(dir As String, Optional ByProjectID As Boolean = False) As JalneVan.Viewers.Forms.frmMainViewer
        ' The first project's fields and files are filled before they are handed to the viewer.
        Dim biz = SampleArchive.Login(dir)
        biz.Projects(0).Fields.Fill()
        biz.Projects(0).Files.Fill()
        Dim frm As New JalneVan.Viewers.Forms.frmMainViewer With {.AutoPosition = False}
        Dim viewer = CType(frm.FullViewer, JalneVan.Viewers.FullViewer)
        viewer.FBBusiness = biz
        ' With ByProjectID only the ID is set, so the viewer has to find the project itself;
        ' fields and files are assigned either way.
        If ByProjectID Then viewer.ProjectID = 1 Else viewer.Project = biz.Projects(0)
        viewer.Fields = biz.Projects(0).Fields
        viewer.Files = biz.Projects(0).Files
        ' The file tree is switched on before ShowData, and the tests then read it through
        ' FileViewer.DisplayContainer.
        viewer.ShowFileViewer = True
        frm.ShowData(False)
        ' Loading needs pumped messages: DoEvents runs every 20 ms until the DocumentViewer has a
        ' Document, or 20 seconds pass; on timeout the form is returned anyway and the caller's
        ' assertions fail.
        Dim until As Date = Now.AddSeconds(20)
        Do While Now < until AndAlso frm.FullViewer.DocumentViewer.Document Is Nothing
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return frm
    End Function

    <Fact>
    Public Sub MainViewerShowsArchiveFileInTreeAndItsPageInDocView()
        Dim frm = OpenViewer(NewArchive())
        Try
            Dim tree = CType(frm.FullViewer.FileViewer.DisplayContainer, TreeView)
            ' The file node sits one level below the tree's top node.
            Dim fileNode As TreeNode = tree.Nodes(0).Nodes(0)
            Assert.Equal("A-100", fileNode.Text)
            Dim doc As JalneVan.Document = frm.FullViewer.DocumentViewer.Document
            Assert.NotNull(doc)
            ' Page 7 is the archive's only page, so it must be the one shown.
            Assert.Equal(7L, doc.DocumentID)
            Assert.NotNull(frm.FullViewer.DocumentViewer.CurrentDocView)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Find File (FileViewer.FindFile) with the other file's policy typed into its dialog: the viewer
    ''' moves to the file found and shows its page.
    ''' </summary>
    <Fact>
    Public Sub FileFoundThroughFindIsShown()
        Dim frm = OpenViewer(NewArchive("B-200"))
        Try
            ' Which file opens first is not assumed: wanted is the other page, so if 7 is shown
            ' then 8 is wanted and "B-200" is typed.
            Dim shownFirst As Long = frm.FullViewer.DocumentViewer.Document.DocumentID
            Dim wanted As Long = If(shownFirst = 7, 8L, 7L)
            ' FindFile blocks on its dialog, so a 200 ms timer types the policy and presses the
            ' dialog's AcceptButton.
            Dim typing As New Timer With {.Interval = 200}
            AddHandler typing.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms
                        If Not TypeOf f Is JalneVan.UI.Forms.frmMain Then Continue For
                        Dim boxes = f.Controls.Find("FIELD1", True)
                        ' Forms without a FIELD1 box are skipped, so the timer keeps polling until
                        ' the find dialog is open.
                        If boxes.Length = 0 Then Continue For
                        typing.Stop()
                        boxes(0).Text = If(wanted = 8, "B-200", "A-100")
                        CType(f.AcceptButton, Button).PerformClick()
                        Exit For
                    Next
                End Sub
            typing.Start()
            ' FindFile returns once its dialog closes, but the switch to the found file may still
            ' need pumped messages; the loop waits up to 20 seconds for the wanted ID.
            frm.FullViewer.FileViewer.FindFile()
            Dim until As Date = Now.AddSeconds(20)
            Do While Now < until AndAlso frm.FullViewer.DocumentViewer.Document.DocumentID <> wanted
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            typing.Stop()
            Assert.Equal(wanted, frm.FullViewer.DocumentViewer.Document.DocumentID)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Property reader of any visibility, used for controls exposed as properties; Member further
    ''' down reads fields instead.
    ''' </summary>
    Friend Shared Function Friendly(owner As Object, name As String) As Object
        Return owner.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>AnnoRect, a drag on the page, a colour item and AnnoSave.</summary>
    <Fact>
    Public Sub RectangleDrawnThroughAnnoRectIsSavedWithItsColour()
        Dim frm = OpenViewer(NewArchive())
        Try
            ' Declared as Object so the calls below, such as CurrentDocView and Document, are late
            ' bound.
            Dim dv As Object = frm.FullViewer.DocumentViewer
            Dim view As Object = dv.CurrentDocView
            Dim pic = CType(Friendly(view, "PictureBox1"), PictureBox)
            Dim until As Date = Now.AddSeconds(20)
            ' The drag is sent only once the page image is in PictureBox1, with a 20-second limit.
            Do While Now < until AndAlso pic.Image Is Nothing
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            CType(Friendly(dv, "AnnoRect"), ToolStripItem).PerformClick()
            ' The mouse handlers are invoked directly, in order down, move, up: down at (10,10),
            ' then move and up at (60,60), a 50 by 50 drag.
            For Each m In {"PictureBox1_MouseDown", "PictureBox1_MouseMove", "PictureBox1_MouseUp"}
                Dim x As Integer = If(m.EndsWith("Down"), 10, 60)
                view.GetType().GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(view, New Object() {pic, New MouseEventArgs(MouseButtons.Left, 1, x, x, 0)})
            Next
            ' The colour is picked after the drag and before AnnoSave; the saved annotation must
            ' be Blue.
            CType(Friendly(dv, "BlueToolStripMenuItem"), ToolStripItem).PerformClick()
            CType(Friendly(dv, "AnnoSave"), ToolStripItem).PerformClick()
            Dim saved As New JalneVan.AnnotationCollection()
            ' A fresh collection wired to the business object that owns the document is filled
            ' anew, so the check reads what Fill loads and not the viewer's objects.
            CType(dv.Document.FindParent(JalneVan.FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness).WireCollection(saved)
            saved.Fill()
            ' Assert.Single also fails if the save produced no annotation or more than one.
            Dim anno As JalneVan.Annotation = Assert.Single(saved.Cast(Of JalneVan.Annotation))
            Assert.Equal(JalneVan.FBEnumerations.AnnoType.Rectangle, anno.Type)
            Assert.Equal(JalneVan.FBEnumerations.AnnoColor.Blue, anno.Color)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>A document viewer handed only the business object, project ID and document ID (no
    ''' document or project object) shows that document.</summary>
    <Fact>
    Public Sub DocumentViewerGivenOnlyIDsShowsTheDocument()
        ' The viewer gets only the business object, project ID 1 and document ID 7, and it is on a
        ' shown form before ShowData runs.
        Dim dv As New JalneVan.Viewers.DocumentViewer With {.FBBusiness = SampleArchive.Login(NewArchive()), .ProjectID = 1, .DocumentID = 7}
        Dim host As New Form
        host.Controls.Add(dv)
        host.Show()
        Try
            ' ShowData must report success and load document 7 from the IDs alone.
            Assert.True(dv.ShowData())
            Assert.Equal(7L, dv.Document.DocumentID)
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>The main viewer handed the project's fields and its ID, but no project, shows the page.</summary>
    <Fact>
    Public Sub MainViewerGivenFieldsAndProjectIDShowsThePage()
        ' ByProjectID sets the viewer's ProjectID and never its Project.
        Dim frm = OpenViewer(NewArchive(), ByProjectID:=True)
        Try
            Assert.Equal(7L, frm.FullViewer.DocumentViewer.Document.DocumentID)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckingAFileNodeByMouseChecksItsPages()
        Dim frm = OpenViewer(NewArchive())
        Try
            Dim tree = CType(frm.FullViewer.FileViewer.DisplayContainer, TreeView)
            tree.CheckBoxes = True
            Dim fileNode As TreeNode = tree.Nodes(0).Nodes(0)
            ' Setting Checked from code raises AfterCheck with TreeViewAction.Unknown, so the
            ' handler is then invoked again by reflection with ByMouse, as a user's click would
            ' report it.
            fileNode.Checked = True
            Dim panel As Object = tree.Parent
            panel.GetType().GetMethod("TreeView1_AfterCheck", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(panel, New Object() {tree, New TreeViewEventArgs(fileNode, TreeViewAction.ByMouse)})
            Dim pages As New List(Of TreeNode)
            ' Stack-based walk over every descendant of the file node, collecting the nodes tagged
            ' with a Document.
            Dim stack As New Stack(Of TreeNode)(fileNode.Nodes.Cast(Of TreeNode))
            Do While stack.Count > 0
                Dim n = stack.Pop()
                If TypeOf n.Tag Is JalneVan.Document Then pages.Add(n)
                For Each c As TreeNode In n.Nodes
                    stack.Push(c)
                Next
            Loop
            ' NotEmpty is needed because Assert.All passes on an empty list.
            Assert.NotEmpty(pages)
            Assert.All(pages, Sub(p) Assert.True(p.Checked))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a private instance field rather than a property, as for m_TempFolder and m_DocView2.
    ''' </summary>
    Private Shared Function Member(owner As Object, name As String) As Object
        Return owner.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>Pumps messages until the current view has drawn its page, and returns the view.</summary>
    Private Shared Function PageShown(frm As JalneVan.Viewers.Forms.frmMainViewer) As Object
        ' Waits up to 20 seconds for PictureBox1 to get its image and returns the view even on
        ' timeout.
        Dim view As Object = frm.FullViewer.DocumentViewer.CurrentDocView
        Dim until As Date = Now.AddSeconds(20)
        Do While Now < until AndAlso CType(Friendly(view, "PictureBox1"), PictureBox).Image Is Nothing
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return view
    End Function

    ''' <summary>Two viewers open: closing one leaves the other's temp folder in place.</summary>
    <Fact>
    Public Sub ClosingOneViewerKeepsTheTempFolderOfAnother()
        ' Each viewer opens its own archive, so the two share nothing but whatever temp handling
        ' the viewers have.
        Dim first = OpenViewer(NewArchive())
        Dim second = OpenViewer(NewArchive())
        Try
            ' The second viewer's temp folder path is read before the first viewer closes.
            Dim kept As String = CStr(Member(second.FullViewer.DocumentViewer.CurrentDocView, "m_TempFolder"))
            first.Close()
            Assert.True(Directory.Exists(kept))
        Finally
            second.Close()
        End Try
    End Sub

    ''' <summary>View 2 has focus on the other file's page; back to one view, view 1's page is current.</summary>
    <Fact>
    Public Sub SingleViewMakesViewOnesDocumentCurrent()
        ' Two files let view 2 hold a different page from view 1.
        Dim frm = OpenViewer(NewArchive("B-200"))
        Try
            PageShown(frm)
            Dim dv As Object = frm.FullViewer.DocumentViewer
            Dim shown As Long = dv.Document.DocumentID
            Dim view2 As Object = Member(dv, "m_DocView2")
            ' View 2 gets the other page (7 becomes 8, 8 becomes 7), fetched by ID through the
            ' business object found from the current document.
            view2.Document = dv.Document.FindParent(JalneVan.FBEnumerations.ObjectType.Business).GetObjectItem(JalneVan.FBEnumerations.ObjectType.Document, If(shown = 7, 8L, 7L))
            ' Panel2 is shown first so view 2 is on screen when focus moves to it.
            CType(Friendly(dv, "SplitView"), SplitContainer).Panel2Collapsed = False
            ' Focus goes to view 2 through the private SwitchViewerFocus; SplitScreenSingle must
            ' then make view 1's page, shown, current again.
            dv.GetType().GetMethod("SwitchViewerFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dv, New Object() {view2})
            dv.SplitScreenSingle()
            ' CLng is needed because dv is late bound and Document.DocumentID comes back as
            ' Object.
            Assert.Equal(shown, CLng(dv.Document.DocumentID))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ScrollingTheWheelKeepsTheHorizontalScroll()
        Dim frm = OpenViewer(NewArchive())
        Try
            Dim view As Object = PageShown(frm)
            ' ZoomTo(1.3) is called twenty times to enlarge the page enough for a horizontal
            ' scroll position to exist.
            For i As Integer = 1 To 20
                view.ZoomTo(1.3F)
            Next
            Dim panel = CType(Friendly(view, "ViewPanel"), Panel)
            ' WinForms reads AutoScrollPosition back as negatives, so setting (100,100) reads
            ' (-100,-100); after ScrollDoc(-20), X must still be -100.
            panel.AutoScrollPosition = New Point(100, 100)
            view.ScrollDoc(-20)
            Assert.Equal(-100, panel.AutoScrollPosition.X)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ZoomToReportsAZoomMade()
        Dim frm = OpenViewer(NewArchive())
        Try
            Dim dv As Object = frm.FullViewer.DocumentViewer
            ' The document viewer's ZoomTo returns a Boolean; CBool unwraps the late-bound result.
            Assert.True(CBool(dv.ZoomTo(1.1F)))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>An overlay barcode read back as a QR code, which the writer does not support, falls back to a supported type.</summary>
    <Fact>
    Public Sub OverlayBarcodeFilterReplacesAnUnsupportedType()
        ' The barcode type is nested privately: clsAdvOverlay inside AdvancedOverlay, then
        ' clsAdvOverlayBarcodeV1 inside that, all reached by reflection.
        Dim T As Type = GetType(JalneVan.AdvancedOverlay).GetNestedType("clsAdvOverlay", Reflection.BindingFlags.NonPublic).GetNestedType("clsAdvOverlayBarcodeV1")
        Dim Barcode As Object = Activator.CreateInstance(T)
        ' SaveString is tab-separated; the item at index 3 is replaced with the numeric QR barcode
        ' type and the string is written back.
        Dim Saved As String() = CStr(T.GetProperty("SaveString").GetValue(Barcode)).Split(vbTab(0))
        Saved(3) = CLng(Vintasoft.Barcode.BarcodeType.QR).ToString()
        T.GetProperty("SaveString").SetValue(Barcode, String.Join(vbTab, Saved))

        ' FilterUnsupported(False) must report True, and the Description must no longer read "QR".
        Assert.True(CBool(T.GetMethod("FilterUnsupported").Invoke(Barcode, New Object() {False})))
        Assert.NotEqual("QR", CStr(T.GetProperty("Description").GetValue(Barcode)))
    End Sub

    ''' <summary>ProjectDesigner: removing field 1 of 1, 2, 3 (answering Yes) leaves 1 and 2.</summary>
    <Fact>
    Public Sub RemovingAFieldMovesTheLaterFieldsUp()
        ' The archive's Policy field is number 1; B and C are added as 2 and 3.
        Dim prj As JalneVan.Project = SampleArchive.Login(NewArchive()).Projects(0)
        prj.Fields.Fill()
        prj.Fields.Add(New JalneVan.Field("B", 2))
        prj.Fields.Add(New JalneVan.Field("C", 3))
        Dim designer As New JalneVan.Viewers.Designers.ProjectDesigner With {.Project = prj}
        Dim host As New Form
        host.Controls.Add(designer)
        host.Show()
        designer.ShowData()
        ' The first list item is selected; after the removal, the fields other than Policy must be
        ' numbered 1 and 2, with B and C moved up from 2 and 3.
        CType(Friendly(designer, "lvFields"), ListView).Items(0).Selected = True
        ' Every 100 ms this answers the first modal form found: Yes if it is titled "Remove
        ' Field", No otherwise.
        Dim answering As New Timer With {.Interval = 100}
        AddHandler answering.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Modal Then f.DialogResult = If(f.Text = "Remove Field", DialogResult.Yes, DialogResult.No) : Exit For
                Next
            End Sub
        answering.Start()
        Try
            ' The private click handler is invoked with a Nothing sender; it returns only after
            ' the modal prompts are answered.
            designer.GetType().GetMethod("btnFieldDelete_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(designer, New Object() {Nothing, EventArgs.Empty})
            Assert.Equal({1, 2}, prj.Fields.Cast(Of JalneVan.Field).Where(Function(f) f.Name <> "Policy").Select(Function(f) CInt(f.Number)))
        Finally
            ' The host is closed before the timer stops, so any prompt raised while closing is
            ' still answered.
            host.Close()
            answering.Stop()
        End Try
    End Sub

    ''' <summary>Shows the Options dialog with the PDF page and an optional page added as
    ''' DocumentViewer.ShowOptions adds them, presses OK, answers a message that comes with OK and then
    ''' cancels the dialog. Returns whether the dialog closed with OK and whether a message came. (The
    ''' plug-ins page is left out: its scan of the loaded assemblies leaves Mono unable to list this
    ''' library's types for a later test.)</summary>
    Private Shared Function OptionsAfterOK(Optional page As JalneVan.Interfaces.Viewers.iViewerSettings = Nothing) As Boolean()
        ' told records that a message was seen; pressed makes the first tick click OK and later
        ' ticks click Cancel.
        Dim told As Boolean = False, pressed As Boolean = False
        Using options As New JalneVan.frmViewerOptions
            options.AddPlugin(New JalneVan.ctlPDFExport)
            If page IsNot Nothing Then options.AddPlugin(page)
            Dim answering As New Timer With {.Interval = 100}
            AddHandler answering.Tick,
                Sub()
                    ' Any modal form other than the options dialog counts as a message; it is
                    ' answered OK and the tick ends there.
                    Dim message = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f IsNot options)
                    If message IsNot Nothing Then
                        told = True
                        message.DialogResult = DialogResult.OK
                        Exit Sub
                    End If
                    Dim button = CType(Friendly(options, If(pressed, "Cancel_Button", "OK_Button")), Button)
                    ' BeginInvoke posts the click to run after this tick handler returns, so a
                    ' message box the click opens does not block the handler.
                    options.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                    pressed = True
                End Sub
            answering.Start()
            Try
                ' Gives {dialog closed with OK, message seen}; if OK succeeds, ShowDialog returns
                ' before Cancel is ever clicked.
                Return {options.ShowDialog() = DialogResult.OK, told}
            Finally
                answering.Stop()
            End Try
        End Using
    End Function

    ''' <summary>OK with the viewer's own PDF page saves it and closes with no message.</summary>
    <Fact>
    Public Sub OptionsOKSavesTheViewersOwnPages()
        ' Expected: closed with OK and no message.
        Assert.Equal({True, False}, OptionsAfterOK())
    End Sub

    ''' <summary>A settings page added through FB_LoadCustomSettings whose save fails: OK tells so and
    ''' the dialog stays open.</summary>
    <Fact>
    Public Sub OptionsOKWithAPageThatFailsToSaveTellsAndStaysOpen()
        ' Expected: OK fails, a message appears, and Cancel closes the dialog.
        Assert.Equal({False, True}, OptionsAfterOK(New UnsavedPage()))
    End Sub

    ''' <summary>
    ''' A settings page whose GetSettings and VerifySettings succeed but whose SaveSettings returns
    ''' False, so saving is the only step that fails.
    ''' </summary>
    Private Class UnsavedPage
        Inherits UserControl
        Implements JalneVan.Interfaces.Viewers.iViewerSettings

        Public ReadOnly Property Category As String Implements JalneVan.Interfaces.Viewers.iViewerSettings.Category
            Get
                Return "Custom"
            End Get
        End Property

        Public ReadOnly Property PluginName As String Implements JalneVan.Interfaces.Viewers.iViewerSettings.PluginName
            Get
                Return "Unsaved"
            End Get
        End Property

        Public ReadOnly Property Image As Bitmap Implements JalneVan.Interfaces.Viewers.iViewerSettings.Image
            Get
                Return Nothing
            End Get
        End Property

        Public Sub Init(DocumentViewer As JalneVan.Interfaces.Viewers.iDocumentViewer) Implements JalneVan.Interfaces.Viewers.iViewerSettings.Init
        End Sub

        Public Function SecurityBypass(Business As JalneVan.Business.Standard, AppliedGroup As JalneVan.Group) As Boolean Implements JalneVan.Interfaces.Viewers.iViewerSettings.SecurityBypass
            Return False
        End Function

        Public Function GetSettings() As Boolean Implements JalneVan.Interfaces.Viewers.iViewerSettings.GetSettings
            Return True
        End Function

        Public Function SaveSettings() As Boolean Implements JalneVan.Interfaces.Viewers.iViewerSettings.SaveSettings
            Return False
        End Function

        Public Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements JalneVan.Interfaces.Viewers.iViewerSettings.VerifySettings
            Return True
        End Function
    End Class

    ''' <summary>A document's eform data asked for without an eform lists its file's field under FBFIELD1.</summary>
    <Fact>
    Public Sub EformDataWithoutAnEformListsTheFileField()
        Dim biz = SampleArchive.Login(NewArchive())
        ' Document 7 is fetched by ID from the business object and has no eform.
        Dim doc = CType(biz.GetObjectItem(FBEnumerations.ObjectType.Document, 7), JalneVan.Document)
        Dim data As List(Of JalneVan.Document.FBEFData) = doc.GetEformData(biz)
        ' The file's field 1 must appear as FBFIELD1 with the file's value "A-100".
        Assert.Contains(data, Function(d) d.FieldName = "FBFIELD1" AndAlso d.FieldValue = "A-100")
    End Sub
End Class
