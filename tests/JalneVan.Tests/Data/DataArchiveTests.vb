''' <summary>
''' The folder archive (Data.DataArchive) as the archive viewer opens it. The code under test joins
''' paths with backslashes: run under Mono with MONO_IOMAP=all, as the programs are, so the archive is a folder.
''' </summary>
Public Class DataArchiveTests

    Private Shared Function NewArchive(fba As String) As String
        ' Each call makes its own folder from a GUID in N format (32 hex digits, no dashes), so no
        ' two tests share an archive. The trailing backslash lets paths be built by plain
        ' concatenation, as in dir & "archive.fba".
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvarc" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        ' The tests write archive.fba as CRLF-separated lines. The first line is the project name,
        ' read back as Claims. A second line of 1 gives a project with EnableSeparators set. A
        ' fourth line of RW is what lets the close write; with 1 there, no Fields.xml or Files.xml
        ' appears.
        System.IO.File.WriteAllText(dir & "archive.fba", fba)
        Return dir
    End Function

    ''' <summary>Writes one field and one file through a read-write archive and closes it.</summary>
    Private Shared Sub WriteFieldAndFile(dir As String)
        Dim w As New JalneVan.Data.DataArchive("", dir)
        w.OpenConnection()
        w.GetCollection_Projects(New JalneVan.ProjectCollection())
        w.SaveObjectItem_Field(New JalneVan.Field With {.Name = "Policy", .Number = 1, .ProjectID = 1})
        Dim fil As New JalneVan.File With {.ProjectID = 1}
        ' Index 1 matches the saved field's Number 1, and ArchiveOpensThroughAutoDataAndLogin
        ' reads A-100 back through Field(1).
        fil.Field(1) = "A-100"
        w.SaveObjectItem_File(fil)
        ' Tests that read saved items from a fresh archive on this folder do so only after this
        ' close.
        w.CloseConnection()
    End Sub

    ''' <summary>
    ''' The archive keeps no extended properties, so the ones a database would hold are kept in memory
    ''' here and filtered as FB_ExtendedProperty_List is asked to: by ID, owner type and ID, key and
    ''' first key group, each where set. The table is named EXTPROPS, as the read-only connector
    ''' names it. Its user is an administrator unless Admin is cleared.
    ''' </summary>
    Private Class PropertyArchive
        Inherits JalneVan.Data.DataArchive

        ''' <summary>
        ''' Tests fill this list before logging in. Each GetCollection_ExtendedProperties call
        ''' filters it afresh, so entries added before the fetch are seen.
        ''' </summary>
        Public ReadOnly Properties As New List(Of JalneVan.ExtendedProperty)
        ''' <summary>
        ''' Read on every GetCollection_Users call. Clearing it in the object initializer, before
        ''' Login, makes the logged-in user a non-administrator.
        ''' </summary>
        Public Admin As Boolean = True

        Public Sub New(ByVal Dir As String)
            MyBase.New("", Dir)
        End Sub

        Public Overrides Function GetCollection_ExtendedProperties(ByVal ExtendedProperties As JalneVan.ExtendedPropertyCollection) As System.Data.DataSet
            Dim F = ExtendedProperties.Filter
            Dim Found As New JalneVan.ExtendedPropertyCollection
            For Each p As JalneVan.ExtendedProperty In Properties
                ' A zero ID or owner field, or an empty key, sets no condition. For example, a
                ' filter with only ExtendedPropertyID 9 matches the test's property 9 whatever its
                ' owner. VB's = treats Nothing and "" alike, so an unset PropertyKey also passes.
                If (F.ExtendedPropertyID = 0 OrElse p.ExtendedPropertyID = F.ExtendedPropertyID) AndAlso (F.ObjectType = 0 OrElse p.OwnerType = F.ObjectType) AndAlso
                    (F.ObjectID = 0 OrElse p.OwnerID = F.ObjectID) AndAlso (F.PropertyKey = "" OrElse p.PropertyKey = F.PropertyKey) AndAlso
                    (String.IsNullOrEmpty(F.KeyGroup1) OrElse p.KeyGroup1 = F.KeyGroup1) Then Found.Add(p)
            Next
            Dim ds As System.Data.DataSet = Found.Dataset
            ds.Tables(0).TableName = "EXTPROPS"
            Return ds
        End Function

        Public Overrides Function GetCollection_Users(ByVal Users As JalneVan.UserCollection) As System.Data.DataSet
            ' The base archive builds the users table, and only the Admin column of its first row
            ' is replaced. The Admin = False test's check of LoggedInUser.Admin shows that login
            ' reads that row.
            Dim ds As System.Data.DataSet = MyBase.GetCollection_Users(Users)
            ds.Tables(0).Rows(0)("Admin") = Admin
            Return ds
        End Function
    End Class

    <Fact>
    Public Sub ExtendedPropertyIsFetchedByItsID()
        Dim Data As New PropertyArchive(SampleArchive.WritableCopy("jvarc"))
        Data.Properties.Add(New JalneVan.ExtendedProperty With {.ExtendedPropertyID = 9, .OwnerType = JalneVan.FBEnumerations.ObjectType.Project, .OwnerID = 1, .PropertyKey = "Note", .PropertyValue = "kept"})
        Dim b = SampleArchive.Login(Data)
        ' The value can only come from Properties, since the archive keeps no extended properties.
        ' The business layer's lookup by ID therefore reaches the override above.
        Dim Prop = CType(b.GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExtendedProperty, 9), JalneVan.ExtendedProperty)
        Assert.Equal("kept", Prop.PropertyValue)
    End Sub

    <Fact>
    Public Sub PasswordChangeWithAStrangeResetTokenIsRefused()
        Dim Data As New PropertyArchive(SampleArchive.WritableCopy("jvarc"))
        ' The entry is a business-owned Forgot_Password entry holding stored-key, with user
        ' archive in KeyGroup2 and today's date in MM/dd/yyyy form in KeyGroup5. The call below
        ' names the same user on the same day, and its token differs from the stored value.
        Data.Properties.Add(New JalneVan.ExtendedProperty With {.ExtendedPropertyID = 9, .OwnerType = JalneVan.FBEnumerations.ObjectType.Business, .PropertyKey = "Forgot_Password", .PropertyValue = "stored-key",
            .KeyGroup1 = "1", .KeyGroup2 = "archive", .KeyGroup5 = DateTime.Now.ToString("MM/dd/yyyy")})
        Dim b = SampleArchive.Login(Data)
        ' xUnit's Assert.Throws matches the exact type, so the refusal must be a plain Exception
        ' rather than an FBException. The message is compared in full.
        Dim Ex = Assert.Throws(Of Exception)(Function() b.ChangeFPUserPassword(b, "archive", "new-password", "not-the-token"))
        Assert.Equal("Could not reset your password. Please initiate a new request.", Ex.Message)
    End Sub

    <Fact>
    Public Sub NonAdminCannotSaveAPropertyOfAProjectHeDoesNotAdminister()
        ' Admin is cleared in the initializer, before Login fetches the users, so the override
        ' hands the login a non-administrator.
        Dim b = SampleArchive.Login(New PropertyArchive(SampleArchive.WritableCopy("jvarc")) With {.Admin = False})
        Assert.False(b.LoggedInUser.Admin)
        Dim Prop As New JalneVan.ExtendedProperty With {.OwnerType = JalneVan.FBEnumerations.ObjectType.Project, .OwnerID = 1, .PropertyKey = "Note"}
        ' The property belongs to project 1 and has no ExtendedPropertyID. Saving it must raise
        ' FBException carrying the permission error number.
        Dim Ex = Assert.Throws(Of JalneVan.FBException)(Function() b.SaveObjectItem(Prop))
        Assert.Equal(JalneVan.FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, Ex.ErrorNumber)
    End Sub

    <Fact>
    Public Sub AnUnindexedDocumentInAFileHasThatFileForParent()
        Dim b = SampleArchive.Login(SampleArchive.WritableCopy("jvarc"))
        Dim fil = CType(b.GetObjectItem(JalneVan.FBEnumerations.ObjectType.File, 1), JalneVan.File)
        fil.Documents.Fill()
        Dim doc As JalneVan.Document = fil.Documents(0)
        ' The status changes only on the object in memory and nothing is saved, so the parent is
        ' found from the object as it stands.
        doc.Status = JalneVan.FBEnumerations.DocumentStatus.Unindexed
        ' Assert.IsType checks the exact type and returns the object typed as File, so its FileID
        ' can be compared.
        Assert.Equal(1L, Assert.IsType(Of JalneVan.File)(b.MakeBaseObjectParent(doc)).FileID)
    End Sub

    <Fact>
    Public Sub ArchiveOpensThroughAutoDataAndLogin()
        ' The second line, 1, is checked below as EnableSeparators. RW lets WriteFieldAndFile's
        ' close write the field and file that this test reads back.
        Dim dir As String = NewArchive("Claims" & vbCrLf & "1" & vbCrLf & "0" & vbCrLf & "RW")
        WriteFieldAndFile(dir)

        ' AutoData is given the folder as the programs give it. The project, field and file read
        ' below show that it opened the archive written above.
        Dim d As JalneVan.Data.BaseData = JalneVan.FBFunctions.AutoData("", dir)
        Dim b As New JalneVan.Business.Standard(d)
        d.OpenConnection()
        b.Login("", "")
        b.Projects = b.LoggedInUser.Projects
        Dim p As JalneVan.Project = b.Projects(0)
        Assert.Equal("Claims", p.Name)
        Assert.True(p.EnableSeparators)
        ' Each collection is filled before it is indexed. The saved Policy field and A-100 file
        ' are the only ones in the archive, so Count is 1.
        p.Fields.Fill()
        Assert.Equal("Policy", p.Fields(0).Name)
        p.Files.Fill()
        Assert.Equal(1, p.Files.Count)
        Assert.Equal("A-100", p.Files(0).Field(1))
    End Sub

    <Fact>
    Public Sub ArchiveWithoutRWWritesNothingOnClose()
        Dim dir As String = NewArchive("Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "1")
        WriteFieldAndFile(dir)
        Assert.False(System.IO.File.Exists(dir & "Fields.xml"))
        Assert.False(System.IO.File.Exists(dir & "Files.xml"))
    End Sub

    <Fact>
    Public Sub FileRangeReturnsRangeLengthFilesAndFullCount()
        ' A one-line archive.fba is enough here. The three files are saved and queried on one open
        ' connection, which is never closed.
        Dim a As New JalneVan.Data.DataArchive("", NewArchive("Claims"))
        a.OpenConnection()
        For i As Integer = 1 To 3
            a.SaveObjectItem_File(New JalneVan.File With {.ProjectID = 1})
        Next
        Dim files As New JalneVan.FileCollection()
        ' RangeBegin 1 with RangeLength 2 over three files gives 2 rows, whether the range counts
        ' from the first or the second file. So the test pins the length, and the TotalCount table
        ' still reports all 3 files.
        files.Filter.RangeBegin = 1
        files.Filter.RangeLength = 2
        Dim ds As System.Data.DataSet = a.GetCollection_Files(files)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal(3, CInt(ds.Tables("TotalCount").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub UnreadableXmlOpensEmptyExceptDocLinks()
        Dim dir As String = NewArchive("Claims")
        ' An unreadable Fields.xml does not stop the open: OpenConnection returns True and the
        ' fields table has no rows.
        System.IO.File.WriteAllText(dir & "Fields.xml", "not xml")
        Dim a As New JalneVan.Data.DataArchive("", dir)
        Assert.True(a.OpenConnection())
        Assert.Equal(0, a.GetCollection_Fields(New JalneVan.FieldCollection()).Tables(0).Rows.Count)

        System.IO.File.WriteAllText(dir & "DocLinks.xml", "not xml")
        ' A new archive reads the folder again. An unreadable DocLinks.xml, unlike Fields.xml,
        ' makes OpenConnection throw FBException.
        Assert.Throws(Of JalneVan.FBException)(Function() New JalneVan.Data.DataArchive("", dir).OpenConnection())
    End Sub

    <Fact>
    Public Sub FailedOpenIsLoggedAsPlainText()
        Dim dir As String = NewArchive("Claims")
        System.IO.File.WriteAllText(dir & "DocLinks.xml", "not xml")
        Dim a As New JalneVan.Data.DataArchive("", dir)
        a.LogFile = dir & "data.log"
        Assert.Throws(Of JalneVan.FBException)(Function() a.OpenConnection())
        Dim entry As String = System.IO.File.ReadAllText(dir & "data.log")
        ' The text before the first tab must parse as a date, and the entry must end with a tab
        ' and CRLF. The entry itself is the message shown if the date check fails.
        Assert.True(Date.TryParse(entry.Split(ControlChars.Tab)(0), Nothing), entry)
        Assert.EndsWith(ControlChars.Tab & ControlChars.CrLf, entry)
    End Sub

    <Fact>
    Public Sub DownloadRetriesAFailedFirstChunk()
        Dim dir As String = Nothing
        ' OpenWritable returns the folder through its ByRef parameter, so the folder can be opened
        ' again after the close.
        Dim w As JalneVan.Data.DataArchive = OpenWritable(dir)
        Dim fileID As Long = w.SaveObjectItem_File(New JalneVan.File With {.ProjectID = 1})
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("page one")
        w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = 7, .FileID = fileID, .Name = "Page 1", .Extension = "TXT", .BinaryData = bytes})
        w.CloseConnection()

        Dim b = SampleArchive.Login(dir)
        Dim fil = CType(b.GetObjectItem(JalneVan.FBEnumerations.ObjectType.File, fileID), JalneVan.File)
        fil.Documents.Fill()
        Dim doc As JalneVan.Document = fil.Documents(0)
        Dim failures As Integer = 1
        ' The handler runs before binary data is fetched. Because failures starts at 1, only the
        ' first fetch throws IOException.
        AddHandler doc.ItemBeforeGetBinaryData, Sub()
                                                     ' In a single-line If, both statements after the
                                                     ' colon belong to the Then branch, so the counter
                                                     ' drops only when the handler throws.
                                                     If failures > 0 Then failures -= 1 : Throw New IOException("transient")
                                                 End Sub
        doc.PopulateDocumentAsync()
        ' xUnit compares the arrays element by element, so the full eight bytes must arrive
        ' despite the failed first fetch.
        Assert.Equal(bytes, doc.BinaryData)
    End Sub

    <Fact>
    Public Sub LookingUpAnotherFilesDocumentKeepsEachFilesDocuments()
        Dim dir As String = Nothing
        Dim w As JalneVan.Data.DataArchive = OpenWritable(dir)
        Dim fileA As Long = w.SaveObjectItem_File(New JalneVan.File With {.ProjectID = 1})
        Dim fileB As Long = w.SaveObjectItem_File(New JalneVan.File With {.ProjectID = 1})
        w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = 7, .FileID = fileA, .Name = "A"})
        w.SaveObjectItem_Document(New JalneVan.Document With {.DocumentID = 8, .FileID = fileB, .Name = "B"})
        Dim docs As New JalneVan.DocumentCollection()
        ' File A's documents are fetched first, then document 8 of file B by ID, all before the
        ' close. The reopened archive must still give file A only document 7.
        docs.Filter.FileID = fileA
        w.GetCollection_Documents(docs)
        Dim byID As New JalneVan.DocumentCollection()
        byID.Filter.DocumentID = 8
        w.GetCollection_Documents(byID)
        w.CloseConnection()

        Dim r As New JalneVan.Data.DataArchive("", dir)
        r.OpenConnection()
        Dim ds As System.Data.DataSet = r.GetCollection_Documents(docs)
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.Equal(7L, CLng(ds.Tables(0).Rows(0)("DocumentID")))
    End Sub

    <Fact>
    Public Sub DeletedFileStaysDeletedAfterClose()
        Dim dir As String = Nothing
        Dim w As JalneVan.Data.DataArchive = OpenWritable(dir)
        Dim fileID As Long = w.SaveObjectItem_File(New JalneVan.File With {.ProjectID = 1})
        ' Deleting by FileID alone reports success, and after the close and a fresh open no file
        ' remains.
        Assert.True(w.DeleteObjectItem_File(New JalneVan.File With {.FileID = fileID}))
        w.CloseConnection()

        Dim r As New JalneVan.Data.DataArchive("", dir)
        r.OpenConnection()
        Assert.Equal(0, r.GetCollection_Files(New JalneVan.FileCollection()).Tables(0).Rows.Count)
    End Sub

    ''' <summary>A web download read from a byte offset starts there, though the response stream cannot seek.</summary>
    <Fact>
    Public Sub WebDataIsReadFromItsOffset()
        ' ServeOnce serves 0123456789 and runs the callback with the server's address. Offset 4
        ' and length 3 select positions 4 to 6, so the bytes read are 456.
        LocalServer.ServeOnce("0123456789", Sub(Url) Assert.Equal("456", System.Text.Encoding.ASCII.GetString(New JalneVan.FBIO.Web().GetData(Url & "a.txt", 4, 3))))
    End Sub

    ''' <summary>A new writable archive, opened with its projects loaded.</summary>
    Private Shared Function OpenWritable(ByRef dir As String) As JalneVan.Data.DataArchive
        ' The second line is 0 here, unlike the 1 in ArchiveOpensThroughAutoDataAndLogin. RW in
        ' the fourth line lets CloseConnection write what callers save.
        dir = NewArchive("Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        Dim w As New JalneVan.Data.DataArchive("", dir)
        w.OpenConnection()
        w.GetCollection_Projects(New JalneVan.ProjectCollection())
        Return w
    End Function

End Class
