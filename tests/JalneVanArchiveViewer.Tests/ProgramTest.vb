''' <summary>
''' A test of a whole program (008, the example host), started as `mono Program.exe args` starts it under
''' xvfb-run, on a copy of the sample archive (Dir). The child is the test exe itself: its Harness runs
''' the program's Main through FormWatcher, so it can read the forms that the program shows.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable
    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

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

    ''' <summary>What the program printed and its exit code, as "exit N" at the end.</summary>
    Protected Function Run(ByVal ParamArray Args() As String) As String
        Dim Line As String = "-a timeout 120 mono """ & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, GetType(ProgramTest).Assembly.GetName().Name & ".exe") & """"
        For Each a As String In Args
            Line &= " """ & a & """"
        Next
        Dim Info As New ProcessStartInfo("xvfb-run", Line) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(Info)
            Dim Err = p.StandardError.ReadToEndAsync()
            Dim Out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Out & Err.Result & "exit " & p.ExitCode
        End Using
    End Function
End Class

''' <summary>
''' Runs a program's Main with the given arguments and, on a second thread, prints the type of every
''' form that opens. A form that Answer takes is left to it; in a viewer window (IsViewer) the second
''' file of the tree is picked as a click picks it once its trees have held nodes for ten polls (about
''' 3 s), and ten polls later the text of its tree nodes and filled text boxes is printed and it is
''' closed; any other form (a folder dialog, a message box) has its controls' text printed and is closed
''' at once.
''' </summary>
Public Module FormWatcher
    Private Shown As Integer

    Public Sub Run(ByVal Program As Reflection.Assembly, ByVal Args As String(), ByVal IsViewer As Func(Of Form, Boolean), ByVal Answer As Func(Of Form, Boolean))
        Dim Watcher As New Threading.Thread(Sub() Watch(IsViewer, Answer)) With {.IsBackground = True}
        Watcher.Start()
        Program.EntryPoint.Invoke(Nothing, New Object() {Args})
    End Sub

    Private Sub Watch(ByVal IsViewer As Func(Of Form, Boolean), ByVal Answer As Func(Of Form, Boolean))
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
                    If Answer(f) Then
                    ElseIf IsViewer(f) Then
                        ' Closed on the tenth poll that finds nodes: the tree fills while the viewer's
                        ' load timer still runs, and closing it inside that tick breaks the tick.
                        f.Invoke(New Action(Sub()
                                                If CountNodes(f) > 0 Then Shown += 1
                                                If Shown = 10 Then PickSecondFile(f)
                                                If Shown = 20 Then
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

    ''' <summary>A click on a node selects it, then raises AfterSelect by mouse.</summary>
    Private Sub PickSecondFile(ByVal Viewer As Control)
        Dim Tree As TreeView = CType(Viewer.Controls.Find("TreeView1", True)(0), TreeView)
        Tree.SelectedNode = Tree.Nodes(0).Nodes(1)
        GetType(TreeView).GetMethod("OnAfterSelect", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree, New Object() {New TreeViewEventArgs(Tree.SelectedNode, TreeViewAction.ByMouse)})
    End Sub

    Private Function CountNodes(ByVal Parent As Control, Optional ByVal Print As Boolean = False) As Integer
        Dim n As Integer = 0
        For Each c As Control In Parent.Controls
            If TypeOf c Is TreeView Then n += CountNodes(CType(c, TreeView).Nodes, Print)
            If Print AndAlso TypeOf c Is TextBox AndAlso c.Text <> "" Then Console.WriteLine("text: " & c.Text)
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
