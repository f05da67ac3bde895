Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The mail import settings control under Mono and Xvfb, and the auto-update command
''' file that 009 writes and 007 reads.
''' </summary>
Public Class MailAndUpdateTests

    Private Shared Function Friendly(owner As Object, name As String) As Object
        ' VB exposes WithEvents variables as properties, so a control declared that way is found
        ' here by its name. Public and non-public instance properties are both searched.
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    <Fact>
    Public Sub MailServerTypeShowsItsPanelAndAFailedImapTestIsReported()
        Dim uc As New JalneVan.ExchangeMailboxImportUC With {.Dock = DockStyle.Fill}
        Dim frm As New Form
        frm.Controls.Add(uc)
        ' The control sits on a shown form because Control.Visible reports False while any parent
        ' is hidden. Without that, every panel check below would read False.
        frm.Show()
        Try
            Dim tabs = CType(Friendly(uc, "TabControl1"), TabControl)
            tabs.SelectedTab = CType(Friendly(uc, "TabPageExchange"), TabPage)
            CType(Friendly(uc, "cmbTypeMailServer"), ComboBox).SelectedItem = "Gmail"
            Application.DoEvents()
            For Each p In {"pnlExchangeServer", "pnlPOP3", "pnlIMAP", "pnlIMAPY", "pnlIMAPOthers", "pnlPOPOthers"}
                ' Of the six panels, exactly pnlIMAP must be visible once Gmail is chosen.
                Assert.Equal(p = "pnlIMAP", CType(Friendly(uc, p), Panel).Visible)
            Next

            ' Gmail's test uses port 993; nothing listens there on 127.0.0.1.
            CType(Friendly(uc, "txtIMAPMailServer"), TextBox).Text = "127.0.0.1"
            CType(Friendly(uc, "txtIMAPUserName"), TextBox).Text = "user"
            CType(Friendly(uc, "txtIMAPPassword"), TextBox).Text = "pw"
            CType(Friendly(uc, "chkIMAPSSL"), CheckBox).Checked = True
            ' The handler reports through MessageBox: a timer reads the box's text and closes it.
            Dim shown As String = Nothing
            ' A Windows Forms timer ticks through the message loop. The modal MessageBox keeps
            ' that loop running while PerformClick waits, so the box can be read and closed from
            ' here.
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' OpenForms is copied with ToList because closing a form
                                   ' changes the collection being enumerated.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           ' The text comes from a msgbox_text field when the form
                                           ' type has one, otherwise from the form's caption.
                                           Dim fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           shown = If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text)
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            CType(Friendly(uc, "btnIMAPTestCon"), Button).PerformClick()
            t.Stop()
            ' The click returns only after the box is closed, so shown already holds its text.
            Assert.StartsWith("Error Testing Settings", shown)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>Gmail's Run Test against a server that does not answer fails its connect row instead of throwing.</summary>
    <Fact>
    Public Sub AnImapRunTestThatCannotConnectFailsItsConnectRow()
        Dim uc As New JalneVan.ExchangeMailboxImportUC With {.Dock = DockStyle.Fill}
        Dim frm As New Form
        frm.Controls.Add(uc)
        frm.Show()
        Try
            CType(Friendly(uc, "TabControl1"), TabControl).SelectedTab = CType(Friendly(uc, "TabPageExchange"), TabPage)
            CType(Friendly(uc, "cmbTypeMailServer"), ComboBox).SelectedItem = "Gmail"
            CType(Friendly(uc, "txtIMAPMailServer"), TextBox).Text = "127.0.0.1"
            CType(Friendly(uc, "txtIMAPUserName"), TextBox).Text = "user"
            CType(Friendly(uc, "txtIMAPPassword"), TextBox).Text = "pw"
            ' As after a passed connection test, which enables the group that holds Run Test.
            uc.gbIMAP2.Enabled = True
            Application.DoEvents()
            CType(Friendly(uc, "btnIMAPRunTest"), Button).PerformClick()
            ' PerformClick returns with the results still open, so frmRunTests is shown modeless.
            ' Single also demands exactly one such form.
            Dim results As Form = Application.OpenForms.OfType(Of JalneVan.frmRunTests).Single
            Try
                Dim row As ListViewItem = CType(Friendly(results, "ListView1"), ListView).Items(0)
                Assert.Equal("Connect to mail", row.Text)
                ' The first row is the connect step, marked Fail rather than letting an exception
                ' escape the click.
                Assert.Equal("Fail", row.ImageKey)
            Finally
                results.Close()
            End Try
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>The command list 009 serializes is read back by 007's own Functions.Deserialize.</summary>
    <Fact>
    Public Sub AutoUpdateCommandsWrittenBy009AreReadBy007()
        Dim list As New JalneVan.AutoUpdate.AutoUpdateCommandCollection
        ' IgnoreErrors differs between the entries and the paths differ in case, so the read-back
        ' shows each value arrives unchanged.
        list.Add(New JalneVan.AutoUpdate.AutoUpdateFileDelete("C:\App\JalneVan.DLL", True))
        list.Add(New JalneVan.AutoUpdate.AutoUpdateFileCopy("C:\Tmp\JalneVan.dll", "C:\App\JalneVan.DLL", False))
        list.Add(New JalneVan.AutoUpdate.AutoUpdateAppStart("C:\App\App.exe", "/x", False))

        Dim root As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test's output folder to the first ancestor that holds the
        ' 007_FBAutoUpdateEXE folder.
        Do Until Directory.Exists(Path.Combine(root.FullName, "007_FBAutoUpdateEXE"))
            root = root.Parent
        Loop
        ' The built updater executable is loaded so that its own types and Deserialize do the
        ' reading.
        Dim exe As Assembly = Assembly.LoadFrom(Path.Combine(root.FullName, "007_FBAutoUpdateEXE", "src", "bin", "Debug", "net48", "FBAutoUpdateEXE.exe"))
        ' Deserialize is shared, hence Nothing as the target. It receives the serialized text and
        ' the updater's collection type, and its result is read as an IList.
        Dim read = CType(exe.GetType("FBAutoUpdateEXE.Functions").GetMethod("Deserialize").Invoke(Nothing,
            New Object() {list.Serialize(), exe.GetType("FBAutoUpdateEXE.AutoUpdateCommandCollection")}), Collections.IList)

        ' Type names are compared because the read types belong to the updater assembly, not the
        ' library that wrote them.
        Assert.Equal({"AutoUpdateFileDelete", "AutoUpdateFileCopy", "AutoUpdateAppStart"}, read.Cast(Of Object).Select(Function(c) c.GetType().Name))
        ' read(0) is an Object, so VB's late binding resolves IgnoreErrors and the other members
        ' at run time.
        Assert.True(read(0).IgnoreErrors)
        Assert.Equal("C:\App\JalneVan.DLL", read(0).SourceFile)
        Assert.Equal("C:\Tmp\JalneVan.dll", read(1).SourceFile)
        Assert.Equal("C:\App\JalneVan.DLL", read(1).DestinationFile)
        Assert.False(read(1).IgnoreErrors)
        Assert.Equal("C:\App\App.exe", read(2).AppToStart)
        Assert.Equal("/x", read(2).AppCommandLine)
        ' After Serialize, the list still holds its three commands, with AppStart last.
        Dim items As Collections.IList = list.Items
        Assert.Equal(3, items.Count)
        Assert.IsType(Of JalneVan.AutoUpdate.AutoUpdateAppStart)(items(2))
    End Sub

    ''' <summary>
    ''' The report viewer plugin (ReportDocView): a report shown after another was closed is visible,
    ''' and its text, non-ASCII included, is written back to the document unchanged.
    ''' </summary>
    <Fact>
    Public Sub AReportShownAgainIsVisibleAndWrittenBackUnchanged()
        ' The plugin is created from its type name in the library that holds FBFunctions. It is
        ' then used through both iDocViewPlugin and Control.
        Dim plugin = CType(Activator.CreateInstance(GetType(JalneVan.FBFunctions).Assembly.GetType("JalneVan.Viewers.ReportDocView")), JalneVan.Interfaces.iDocViewPlugin)
        ' ChrW(252) puts a non-ASCII character into the report text. The bytes come from
        ' Encoding.Default, and UpdateDocument must give back the same bytes.
        Dim data As Byte() = Text.Encoding.Default.GetBytes("Z" & ChrW(252) & "rich  1250.00" & vbCrLf)
        Dim doc As New JalneVan.Document With {.BinaryData = data}
        Using frm As New Form
            frm.Controls.Add(CType(plugin, Control))
            frm.Show()
            ' A first document is shown and closed, so the second ShowDocument exercises the
            ' reopened case.
            plugin.ShowDocument(New JalneVan.Document With {.BinaryData = data})
            plugin.CloseDocument()
            plugin.ShowDocument(doc)
            Assert.True(CType(plugin, Control).Controls.OfType(Of RichTextBox).Single().Visible)
            plugin.UpdateDocument()
            Assert.Equal(data, doc.BinaryData)
        End Using
    End Sub

    ''' <summary>A FullViewer moved into a panel of its form answers each key of the form once.</summary>
    <Fact>
    Public Sub AFullViewerMovedOnItsFormTakesEachKeyOnce()
        Using frm As New Form
            Dim viewer As New JalneVan.Viewers.FullViewer
            Dim keys As Integer = 0
            AddHandler viewer.FB_KeyDown, Sub(e) keys += 1
            Dim pnl As New Panel
            frm.Controls.Add(pnl)
            frm.Controls.Add(viewer)
            ' Adding the viewer to the panel removes it from the form's controls, so it is moved
            ' rather than held twice.
            pnl.Controls.Add(viewer)
            ' OnKeyDown is protected, so it is invoked by reflection to deliver F12 to the form as
            ' if the key were pressed.
            GetType(Form).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New KeyEventArgs(Windows.Forms.Keys.F12)})
            Assert.Equal(1, keys)
        End Using
    End Sub

End Class
