' The example host started as `mono JalneVanExample.exe <window> <connection>` starts it.
Public Class ExampleTests
    Inherits ProgramTest

    <Fact>
    Public Sub LoginToTheArchiveOpensTheViewerWithItsFiles()
        Dim Out As String = Run("viewer", Dir)
        Assert.Contains("form: JalneVan.Viewers.Forms.frmMainViewer", Out)
        Assert.Contains("node: INV-1001", Out)
        ' The second file picked in the tree shows its document and its index fields.
        Assert.Contains("node: Invoice INV-1002", Out)
        Assert.Contains("text: Blue Ltd", Out)
        Assert.EndsWith("exit 0", Out)
    End Sub

    <Fact>
    Public Sub EmptyConnectionOrAFolderThatIsNoArchiveIsRefused()
        For Each Connection As String In New String() {"", Path.Combine(Dir, "Data")}
            Dim Out As String = Run("viewer", Connection)
            Assert.Contains("form: System.Windows.Forms.MessageBox", Out)
            Assert.Contains("login: cancel", Out)
            Assert.DoesNotContain("frmMainViewer", Out)
            Assert.EndsWith("exit 0", Out)
        Next
    End Sub
End Class

''' <summary>
''' Runs the example in this process and answers its frmLogin with OK the first time it shows and with
''' Cancel after that; any window of the library's Viewers.Forms is a viewer.
''' </summary>
Public Module Harness
    Private Logins As Integer

    <STAThread>
    Public Sub Main(ByVal Args As String())
        FormWatcher.Run(GetType(JalneVanExample.Program).Assembly, Args,
                        Function(f) f.GetType().Namespace = "JalneVan.Viewers.Forms", AddressOf AnswerLogin)
    End Sub

    Private Function AnswerLogin(ByVal f As Form) As Boolean
        If Not TypeOf f Is JalneVan.UI.Forms.frmLogin Then Return False
        Logins += 1
        Console.WriteLine(If(Logins = 1, "login: ok", "login: cancel"))
        f.Invoke(New Action(Sub() CType(f.Controls.Find(If(Logins = 1, "cmdOK", "cmdCancel"), True)(0), Button).PerformClick()))
        Return True
    End Function
End Module
