' J6: the example host started as `mono JalneVanExample.exe <window> <connection>` starts it. Needs mono
' and xvfb-run. The child is this test exe (Harness): it runs the example's own Main in its process and
' answers frmLogin with OK once, then with Cancel.
Public Class ExampleTests
    Implements IDisposable
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Dim Sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "archive")
        For Each f As String In Directory.GetFiles(Sample, "*", SearchOption.AllDirectories)
            Dim Target As String = Path.Combine(Dir, f.Substring(Sample.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Target))
            File.Copy(f, Target)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    Private Function Run(ByVal Window As String, ByVal Connection As String) As String
        Dim Info As New ProcessStartInfo("xvfb-run", "-a timeout 120 mono """ & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JalneVanExample.Tests.exe") & """ " & Window & " """ & Connection & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(Info)
            Dim Err = p.StandardError.ReadToEndAsync()
            Dim Out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Out & Err.Result & "exit " & p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub LoginToTheArchiveOpensTheViewerWithItsFiles()
        Dim Out As String = Run("viewer", Dir)
        Assert.Contains("form: JalneVan.Viewers.Forms.frmMainViewer", Out)
        Assert.Contains("node: INV-1001", Out)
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
''' Runs the example's Main with the given arguments and, on a second thread, prints the type of every
''' form that opens. frmLogin is answered with OK the first time it shows and with Cancel after that;
''' other forms than the library's windows (a message box) are printed and closed; a library window
''' is closed, after the text of its tree nodes is printed, once its trees have held nodes for ten
''' polls (about 3 s).
''' </summary>
Public Module Harness
    <STAThread>
    Public Sub Main(ByVal Args As String())
        Dim Watcher As New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
        Watcher.Start()
        GetType(JalneVanExample.Program).Assembly.EntryPoint.Invoke(Nothing, New Object() {Args})
    End Sub

    Private Shown As Integer
    Private Logins As Integer

    Private Sub Watch()
        Dim Seen As New List(Of Form)
        Do
            Threading.Thread.Sleep(300)
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Not f.IsHandleCreated OrElse Not f.Visible Then Continue For
                    If Not Seen.Contains(f) Then
                        Seen.Add(f)
                        Console.WriteLine("form: " & f.GetType().FullName & " " & f.Text)
                    End If
                    If TypeOf f Is JalneVan.UI.Forms.frmLogin Then
                        Logins += 1
                        Console.WriteLine(If(Logins = 1, "login: ok", "login: cancel"))
                        f.Invoke(New Action(Sub() CType(f.Controls.Find(If(Logins = 1, "cmdOK", "cmdCancel"), True)(0), Button).PerformClick()))
                    ElseIf f.GetType().Namespace = "JalneVan.Viewers.Forms" Then
                        f.Invoke(New Action(Sub()
                                                If CountNodes(f) > 0 Then Shown += 1
                                                If Shown = 10 Then
                                                    CountNodes(f, True)
                                                    f.Close()
                                                End If
                                            End Sub))
                    Else
                        f.Invoke(New Action(Sub()
                                                For Each c As Control In f.Controls
                                                    Console.WriteLine("  " & c.Text)
                                                Next
                                                f.Close()
                                            End Sub))
                    End If
                Next
            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Function CountNodes(ByVal Parent As Control, Optional ByVal Print As Boolean = False) As Integer
        Dim n As Integer = 0
        For Each c As Control In Parent.Controls
            If TypeOf c Is TreeView Then n += CountNodes(CType(c, TreeView).Nodes, Print)
            n += CountNodes(c, Print)
        Next
        Return n
    End Function

    Private Function CountNodes(ByVal Nodes As TreeNodeCollection, ByVal Print As Boolean) As Integer
        Dim n As Integer = Nodes.Count
        For Each t As TreeNode In Nodes
            If Print Then Console.WriteLine("node: " & t.Text)
            n += CountNodes(t.Nodes, Print)
        Next
        Return n
    End Function
End Module
