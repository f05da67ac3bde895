Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Windows.Forms
Imports Aspose.Cells

Partial Public Class FBFunctions

#Region "Dev Key Monitoring"

    Public Shared Function MonitorDevKey_Search(business As Business.Standard, entityType As FBEnumerations.ObjectType, recordsReturned As Long, filter As Filter.BaseFilter, actionType As FBEnumerations.DevKeyMonitorAction, request As HttpRequest) As Long
        ' Logs a search against the first dev key only. It returns 0 and writes nothing when there
        ' are no dev keys or the first key has Monitor off; otherwise it returns the value from
        ' the monitoring record's Save. The entity id is logged as 0, and recordsReturned is
        ' passed through as the caller counted it.
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Monitor = False Then Return 0

        '------------------------------------------------------------------------------
        'create filter hash string if we have a filter
        '------------------------------------------------------------------------------
        Dim filterHash = String.Empty
        ' With a Nothing filter, filterHash stays empty, so an unfiltered search is still logged,
        ' just with an empty Filter value.
        If Not IsNothing(filter) Then
            filterHash = CStr(business.CreateSerializedFilterHash(filter))
        End If

        Return AddDevKeyMonitoring(business, 0, entityType, actionType, recordsReturned, filterHash, request)
    End Function

    ''' <summary>
    ''' Use this overload when only an id and type are at hand. It applies the same first-key
    ''' Monitor gate, and it logs records returned as 0 and the filter as empty.
    ''' </summary>
    Public Shared Function MonitorDevKey_EditAndDelete(business As Business.Standard, actionType As FBEnumerations.DevKeyMonitorAction, objectId As Long, objectType As FBEnumerations.ObjectType, request As HttpRequest) As Long
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Monitor = False Then Return 0

        Return AddDevKeyMonitoring(business, objectId, objectType, actionType, 0, String.Empty, request)
    End Function

    ''' <summary>
    ''' Reads ID and ObjectType from the saved object. Once monitoring is on, saveObject must not be
    ''' Nothing.
    ''' </summary>
    Public Shared Function MonitorDevKey_EditAndDelete(business As Business.Standard, actionType As FBEnumerations.DevKeyMonitorAction, saveObject As Base, request As HttpRequest) As Long
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Monitor = False Then Return 0

        Return AddDevKeyMonitoring(business, saveObject.ID, saveObject.ObjectType, actionType, 0, String.Empty, request)
    End Function

    ''' <summary>
    ''' Logs a login with the user id as the entity, always with entity type User.
    ''' </summary>
    Public Shared Function MonitorDevKey_Login(business As Business.Standard, userId As Long, actionType As FBEnumerations.DevKeyMonitorAction, request As HttpRequest) As Long
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Monitor = False Then Return 0

        Return AddDevKeyMonitoring(business, userId, FBEnumerations.ObjectType.User, actionType, 0, String.Empty, request)
    End Function

    ''' <summary>
    ''' Shared writer for the four public monitor entry points. Each caller has already checked the
    ''' Monitor gate, so this always creates and saves one record. The FBTraffic header wins;
    ''' JalneVanDevKey is used only when FBTraffic is missing or empty. TrafficHeader can therefore
    ''' hold either a client label or a dev key token.
    ''' </summary>
    Private Shared Function AddDevKeyMonitoring(business As Business.Standard, entityId As Long, entityType As FBEnumerations.ObjectType, actionType As FBEnumerations.DevKeyMonitorAction, recordsReturned As Long, filter As String, request As HttpRequest) As Long
        Dim trafficHeader = request.Headers("FBTraffic")
        If String.IsNullOrEmpty(trafficHeader) Then trafficHeader = request.Headers("JalneVanDevKey")

        Using devKeyMonitoring As New DevKeyMonitoring
            ' WireObject attaches the record to this business instance before any property is set
            ' or Save runs. The same pattern is used for new documents and reports further down.
            business.WireObject(devKeyMonitoring)
            devKeyMonitoring.EntityID = entityId
            devKeyMonitoring.EntityTypeID = entityType
            devKeyMonitoring.ActionID = actionType
            devKeyMonitoring.RecordsReturned = recordsReturned
            devKeyMonitoring.Filter = filter
            devKeyMonitoring.TrafficHeader = trafficHeader

            Return devKeyMonitoring.Save()
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Builds the token a client sends in the JalneVanDevKey header. It is the SHA1 hash of the
    ''' local date as yyyyMMdd followed by the lowercased key. For a key text "Ab-C", the hashed
    ''' input is the eight-digit date stamp followed by "ab-c". Lowercasing matches VerifyDevKey,
    ''' which lowercases the stored Guid's string form.
    ''' </summary>
    Public Shared Function GetDevKeyAuthorizationToken(devKey As String) As String
        Dim dateKey = String.Format("{0}{1}", DateTime.Now.ToString("yyyyMMdd"), devKey.ToLower)
        Return JalneVan.Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, dateKey)
    End Function

    Public Shared Sub VerifyDevKeyViaHeaders(business As Business.Standard, request As HttpRequest)
        ' Verification is skipped entirely when no key exists, the first key is not Required, or
        ' its Key is Nothing or an empty Guid.
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Required = False OrElse IsNothing(business.DevKeys(0).Key) OrElse business.DevKeys(0).Key = Guid.Empty Then Return

        'test dev key
        Dim hasTraffic = request.Headers("FBTraffic")
        Dim devKey = request.Headers("JalneVanDevKey")

        ' Either header having text is enough to get past this check. The "(2)" message separates
        ' a missing-header failure from the hash mismatch "(1)" in VerifyDevKey.
        If String.IsNullOrEmpty(hasTraffic) AndAlso String.IsNullOrEmpty(devKey) Then Throw New Exception("Invalid Dev Key (2)")

        Dim filters =
            {
                "Viewer",
                "ES-CoreService",
                "CaptureLite",
                "IK-AutoFile",
                "Importer"
            }
        ' An FBTraffic value that exactly equals one of the listed names skips the hash check. The
        ' comparison is case-sensitive, so "viewer" would not match. An empty or unlisted
        ' FBTraffic falls through to verify the JalneVanDevKey header instead.
        If filters.Contains(hasTraffic) Then
            Return
        End If

        ' If FBTraffic held an unlisted value and no dev key header was sent, devKey is Nothing
        ' here. That cannot equal a hash, so VerifyDevKey throws.
        VerifyDevKey(business, devKey)
    End Sub

    Public Shared Sub VerifyDevKey(business As Business.Standard, keyToVerify As String)
        ' Applies the same gate as VerifyDevKeyViaHeaders, so callers holding a token from
        ' elsewhere can call this directly.
        If business.DevKeys.Count = 0 OrElse business.DevKeys(0).Required = False OrElse IsNothing(business.DevKeys(0).Key) OrElse business.DevKeys(0).Key = Guid.Empty Then Return

        ' Guid.ToString gives lowercase hex with hyphens. ToLower keeps this form the same as the
        ' client-side string hashed by GetDevKeyAuthorizationToken.
        Dim key = business.DevKeys(0).Key.ToString.ToLower
        Dim dateKey As String

        'test today
        dateKey = String.Format("{0}{1}", DateTime.Now.ToString("yyyyMMdd"), key)
        ' Today's and yesterday's local dates are both accepted. A token made on day D is valid
        ' until the end of day D+1, which covers clients that hashed just before midnight or sit
        ' in a slightly different local day.
        Dim hashKey = JalneVan.Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, dateKey)
        ' This is a case-sensitive string comparison, so the token must match the hash output's
        ' casing exactly.
        If hashKey = keyToVerify Then Return

        'test yesterday
        dateKey = String.Format("{0}{1}", DateTime.Now.AddDays(-1).ToString("yyyyMMdd"), key)
        hashKey = JalneVan.Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, dateKey)
        If hashKey = keyToVerify Then Return

        Throw New Exception("Invalid Dev Key (1)")
    End Sub

    ''' <summary>
    ''' Unpacks an uploaded zip entirely in memory and stores each entry through AddDocument. The
    ''' result is keyed by entry name. Sort shifting runs once, before the loop, and every entry
    ''' then receives the same sort value.
    ''' </summary>
    Public Shared Function AddZippedDocuments(business As Business.Standard, fileId As Long, separator As String, divider As String, subDividerId As Long, sort As Long, file As HttpPostedFileBase, documentDate As DateTime) As IDictionary(Of String, SavedDocument)
        Dim files As New Dictionary(Of String, SavedDocument)
        ' When sort is positive, existing documents at or after that slot are pushed down one
        ' place to make room for the new ones.
        If sort > 0 Then ChangeDocumentGroupSort(business, sort, fileId, divider, subDividerId)

        'logic based on working example here:
        'http://xceed.com/Products/Unzip/Doc_v5.1/HowTo_Create_a_zip_archive_on_the_fly_in_memory.html
        'http://xceed.com/Products/Unzip/Doc_v5.1/Zipping_from_a_stream.html
        Xceed.Zip.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"

        ' The archive is read directly from the upload stream, so no temporary file is written.
        Dim fileStream As New Xceed.FileSystem.StreamFile(file.InputStream)
        Dim ar As New Xceed.Zip.ZipArchive(fileStream)

        'extract files to memory
        Dim memoryFolder As New Xceed.FileSystem.MemoryFolder

        ar.CopyFilesTo(memoryFolder, True, True)

        Dim saveFiles = memoryFolder.GetFiles(True)
        For Each saveFile In saveFiles
            Dim fileKey = saveFile.Name
            ' Two entries with the same name in different folders would collide on Name. The
            ' second one falls back to its FullName so it gets a distinct key.
            If files.ContainsKey(fileKey) Then fileKey = saveFile.FullName
            Using readStream = saveFile.OpenRead
                ' Wrapping the entry stream in MFile sends zip entries through the same
                ' AddDocument path as direct uploads, TIFF page splitting included. The stream is
                ' closed only after AddDocument has copied its bytes.
                files.Add(fileKey, AddDocument(business, fileId, separator, divider, subDividerId, sort, New MFile(readStream, "", saveFile.Name), documentDate))
            End Using
        Next

        Return files
    End Function

    ''' <summary>
    ''' Single-upload counterpart of AddZippedDocuments: shift the sort order if sort is positive,
    ''' then store the file.
    ''' </summary>
    Public Shared Function AddSingleDocument(business As Business.Standard, fileId As Long, separator As String, divider As String, subDividerId As Long, sort As Long, file As HttpPostedFileBase, documentDate As DateTime) As SavedDocument
        If sort > 0 Then ChangeDocumentGroupSort(business, sort, fileId, divider, subDividerId)

        Return AddDocument(business, fileId, separator, divider, subDividerId, sort, file, documentDate)
    End Function

    Private Shared Function AddDocument(business As Business.Standard, fileId As Long, separator As String, divider As String, subDividerId As Long, sort As Long, file As HttpPostedFileBase, documentDate As DateTime) As SavedDocument
        ' The extension is the text after the last dot, uppercased; "scan.final.tif" gives "TIF".
        ' A name with no dot gives LastIndexOf -1, so the whole name becomes the extension.
        Dim extension = file.FileName.Substring(file.FileName.LastIndexOf(".", StringComparison.Ordinal) + 1).ToUpper
        ' Only TIF/TIFF take the page-splitting path. Every other type is stored whole as a single
        ' document.
        Select Case extension
            Case "TIF", "TIFF"
                Return AddTifDocument(business, fileId, separator, divider, subDividerId, sort, file, documentDate)
        End Select

        Using newDocument = GetNewDocument(business, separator, divider, file.FileName, fileId, subDividerId, sort, documentDate)
            ' ReDim's upper bound is length minus one, so the buffer is exactly ContentLength
            ' bytes.
            ReDim newDocument.BinaryData(file.ContentLength - 1)
            ' Rewinding starts the copy at the first byte, wherever earlier reads left the stream.
            file.InputStream.Position = 0
            file.InputStream.Read(newDocument.BinaryData, 0, file.ContentLength)

            ' A Nothing SiblingDocuments marks a result with a single document and no page set.
            Return New SavedDocument With {.FirstDocId = newDocument.Save(), .SiblingDocuments = Nothing}
        End Using
    End Function

    ''' <summary>
    ''' Overwrites an existing document's content with an uploaded file and takes on the new
    ''' extension. It also unlinks any eform, empties the full text, and deletes every annotation.
    ''' The returned value is the id from the final Save.
    ''' </summary>
    Public Shared Function ReplaceDocument(business As Business.Standard, replaceDocumentId As Long, file As HttpPostedFileBase) As Long
        Dim extension = file.FileName.Substring(file.FileName.LastIndexOf(".", StringComparison.Ordinal) + 1).ToUpper

        Using docToReplace = CType(business.GetObjectItem(FBEnumerations.ObjectType.Document, replaceDocumentId), Document)
            ReDim docToReplace.BinaryData(file.ContentLength - 1)
            file.InputStream.Position = 0
            file.InputStream.Read(docToReplace.BinaryData, 0, file.ContentLength)
            docToReplace.Extension = extension
            docToReplace.LastView = Now

            ' Clearing EformID stops the replaced content from still being treated as a merged
            ' eform.
            If docToReplace.EformID <> 0 Then docToReplace.EformID = 0
            ' Multipage images skip this intermediate content save. Every document, multipage or
            ' not, still gets the final Save below.
            If Not docToReplace.IsMultipageImage Then docToReplace.Save()
            ' Full text is emptied after the content save, and the final Save then uses the
            ' FullTextOnly style.
            docToReplace.FullText = ""
            docToReplace.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly

            docToReplace.Annotations.Fill()
            ' All annotations are loaded, then flagged for deletion. One Sync call deletes them
            ' together, and it runs only when at least one exists.
            For Each a As Annotation In docToReplace.Annotations
                a.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
            Next
            If docToReplace.Annotations.Count > 0 Then docToReplace.Annotations.Sync()

            Return docToReplace.Save()
        End Using
    End Function

    ''' <summary>
    ''' Splits a multi-frame TIFF into one document per frame, all sharing a new DocSetGUID. For a
    ''' 3-page file, three documents are saved. FirstDocId is page 1, marked FirstDoc_Included, and
    ''' SiblingDocuments lists pages 2 and 3 as Sibling. A single-frame file is stored byte for byte
    ''' as uploaded.
    ''' </summary>
    Private Shared Function AddTifDocument(business As Business.Standard, fileId As Long, separator As String, divider As String, subDividerId As Long, sort As Long, file As HttpPostedFileBase, documentDate As DateTime) As SavedDocument
        Dim firstDocId As Long = 0
        Dim returnDocs As New SavedDocument

        Using tiffImage = FBImageUtility.GetBitmap(file.InputStream)
            ' The image's first frame dimension (pages, for TIFF) is used both to count frames and
            ' to select each one.
            Dim tiffDimension As New FrameDimension(tiffImage.FrameDimensionsList(0))
            Dim tiffFrames = tiffImage.GetFrameCount(tiffDimension)

            If tiffFrames > 1 Then
                Dim objGuid = Guid.NewGuid
                Dim siblingDocs As New List(Of SiblingDocument)
                For intCounter As Long = 0 To tiffFrames - 1
                    tiffImage.SelectActiveFrame(tiffDimension, CInt(intCounter))
                    Dim myMemStream As New MemoryStream()
                    Dim encoderInfo As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
                    Dim myEncoderParameters As EncoderParameters = New EncoderParameters(1)
                    ' CCITT Group 4 compression applies only to 1-bit images, so every other pixel
                    ' format is re-encoded with LZW.
                    If tiffImage.PixelFormat = Imaging.PixelFormat.Format1bppIndexed Then
                        myEncoderParameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))
                    Else
                        myEncoderParameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, CLng(EncoderValue.CompressionLZW))
                    End If
                    ' Saving while a frame is active writes just that frame, so each MemoryStream
                    ' holds a one-page TIFF.
                    tiffImage.Save(myMemStream, encoderInfo, myEncoderParameters)
                    ' Each page gets its own Document from GetNewDocument, so all pages share the
                    ' same name, separator, divider, sort and document date.
                    Dim newDocument = GetNewDocument(business, separator, divider, file.FileName, fileId, subDividerId, sort, documentDate)
                    newDocument.BinaryData = myMemStream.ToArray()
                    newDocument.DocSetGUID = objGuid

                    If intCounter = 0 Then
                        newDocument.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                        firstDocId = newDocument.Save
                    Else
                        newDocument.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        Dim docId = newDocument.Save
                        ' Sibling entries carry empty text fields. DateUploaded and DateCreated
                        ' take the new document's DateCreated, and LastUpdated takes DateFiled.
                        siblingDocs.Add(New SiblingDocument With {.DocumentId = docId, .Name = newDocument.Name, .FullText = String.Empty, .AnnotationText = String.Empty, .Notes = String.Empty, .DateUploaded = newDocument.DateCreated, .DateCreated = newDocument.DateCreated, .LastUpdated = newDocument.DateFiled})
                    End If
                Next

                returnDocs = New SavedDocument With {.FirstDocId = firstDocId, .SiblingDocuments = siblingDocs}
                tiffImage.Dispose()
            Else
                Dim newDocument As Document = GetNewDocument(business, separator, divider, file.FileName, fileId, subDividerId, sort, documentDate)

                ReDim newDocument.BinaryData(file.ContentLength - 1)
                file.InputStream.Position = 0
                file.InputStream.Read(newDocument.BinaryData, 0, file.ContentLength)

                firstDocId = newDocument.Save()
                returnDocs = New SavedDocument With {.FirstDocId = firstDocId, .SiblingDocuments = Nothing}
            End If
        End Using

        Return returnDocs
    End Function

    ''' <summary>
    ''' Builds an unsaved Document carrying the upload's metadata. The name is left empty unless the
    ''' user setting FBWeb_Viewer_phydocname equals "1". In that case it is the file name without
    ''' its extension, cleaned by TruncateSpecialChar: "Invoice (2).pdf" becomes "Invoice 2" with
    ''' extension "PDF".
    ''' </summary>
    Private Shared Function GetNewDocument(business As Business.Standard, separator As String, divider As String, fullName As String, fileId As Long, subDividerId As Long, sort As Long, documentDate As DateTime) As Document
        Dim extension = fullName.Substring(fullName.LastIndexOf(".", StringComparison.Ordinal) + 1).ToUpper
        Dim userSettings As UserSettingsCollection = business.LoggedInUser.UserSettings

        Dim useClientDocName = Not IsNothing(userSettings.FindUserSetting("FBWeb_Viewer_phydocname")) AndAlso userSettings.FindUserSetting("FBWeb_Viewer_phydocname").PropertyValue = "1"
        Dim origDocName As String = String.Empty

        If useClientDocName Then
            Dim dotIndex = fullName.LastIndexOf(".", StringComparison.Ordinal)
            ' A name with no dot is kept whole as the document name.
            origDocName = If(dotIndex >= 0, fullName.Substring(0, dotIndex), fullName)
        End If

        ' Runs even when the name is empty, because TruncateSpecialChar returns empty or Nothing
        ' input unchanged.
        origDocName = TruncateSpecialChar(origDocName)

        'create new document
        Dim newDocument As New Document
        newDocument.Name = origDocName
        newDocument.Separator = separator
        newDocument.Divider = divider
        newDocument.Extension = extension
        newDocument.FileID = fileId
        newDocument.Status = FBEnumerations.DocumentStatus.Active
        newDocument.SubDividerID = subDividerId
        newDocument.DocumentDate = documentDate

        ' A sort of 0 or less leaves SortOrder at whatever Document sets by default.
        If sort > 0 Then newDocument.SortOrder = sort
        business.WireObject(newDocument)

        Return newDocument
    End Function

    ''' <summary>
    ''' Removes each listed punctuation character anywhere in the name, and a single quote only at
    ''' the very start or end. "'Q1 &amp; Q2 [draft]'" becomes "Q1  Q2 draft", with a double space
    ''' left where the ampersand was. An inner quote, as in "don't", is kept.
    ''' </summary>
    Public Shared Function TruncateSpecialChar(name As String) As String
        If String.IsNullOrEmpty(name) Then Return name
        Dim regex As New Regex("[\`\&\@\[\]\{\}\^\,\$\+\!\#\(\)\%\=\;\~]|(^')|('$)")
        Return regex.Replace(name, "")
    End Function

    ''' <summary>
    ''' Opens a slot by adding 1 to SortOrder for every document in the same file, subdivider and
    ''' divider whose SortOrder is at least insertPosition. With orders 1,2,3, inserting at 2 gives
    ''' 1,3,4. It returns False for a negative position, for a position at or past the document
    ''' count (3 in that example), or on any exception.
    ''' </summary>
    Public Shared Function ChangeDocumentGroupSort(business As Business.Standard, ByVal insertPosition As Long, ByVal fileId As Long, divider As String, ByVal subDividerId As Long) As Boolean
        If insertPosition < 0 Then Return False
        Try
            Using docDetails As New DocumentCollection
                docDetails.Filter = New Filter.DocumentFilter
                docDetails.Filter.FileID = fileId
                docDetails.Filter.SubDividerID = subDividerId
                docDetails.Filter.Divider = divider
                business.GetCollection(docDetails)

                If insertPosition >= docDetails.Count Then Return False

                For Each document As Document In docDetails
                    If document.SortOrder >= insertPosition Then
                        document.SortOrder += 1

                        'Only do revisions on move
                        document.Save(False, FBEnumerations.DocumentSaveStyle.SkipRevision)
                    End If
                Next
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UserID 0 always means no assignee. For the four multi-user step types, UserID -7 also needs
    ''' a non-empty UserList to count as configured. Any other combination returns True.
    ''' </summary>
    Public Shared Function IsUserConfigured(rs As RouteStep) As Boolean
        If rs.UserID = 0 Then Return False

        Select Case rs.StepType
            Case FBEnumerations.RouteStepType.MultiAll,
                     FBEnumerations.RouteStepType.MultiLoad,
                     FBEnumerations.RouteStepType.MultiQueue,
                     FBEnumerations.RouteStepType.MultiVote

                If rs.UserID = -7 AndAlso String.IsNullOrEmpty(rs.UserList) Then Return False
        End Select

        Return True
    End Function

