Namespace Actions
''' <summary>
''' Imports the files found in the watched folders (matching FileNameWildCard, in subfolders too
''' when TraverseSubFolders) as documents of the indexing queue of ProjectID, filed by UserID when
''' set. Each imported file is copied to BackUpLocation when one is set, then removed from the
''' watched folder so that it is imported once. FB_ItemsProcessed gets the count.
''' BreakingType keeps the chosen document breaking (0 none, 1 blank page, 2 barcode): as the mail
''' import breaks attachments, a PDF or TIFF is split into pages, and a page at or under
''' ByteThreshold bytes (6000 when not a number) or carrying the 00F00 barcode ends a document; the
''' break page opens the next one unless DiscardBreakPage.
''' </summary>
Public Class FolderImport
    Inherits Action

    Public Property Title As String = "Folder Import"
    Public Property Folders As New List(Of String)
    Public Property FileNameWildCard As String = "*.*"
    Public Property TraverseSubFolders As Boolean
    Public Property BackUpLocation As String
    Public Property OverwriteBackup As Boolean
    Public Property ProjectID As Long
    Public Property UserID As Long
    Public Property BreakingType As Integer
    Public Property ByteThreshold As String
    Public Property DiscardBreakPage As Boolean

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Dim count As Integer = 0
        ' One search option serves every watched folder. With TraverseSubFolders set, files in all
        ' nested subfolders are imported and deleted too.
        Dim opt As System.IO.SearchOption = If(TraverseSubFolders, System.IO.SearchOption.AllDirectories, System.IO.SearchOption.TopDirectoryOnly)
        For Each folder As String In Folders
            ' A folder that does not exist is skipped silently, so one missing path does not stop
            ' the import of the others.
            If Not System.IO.Directory.Exists(folder) Then Continue For
            ' An empty wildcard falls back to "*.*", so an unset pattern imports every file rather
            ' than none.
            For Each path As String In System.IO.Directory.GetFiles(folder, If(String.IsNullOrEmpty(FileNameWildCard), "*.*", FileNameWildCard), opt)
                Dim doc As New Document
                doc.Name = System.IO.Path.GetFileNameWithoutExtension(path)
                ' The extension is stored without its dot and in upper case. "scan.tif" gives
                ' "TIF" and ".Pdf" gives "PDF", which matches the upper-case list below. A file
                ' with no extension gives an empty string and is never split.
                doc.Extension = System.IO.Path.GetExtension(path).TrimStart("."c).ToUpper
                doc.BinaryData = System.IO.File.ReadAllBytes(path)
                ' Only PDF and TIFF files are split into pages. Every other file type is saved
                ' whole, even when breaking is chosen.
                If BreakingType <> FBEnumerations.BreakTypeEnum.NoBreaking AndAlso {"PDF", "TIF", "TIFF"}.Contains(doc.Extension) Then
                    Dim pages As New List(Of Document)
                    ' A new mail-import object is created only to reuse its page splitter. Each
                    ' page comes back as its own Document.
                    For Each page As Document In New ExchangeMailboxImport().SplitPagesByType(doc.BinaryData, doc.Extension, FBEnumerations.DocSetRole.None)
                        ' The threshold text is parsed on every run, and anything that is not a
                        ' number falls back to 6000. With "8000", a 7,500-byte page counts as
                        ' blank. With "abc", a 5,000-byte page counts as blank.
                        If (BreakingType = FBEnumerations.BreakTypeEnum.BreakOnBlankPage AndAlso page.BinaryData.Length <= If(IsNumeric(ByteThreshold), CInt(ByteThreshold), 6000)) OrElse
                            (BreakingType = FBEnumerations.BreakTypeEnum.BreakOnJalneVanBarcode AndAlso page.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}").Any(Function(b) b.Text = "00F00")) Then
                            ' Pages gathered so far are saved as one set before the break. If the
                            ' very first page is a break page, this list is empty and nothing is
                            ' saved.
                            SaveDocumentSet(pages, doc.Name)
                            pages = New List(Of Document)
                            If Not DiscardBreakPage Then pages.Add(page)
                        Else
                            pages.Add(page)
                        End If
                    Next
                    ' The pages after the last break are saved here. A file without any break page
                    ' therefore becomes a single document set.
                    SaveDocumentSet(pages, doc.Name)
                Else
                    SaveToQueue(doc)
                End If
                If Not String.IsNullOrEmpty(BackUpLocation) Then
                    ' File.Copy throws when the backup file already exists and OverwriteBackup is
                    ' off. The file is then not deleted, and the exception leaves Execute before
                    ' the count is stored.
                    System.IO.File.Copy(path, System.IO.Path.Combine(BackUpLocation, System.IO.Path.GetFileName(path)), OverwriteBackup)
                End If
                ' Deleting only after the save and the backup keeps a file in the watched folder
                ' if either step fails, so it is tried again on a later run.
                System.IO.File.Delete(path)
                ' The count is of source files, not of the documents or pages they were split
                ' into.
                count += 1
            Next
        Next
        ' The count is stored for the route path as a string, after all folders are done.
        FBFunctions.SetContextVariable("FB_ItemsProcessed", count.ToString, FBEnumerations.ObjectType.RoutePath, Context)
        ' Normal is returned so the following rules of the step still run after the import.
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Saves the pages of one broken-off document as one document set of the queue, as the mail
    ''' import does: the first page FirstDoc_Included, the others Siblings, in page order. No pages
    ''' save nothing.
    ''' </summary>
    Private Sub SaveDocumentSet(ByVal pages As List(Of Document), ByVal name As String)
        ' All pages of one set share a single new GUID and one batch time. That is what ties them
        ' together as a set in the queue.
        Dim setGuid As Guid = Guid.NewGuid
        Dim batchDate As Date = Now
        For i As Integer = 0 To pages.Count - 1
            pages(i).Name = name
            pages(i).DocSetRole = If(i = 0, FBEnumerations.DocSetRole.FirstDoc_Included, FBEnumerations.DocSetRole.Sibling)
            pages(i).DocSetGUID = setGuid
            ' SortOrder starts at 1 and follows the page order, so the first page of a set always
            ' has SortOrder 1.
            pages(i).SortOrder = i + 1
            pages(i).BatchDate = batchDate
            SaveToQueue(pages(i))
        Next
    End Sub

    Private Sub SaveToQueue(ByVal doc As Document)
        doc.RelProjectID = ProjectID
        ' Documents that can be indexed automatically go in as Unindexed. All others wait for
        ' manual indexing.
        doc.Status = If(doc.IsAutoIndexable, FBEnumerations.DocumentStatus.Unindexed, FBEnumerations.DocumentStatus.Indexing_Manual)
        ' When no user was chosen, UserID is 0 and the document keeps its default creator, filer
        ' and save style.
        If UserID > 0 Then
            doc.UserCreated = UserID
            doc.UserFiled = UserID
            doc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
        End If
        Context.Business.SaveObjectItem(doc)
    End Sub

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctl As FolderImportActionUC = CType(UC, FolderImportActionUC)
        Title = ctl.txtTitle.Text
        Folders = ctl.lstFolder.Items.Cast(Of Object).Select(Function(x) x.ToString).ToList
        FileNameWildCard = ctl.txtFileNameWCard.Text
        TraverseSubFolders = ctl.chkTraverseSubFolders.Checked
        BackUpLocation = ctl.txtBackUpLocation.Text
        OverwriteBackup = ctl.chkOverwrite.Checked
        ' If the selection is not a Project, the earlier ProjectID is kept rather than reset. The
        ' same holds for the user on the next line.
        If TypeOf ctl.cmbProjectList.SelectedItem Is Project Then ProjectID = CType(ctl.cmbProjectList.SelectedItem, Project).ProjectID
        If TypeOf ctl.cmbUserList.SelectedItem Is User Then UserID = CType(ctl.cmbUserList.SelectedItem, User).UserID
        ' The radio buttons map to 0 for none, 1 for blank page and 2 for barcode. ConfigScreen
        ' maps these numbers back the same way.
        BreakingType = If(ctl.radBreakOnBlankPage.Checked, 1, If(ctl.radBreakOnFBBarcode.Checked, 2, 0))
        ' The threshold is kept as raw text. Execute decides at run time whether it is a number.
        ByteThreshold = ctl.txtByteThreshold.Text
        DiscardBreakPage = ctl.ckbDiscardBreakPage.Checked
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ' The context must be valid here, because the project list comes from its business layer.
        ValidateContext(ShortDescription)
        Dim ctl As New FolderImportActionUC With {.Context = Context}
        ctl.txtTitle.Text = Title
        ctl.lstFolder.Items.AddRange(Folders.ToArray)
        ctl.txtFileNameWCard.Text = FileNameWildCard
        ctl.chkTraverseSubFolders.Checked = TraverseSubFolders
        ctl.txtBackUpLocation.Text = BackUpLocation
        ctl.chkOverwrite.Checked = OverwriteBackup
        Context.Business.Projects.Fill()
        For Each p As Project In Context.Business.Projects
            Dim i As Integer = ctl.cmbProjectList.Items.Add(p)
            ' The stored project is selected by matching its ID. If no project matches, no project
            ' is selected in the list.
            If p.ProjectID = ProjectID Then ctl.cmbProjectList.SelectedIndex = i
        Next
        Dim users As New UserCollection
        Context.Business.GetCollection(users)
        For Each u As User In users
            Dim i As Integer = ctl.cmbUserList.Items.Add(u)
            If u.UserID = UserID Then ctl.cmbUserList.SelectedIndex = i
        Next
        ' Exactly one breaking radio is checked for the values 0 to 2. Any other BreakingType
        ' leaves all three unchecked.
        ctl.radNoBreaking.Checked = BreakingType = 0
        ctl.radBreakOnBlankPage.Checked = BreakingType = 1
        ctl.radBreakOnFBBarcode.Checked = BreakingType = 2
        ctl.txtByteThreshold.Text = ByteThreshold
        ctl.ckbDiscardBreakPage.Checked = DiscardBreakPage
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Only the folder list is checked. The project, wildcard and threshold are not validated
        ' here.
        If Folders.Count = 0 Then
            message = "Please add at least one folder."
            Return False
        End If
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_Folder_import
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Imports the files of watched folders into the indexing queue of a project."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Folder Import"
        End Get
    End Property
End Class
End Namespace
