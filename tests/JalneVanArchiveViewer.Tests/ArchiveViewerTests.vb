' The viewer program started on a folder, as `mono JalneVanArchiveViewer.exe <folder>` starts it.
Public Class ArchiveViewerTests
    Inherits ProgramTest

    <Fact>
    Public Sub OpensTheArchiveAndShowsItsFilesSorted()
        Dim Out As String = Run(Dir)
        Assert.Contains("form: JalneVan.Viewers.Forms.frmMainViewer", Out)
        ' Field 1 is the archive's sort field: INV-1001 comes first although Files.xml lists it second.
        Dim First As Integer = Out.IndexOf("node: INV-1001"), Second As Integer = Out.IndexOf("node: INV-1002")
        Assert.True(First > 0 AndAlso Second > First, Out)
    End Sub

    <Fact>
    Public Sub FolderWithoutFbaFileIsNotOpened()
        File.Delete(Path.Combine(Dir, "user.fba"))
        Dim Out As String = Run(Dir)
        ' The program asks for another folder; Cancel there ends it.
        Assert.Contains("Browse For Folder", Out)
        Assert.DoesNotContain("frmMainViewer", Out)
        Assert.EndsWith("exit 0", Out)
    End Sub
End Class

''' <summary>
''' Runs the viewer program in this process; its own splash and host form are left to it.
''' </summary>
Public Module Harness
    <STAThread>
    Public Sub Main(ByVal Args As String())
        FormWatcher.Run(GetType(JalneVan.ArchiveViewer.frmMain).Assembly, Args,
                        Function(f) TypeOf f Is JalneVan.Viewers.Forms.frmMainViewer,
                        Function(f) TypeOf f Is JalneVan.ArchiveViewer.frmSplash OrElse TypeOf f Is JalneVan.ArchiveViewer.frmMain)
    End Sub
End Module