#Region "Full Text Search"

    ''' <summary>
    ''' Collects DocumentID values from the FullTextDocumentIDs table as Longs, skipping values that
    ''' do not parse. It returns an empty list when the table is absent.
    ''' </summary>
    Public Shared Function ExtractFullTextDocumentIDs(ByVal ds As DataSet) As ArrayList
        Dim documentIDList As New ArrayList
        Dim outDocId As Long

        If ds.Tables("FullTextDocumentIDs") IsNot Nothing Then
            For Each dr As DataRow In ds.Tables("FullTextDocumentIDs").Rows
                If Long.TryParse(CStr(dr("DocumentID")), outDocId) Then documentIDList.Add(outDocId)
            Next
        End If

        Return documentIDList
    End Function
#End Region

    ''' <summary>
    ''' Merges eform data into a DOCX template. A new document (DocumentID 0) is saved first, so the
    ''' merge runs with an assigned id. Variables are replaced, then tags are parsed, on the eform's
    ''' bytes. The result is put on document.BinaryData and also returned; the document is not saved
    ''' again here.
    ''' </summary>
    Public Shared Function MergeDocX(business As Business.BaseBusiness, document As Document, eform As Eform) As Byte()
        Xceed.Words.NET.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"

        If document.DocumentID = 0 Then
            document.Save()
        End If

        Dim docBytes = WordBuilder.Replacer.ReplaceVariables(business, document, eform.BinaryData, eform)
        docBytes = Parser.ParseTags(business, docBytes, Nothing)
        document.BinaryData = docBytes

        Return docBytes
    End Function

    ''' <summary>
    ''' Fills $$Name$$ tags in an Excel eform template with the document's eform data and returns
    ''' XLS or XLSX bytes, chosen by extension. Any other extension writes nothing, so an empty
    ''' array comes back. Nothing is returned when business or document is Nothing.
    ''' </summary>
    Public Shared Function MergeExcelEform(business As Business.BaseBusiness, document As Document) As Byte()
        If IsNothing(business) OrElse IsNothing(document) Then Return Nothing

        Dim eform As Eform = CType(business.GetObjectItem(FBEnumerations.ObjectType.Eform, document.EformID), Eform)
        eform.PopulateEform()

        If document.DocumentID = 0 Then
            document.Save()
        End If

        Dim f As File = CType(business.GetObjectItem(FBEnumerations.ObjectType.File, document.FileID), File)
        Dim [pro] As Project = CType(business.GetObjectItem(FBEnumerations.ObjectType.Project, f.ProjectID), Project)

        Dim eformData = document.GetEformData(business, eform)

        Dim ms As New IO.MemoryStream(eform.BinaryData)
        Dim ms2 As New IO.MemoryStream()

        Dim lic = New License()
        Using Lis = New IO.MemoryStream(My.Resources.Resources.Aspose_Total)
            lic.SetLicense(Lis)
        End Using

        Dim workbook As New Workbook(ms)
        ' CodeBase is a URI, so passing the folder through Uri.LocalPath yields a file system
        ' path. The font file is then looked up under Resources beside the running assembly.
        Dim tempDirectoryLoc As Uri = New Uri(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName().CodeBase))

        Dim fontFileLoc = String.Concat(tempDirectoryLoc.LocalPath, "\Resources\3OF9_NEW.TTF")
        Dim fontSource = New FileFontSource(fontFileLoc)
        Dim fontSources(0) As FontSourceBase
        fontSources(0) = fontSource
        FontConfigs.SetFontSources(fontSources)

        For Each sheet In workbook.Worksheets
            ' Each pass finds the first cell holding a $$...$$ pair, replaces every tag in it,
            ' writes it back, and searches all cells again. Unknown names become empty text, so
            ' each pass removes its tags. "Total: $$Amount$$ ($$Currency$$)" with Amount=12 and no
            ' Currency becomes "Total: 12 ()".
            Dim regex As New Regex("\$\$.+\$\$")
            Dim allCells = sheet.Cells.Cast(Of Cell)()
            Dim tagCell = allCells.FirstOrDefault(Function(c) regex.IsMatch(Convert.ToString(c.Value)))
            Dim field_value As String = String.Empty

            Do While (tagCell IsNot Nothing)
                Dim tempValue = tagCell.Value.ToString()
                Dim workValue = tempValue

                Do While workValue.IndexOf("$$", StringComparison.CurrentCulture) >= 0
                    field_value = String.Empty
                    Dim start = workValue.IndexOf("$$", StringComparison.CurrentCulture)

                    ' The field name is the text between the first "$$" and the next "$$" after
                    ' it.
                    Dim fieldName = workValue.Substring(start + 2)
                    fieldName = fieldName.Substring(0, fieldName.IndexOf("$$", StringComparison.CurrentCulture))

                    For Each mapping As Document.FBEFData In eformData
                        ' Names match case-insensitively, and the first matching mapping wins.
                        If mapping.FieldName.ToUpper = fieldName.ToUpper Then
                            field_value = mapping.FieldValue
                            Exit For
                        End If
                    Next

                    ' Replace handles every occurrence of that exact tag in the cell at once, so
                    ' repeated tags need only one round.
                    workValue = workValue.Replace("$$" & fieldName & "$$", field_value)
                Loop

                tagCell.PutValue(workValue)

                tagCell = allCells.FirstOrDefault(Function(c) regex.IsMatch(Convert.ToString(c.Value)))
            Loop
        Next

        Select Case document.Extension.ToUpper
            Case "XLS"
                workbook.Save(ms2, SaveFormat.Excel97To2003)
            Case "XLSX"
                workbook.Save(ms2, SaveFormat.Xlsx)
        End Select

        Return ms2.ToArray()
    End Function

    ''' <summary>
    ''' DOCX templates go to MergeDocX. Other Word formats are merged through form fields and
    ''' $$tag$$ text replacement, then saved in the document's own format. An unsaved document is
    ''' saved first, as in MergeDocX.
    ''' </summary>
    Public Shared Function MergeWordDoc(business As Business.BaseBusiness, document As Document) As Byte()
        If IsNothing(business) Then Return Nothing
        Dim eform As Eform = CType(business.GetObjectItem(FBEnumerations.ObjectType.Eform, document.EformID), Eform)
        eform.PopulateEform()

        '------------------------------------------------------------------------------
        'if docx then use Xceed tags
        '------------------------------------------------------------------------------
        If document.Extension.ToUpper = "DOCX" Then
            Return MergeDocX(business, document, eform)
        End If

        Dim [file] As File = CType(business.GetObjectItem(FBEnumerations.ObjectType.File, document.FileID), File)

        If document.DocumentID = 0 Then
            document.Save()
        End If

        Dim eformData As List(Of Document.FBEFData) = document.GetEformData(business, eform)
        If eformData IsNot Nothing Then
            For Each fbefData In eformData.Where(Function(p) Not String.IsNullOrEmpty(p.FieldValue))
                ' VB string literals have no escapes, so "\\n" is the literal text of two
                ' backslashes followed by n, turned here into a real line break.
                fbefData.FieldValue = fbefData.FieldValue.Replace("\\n", vbNewLine)
            Next
        End If

        Using EformStream As New MemoryStream(eform.BinaryData)
            Using fileStream As New MemoryStream()
                Using License As New MemoryStream(My.Resources.Resources.Aspose_Total)
                    Dim lic As New Aspose.Words.License()
                    lic.SetLicense(License)
                End Using

                Dim doc As New Aspose.Words.Document(EformStream)

                For Each formField As Aspose.Words.Fields.FormField In doc.Range.FormFields
                    Dim FormFieldName = formField.Name.ToUpper
                    Dim field_value As String = formField.Result

                    ' A text field matches when its current result equals $$Name$$ or its own name
                    ' equals the data name, both compared case-insensitively. The first match sets
                    ' Result. Unmatched fields keep their template content.
                    If formField.Type <> Aspose.Words.Fields.FieldType.FieldFormCheckBox Then
                        For Each fbefData In If(eformData, New List(Of Document.FBEFData))
                            Dim identified As Boolean = False

                            If field_value.ToUpper = "$$" + fbefData.FieldName.ToUpper + "$$" OrElse FormFieldName = fbefData.FieldName.ToUpper Then
                                identified = True
                            End If

                            If identified = False Then
                                Continue For
                            End If

                            formField.Result = fbefData.FieldValue
                            Exit For
                        Next
                    Else
                        ' A checkbox matches by name only. A value of "1" or "TRUE" checks it, and
                        ' any other value unchecks it.
                        For Each fbefData In If(eformData, New List(Of Document.FBEFData))
                            If FormFieldName = fbefData.FieldName.ToUpper Then
                                If fbefData.FieldValue = "1" OrElse fbefData.FieldValue.ToUpper = "TRUE" Then
                                    formField.Checked = True
                                Else
                                    formField.Checked = False
                                End If

                                Exit For
                            End If
                        Next
                    End If
                Next

                ' A tag is $$, one letter or digit, then letters, digits or dots, then $$.
                ' "$$Client.Name$$" matches but "$$.x$$" does not. WordEformReplaceEvaluator
                ' supplies each replacement from eformData.
                Dim my_regex As New Regex("[$]\$[A-Za-z0-9][.A-Za-z0-9]*\$[$]")
                Dim replacer As New WordEformReplaceEvaluator
                replacer.EformDataList = eformData
                Dim options = New Aspose.Words.Replacing.FindReplaceOptions()
                options.ReplacingCallback = replacer
                doc.Range.Replace(my_regex, String.Empty, options)

                ' Extensions outside these five write nothing, so a zero-length array is returned.
                Select Case document.Extension.ToUpper
                    Case "DOC"
                        doc.Save(fileStream, Aspose.Words.SaveFormat.Doc)
                    Case "DOTX"
                        doc.Save(fileStream, Aspose.Words.SaveFormat.Dotx)
                    Case "DOT"
                        doc.Save(fileStream, Aspose.Words.SaveFormat.Dot)
                    Case "DOTM"
                        doc.Save(fileStream, Aspose.Words.SaveFormat.Dotm)
                    Case "DOCX"
                        doc.Save(fileStream, Aspose.Words.SaveFormat.Docx)
                End Select

                Return fileStream.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns True when the x coordinate falls within the horizontal bounds of any attached
    ''' screen, both edges included. The vertical position is not checked. With two 1920-wide
    ''' screens side by side from 0, left=2500 returns True and left=-10 returns False.
    ''' </summary>
    Public Shared Function IsCoordinateVisible(ByVal left As Integer) As Boolean
        For Each currentScreen As Screen In Screen.AllScreens
            If currentScreen.Bounds.Left <= left AndAlso currentScreen.Bounds.Right >= left Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Runs the report source FBReport_GetDocumentCounts with the file ids joined by commas as one
    ''' text parameter; ids 5 and 9 become "5,9". Each row maps to a (FileID, DocumentCount) pair.
    ''' Files missing from the result get no pair.
    ''' </summary>
    Public Shared Function GetDocumentCount(fileIDs As List(Of Long), business As JalneVan.Business.Standard) As List(Of KeyValuePair(Of Long, Long))
        Dim rpt As New Report
        business.WireObject(rpt)
        rpt.Name = "Document Counts"
        rpt.Source = "FBReport_GetDocumentCounts"
        Dim rptParm As ReportParm = rpt.ReportParms.AddNew()
        rptParm.Name = "@FileIds"
        rptParm.Value = String.Join(",", fileIDs.ToArray)
        rptParm.Type = FBEnumerations.ReportParmType.Text
        rpt.Run()

        ' With no rows, Nothing is returned rather than an empty list, so callers must check for
        ' Nothing.
        If rpt.DataSet IsNot Nothing AndAlso rpt.DataSet.Tables(0) IsNot Nothing AndAlso rpt.DataSet.Tables(0).Rows.Count > 0 Then
            Return (From dr As DataRow In rpt.DataSet.Tables(0) Select New KeyValuePair(Of Long, Long)(CLng(dr("FileID")), CLng(dr("DocumentCount")))).ToList
        Else
            Return Nothing
        End If
    End Function

End Class
