''' <summary>
''' Copies of the sample archive (samples/archive) for the tests that write to it.
''' </summary>
Public Module SampleArchive

    ''' <summary>
    ''' A copy of the sample archive in a new temporary folder (its path ends in "/"), opened for
    ''' writing: line 4 of its user.fba reads RW.
    ''' </summary>
    Public Function WritableCopy(ByVal Prefix As String) As String
        Dim Sample As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../samples/archive"))
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Prefix & Guid.NewGuid().ToString("N")) & "/"
        For Each f As String In Directory.GetFiles(Sample, "*", SearchOption.AllDirectories)
            Dim Target As String = Dir & f.Substring(Sample.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(Target))
            System.IO.File.Copy(f, Target)
        Next
        Dim Lines As String() = System.IO.File.ReadAllText(Dir & "user.fba").Split({vbCrLf}, StringSplitOptions.None)
        Lines(3) = "RW"
        System.IO.File.WriteAllText(Dir & "user.fba", String.Join(vbCrLf, Lines))
        Return Dir
    End Function

    ''' <summary>
    ''' The archive's business object, logged in as the example host logs in.
    ''' </summary>
    Public Function Login(ByVal Dir As String) As JalneVan.Business.Standard
        Return Login(JalneVan.FBFunctions.AutoData("", Dir))
    End Function

    ''' <summary>
    ''' The business object of a connection to the archive (or of a test's archive standing in for
    ''' a database), logged in as the example host logs in.
    ''' </summary>
    Public Function Login(ByVal data As JalneVan.Data.BaseData) As JalneVan.Business.Standard
        Dim biz As New JalneVan.Business.Standard(data)
        data.OpenConnection()
        biz.Login("", "")
        biz.Projects = biz.LoggedInUser.Projects
        Return biz
    End Function

End Module
