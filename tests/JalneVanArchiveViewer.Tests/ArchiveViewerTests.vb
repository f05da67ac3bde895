' J2: the viewer program started on a folder, as `mono JalneVanArchiveViewer.exe <folder>` starts it.
' Needs mono and xvfb-run. The child is this test exe (Harness): it runs the viewer's own Main in
' its process, so it can read the tree of the frmMainViewer that the program shows.
Public Class ArchiveViewerTests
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

    Private Function Run() As String
        Dim Info As New ProcessStartInfo("xvfb-run", "-a timeout 120 mono """ & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JalneVanArchiveViewer.Tests.exe") & """ """ & Dir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(Info)
            Dim Err = p.StandardError.ReadToEndAsync()
            Dim Out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Out & Err.Result & "exit " & p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub OpensTheArchiveAndShowsItsFilesSorted()
        Dim Out As String = Run()
        Assert.Contains("form: JalneVan.Viewers.Forms.frmMainViewer", Out)
        ' Field 1 is the archive's sort field: INV-1001 comes first although Files.xml lists it second.
        Dim First As Integer = Out.IndexOf("INV-1001"), Second As Integer = Out.IndexOf("INV-1002")
        Assert.True(First > 0 AndAlso Second > First, Out)
    End Sub

    <Fact>
    Public Sub FolderWithoutFbaFileIsNotOpened()
        File.Delete(Path.Combine(Dir, "user.fba"))
        Dim Out As String = Run()
        ' The program asks for another folder; Cancel there ends it.
        Assert.Contains("Browse For Folder", Out)
        Assert.DoesNotContain("frmMainViewer", Out)
        Assert.EndsWith("exit 0", Out)
    End Sub
End Class

''' <summary>
''' Runs the viewer's Main with the given arguments and, on a second thread, prints the type of every
''' form that opens. Other forms than the program's own (a folder dialog, a message box) are closed
''' at once; frmMainViewer is closed, after the text of its tree nodes is printed, once the tree has
''' held nodes for ten polls (about 3 s).
''' </summary>
Public Module Harness
    <STAThread>
    Public Sub Main(ByVal Args As String())
        Dim Watcher As New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
        Watcher.Start()
        GetType(JalneVan.ArchiveViewer.frmMain).Assembly.EntryPoint.Invoke(Nothing, New Object() {Args})
    End Sub

    Private Shown As Integer

    Private Sub Watch()
        Dim Seen As New List(Of Form)
        Do
            Threading.Thread.Sleep(300)
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Not f.IsHandleCreated Then Continue For
                    If Not Seen.Contains(f) Then
                        Seen.Add(f)
                        Console.WriteLine("form: " & f.GetType().FullName & " " & f.Text)
                    End If
                    If TypeOf f Is JalneVan.Viewers.Forms.frmMainViewer Then
                        ' Closed on the tenth poll that finds nodes: the tree fills while the viewer's
                        ' load timer still runs, and closing it inside that tick breaks the tick.
                        f.Invoke(New Action(Sub()
                                                If CountNodes(f) > 0 Then Shown += 1
                                                If Shown = 10 Then
                                                    CountNodes(f, True)
                                                    f.Close()
                                                End If
                                            End Sub))
                    ElseIf Not TypeOf f Is JalneVan.ArchiveViewer.frmSplash AndAlso Not TypeOf f Is JalneVan.ArchiveViewer.frmMain Then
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
