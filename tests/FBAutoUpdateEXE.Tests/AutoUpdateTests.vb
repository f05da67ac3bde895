' The updater run as a program on a command file written by its own serializer. Needs mono and
' xvfb-run; `timeout` ends a run that a failing step leaves waiting on its MessageBox.
Public Class AutoUpdateTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own random temp folder, and xUnit creates a new instance for
    ''' every test, so runs never share files.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        ' The exe alone, as 009 writes it to the temp folder.
        Directory.CreateDirectory(Dir)
        ' Places the built updater beside the two fixtures: new.txt, the copy source, and
        ' target.txt, which holds "old".
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FBAutoUpdateEXE.exe"), F("FBAutoUpdateEXE.exe"))
        File.WriteAllText(F("new.txt"), "new")
        File.WriteAllText(F("target.txt"), "old")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes everything a run left behind, such as the log or
        ' started.txt.
        Directory.Delete(Dir, True)
    End Sub

    Private Function F(ByVal Name As String) As String
        Return Path.Combine(Dir, Name)
    End Function

    Private Sub Run(ByVal ParamArray Commands As AutoUpdateCommand())
        Dim List As New AutoUpdateCommandCollection
        For Each c As AutoUpdateCommand In Commands
            List.Add(c)
        Next
        ' Writes the command file under the fixed name FBAutoUpdate.exc into the folder that the
        ' updater is started from.
        File.WriteAllBytes(F("FBAutoUpdate.exc"), List.Serialize())
        ' Runs without a shell, with Dir as the working folder; xvfb-run -a supplies a free
        ' virtual display, and timeout ends the run after 15 seconds.
        Dim Info As New ProcessStartInfo("xvfb-run", "-a timeout 15 mono FBAutoUpdateEXE.exe") With {.WorkingDirectory = Dir, .UseShellExecute = False}
        Using p As Process = Process.Start(Info)
            p.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub DeletesCopiesAndStartsInOrder()
        ' The delete and then the copy leave "new" in target.txt, and the touch step creates
        ' started.txt, which proves the third step ran.
        Run(New AutoUpdateFileDelete(F("target.txt"), False),
            New AutoUpdateFileCopy(F("new.txt"), F("target.txt"), False),
            New AutoUpdateAppStart("touch", F("started.txt"), False))
        Assert.Equal("new", File.ReadAllText(F("target.txt")))
        Assert.True(File.Exists(F("started.txt")))
        ' After a completed run, the command file is removed.
        Assert.False(File.Exists(F("FBAutoUpdate.exc")))
    End Sub

    <Fact>
    Public Sub ItemsListsTheCommandsInOrder()
        Dim List As New AutoUpdateCommandCollection
        Dim Delete As New AutoUpdateFileDelete(F("target.txt"), False)
        List.Add(Delete)
        List.Add(New AutoUpdateAppStart("touch", F("started.txt"), False))
        Dim Items As System.Collections.IList = List.Items
        Assert.Equal(2, Items.Count)
        ' Items keeps insertion order and holds the same instances that were added.
        Assert.Same(Delete, Items(0))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub FailingStepStopsTheRunUnlessIgnored(ByVal IgnoreErrors As Boolean)
        ' Copy does not overwrite, so copying onto the existing target fails.
        Dim Copy As New AutoUpdateFileCopy(F("new.txt"), F("target.txt"), IgnoreErrors) With {.CommandTimeout = 0}
        ' The delete of new.txt runs only if the failed copy does not stop the run: with
        ' IgnoreErrors False, new.txt stays and the log names the copy failure; with True, new.txt
        ' is deleted.
        Run(Copy, New AutoUpdateFileDelete(F("new.txt"), False))
        ' In both cases target.txt keeps "old", because the copy never overwrote it.
        Assert.Equal("old", File.ReadAllText(F("target.txt")))
        Assert.Equal(IgnoreErrors, Not File.Exists(F("new.txt")))
        Assert.Equal(Not IgnoreErrors, File.ReadAllText(F("FBAutoUpdate.log")).Contains("Could not copy file"))
    End Sub
End Class
