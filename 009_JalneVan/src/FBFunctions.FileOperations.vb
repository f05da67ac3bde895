' Shared helpers that move documents between files and document sets, append master-sheet notes,
' delete files, documents and subdividers, apply key-visual masks, and place files in boxes. Each
' loads objects through the Business.Standard instance (GetObjectItem, or GetCollection on a
' filtered collection), changes properties, then persists with Save, Delete or a collection Sync.
' The project-scoped delete routines and GetArchiveFileIds work on the logged-in user's Clipboard,
' filtered by project. Overloads chain from IDs to loaded objects: ApplyMask goes file ID → file →
' project plus file, and AddToBox goes IDs → box name. GetAllDocumentsForSubDividers expands
' document IDs for both DeleteSubDividers and GetAllDocumentIDsContainedInSubDividers.
Imports System.Linq
Imports JalneVan.Business
Imports JalneVan.Filter
Imports System.IO
Imports Aspose.Words
Imports Aspose.Cells
Imports ProjectLink
Imports JalneVan.Filetype
Imports JalneVan.WorkFile
Imports Aspose.Barcode
Imports Aspose.Barcode.BarCodeRecognition
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing.Imaging
Imports System.Web
Imports System.Web.UI.WebControls
Imports Aspose.Pdf
Imports Aspose.Pdf.Text
Imports HtmlAgilityPack
Imports HiQPdf
Imports JalneVan.BatchTaskProcessor
Imports JalneVan.Core.DAL
Imports JalneVan.FBUtils
Imports System.Data.Entity.SqlServer

Partial Public Class FBFunctions

    ''' <summary>
    ''' Copies the current file into a new file and moves the listed documents into it. Returns the
    ''' new file's ID as a string, or an empty string when the input is empty, when creating the
    ''' file fails, or when no document could be moved.
    ''' </summary>
    Public Shared Function MoveDocumentsToNewFile(Business As JalneVan.Business.Standard, documentIDs As String, currentFileID As Long) As String

        If IsNothing(documentIDs) Then
            Throw New ArgumentNullException("documentIDs")
        End If

        If (documentIDs.Length > 0) Then
            Dim destPath As String = String.Empty

            ' The new file starts as a Clone of the current one and is wired to the business
            ' object before any changes or Save.
            Dim cFile As File = Business.GetObjectItem(FBEnumerations.ObjectType.File, currentFileID)
            Dim nFile As File = cFile.Clone
            Business.WireObject(nFile)

            Try
                Dim prj As Project = Business.GetObjectItem(FBEnumerations.ObjectType.Project, cFile.ProjectID)
                prj.Fields.Fill()
                ' AutoCounter and Unique fields are blanked so the copy does not repeat the source
                ' file's values in those fields; every other field value is carried over from the
                ' clone.
                For Each fld As Field In prj.Fields
                    If fld.Type.Equals(FBEnumerations.FieldType.AutoCounter) Then
                        nFile.Field(fld.Number) = String.Empty
                    End If
                    If fld.Unique Then
                        nFile.Field(fld.Number) = String.Empty
                    End If
                Next
                ' FileID is reset to 0 and Save uses the NewFile style, so a separate record is
                ' created and the source file is left as it was.
                nFile.FileID = 0

                nFile.Save(JalneVan.FBEnumerations.FileSaveStyle.NewFile)
            Catch ex As Exception
                Return String.Empty
            End Try

            ' Empty entries are dropped, so "12,,15" gives {"12","15"}; each entry must convert
            ' with CLng.
            Dim docIDsArr As String() = documentIDs.Split({","c}, StringSplitOptions.RemoveEmptyEntries)

            Dim processed As Boolean = False
            For i As Integer = 0 To docIDsArr.Length - 1
                Dim doc As Document = Business.GetObjectItem(FBEnumerations.ObjectType.Document, CLng(docIDsArr(i)))
                doc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                ' A document moves only if it is unlocked (LockedBy 0) or locked by the current
                ' user; documents locked by others stay in the source file without any error.
                If doc.LockedBy = 0 OrElse doc.LockedBy = Business.LoggedInUser.UserID Then
                    nFile.Documents.Add(doc)
                    doc.Save(False)
                    processed = True
                End If
            Next

            ' When no document qualified, the newly saved file is deleted so no empty copy is left
            ' behind.
            If Not processed Then
                nFile.Delete()
                destPath = String.Empty
                Return String.Empty
            End If

            Return nFile.FileID.ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Adds master sheet notes for a specified Divider and a file. The notes will be added to
    ''' the document with Divider name and the file. If the master sheet document does not exist for
    ''' given Divider and file then it will be created.
    ''' The entry is appended as new line, so prior entry will not be modified, new entry will be
    ''' added at end.
    ''' </summary>
    ''' <param name="divID">Divider ID</param>
    ''' <param name="fileID">File ID</param>
    ''' <param name="notes">Notes text</param>
    Public Shared Function AddMasterSheetNotes(business As JalneVan.Business.Standard, divID As Long, fileID As Long, notes As String) As Long
        Dim dName As String = String.Empty
        Dim mShtID As Long = 0

        ' If no divider matches divID, dName stays empty and the master-sheet lookup and any new
        ' sheet use an empty divider name.
        Using dc As New DividerCollection
            dc.Filter.DividerID = divID
            business.GetCollection(dc)

            If dc.Count > 0 Then
                dName = dc(0).Name
            End If
        End Using

        ' When several master sheets match, only the first one returned gets the entry.
        Dim mSheets As List(Of Document) = GetMSheetDocumentByFileIDAndDividerName(business, fileID, dName)
        If Not IsNothing(mSheets) AndAlso mSheets.Any Then
            mShtID = mSheets(0).DocumentID
        End If

        Dim mSheet As Document
        If mShtID > 0 Then
            mSheet = business.GetObjectItem(FBEnumerations.ObjectType.Document, mShtID)
            ' The existing sheet is populated before the entry is added, so the new line goes
            ' after its current content.
            mSheet.PopulateDocument(True)
        Else
            ' A new sheet is built with the MSHEET extension, the divider name, Active status and
            ' empty binary data, then wired so Save can persist it.
            mSheet = New Document
            With mSheet
                .FileID = fileID
                .Extension = "MSHEET"
                .Divider = dName
                .Status = FBEnumerations.DocumentStatus.Active
                .BinaryData = New Byte() {}
            End With
            business.WireObject(mSheet)
        End If

        ' Each entry is stamped with the logged-in user's display name and the local time of the
        ' call.
        mSheet.AddMasterSheetEntry(business.LoggedInUser.GetDisplayName, Date.Now, notes)
        mSheet.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision

        ' With AD enabled, WindowsIdentity.Impersonate(IntPtr.Zero) reverts to the process
        ' identity for the Save, and disposing the context at End Using restores the caller's
        ' identity; in both branches the result of Save is returned.
        If business.IsADEnabled Then
            Using System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                Return mSheet.Save()
            End Using
        Else
            Return mSheet.Save()
        End If
    End Function

    ''' <summary>
    ''' Gets Master Sheet Documents for given file and Divider name.
    ''' </summary>
    ''' <param name="fileId">File ID</param>
    ''' <param name="divider">Divider Name</param>
    Public Shared Function GetMSheetDocumentByFileIDAndDividerName(business As Business.Standard, fileId As Long, divider As String) As List(Of Document)
        If (business Is Nothing) Then
            Throw New ArgumentNullException("business parameter cannot be null")
        End If

        Using dc As New DocumentCollection
            ' All three filters apply together: master-sheet flag, file and divider name. ToList
            ' materialises the result before the Using disposes the collection, and no match gives
            ' an empty list.
            dc.Filter.IsMasterSheet = Core.Models.Enums.TriState.True
            dc.Filter.FileID = fileId
            dc.Filter.Divider = divider
            business.GetCollection(dc)
            Return dc.Cast(Of Document).ToList
        End Using
    End Function

    ''' <summary>
    ''' Returns the full text of one document, or an empty string for a non-positive ID or when no
    ''' document matches; PrefetchFullText asks for the text in the same load.
    ''' </summary>
    Public Shared Function GetFullText(business As JalneVan.Business.Standard, documentId As Long) As String
        If documentId <= 0 Then
            Return String.Empty
        End If

        Using dc As New DocumentCollection
            dc.Filter.DocumentID = documentId
            dc.Filter.PrefetchFullText = True
            business.GetCollection(dc)
            If dc.Count = 0 Then
                Return String.Empty
            End If

            Return dc.Item(0).FullText
        End Using
    End Function

    ''' <summary>
    ''' Two modes. With a TargetDocumentID above 0, the listed documents join the target's document
    ''' set after its last member. Otherwise they form a new set headed by the first loaded
    ''' document, whose ID is written back through the ByRef TargetDocumentID. The function always
    ''' returns True.
    ''' </summary>
    Public Shared Function MoveIndexingDocuments(Business As JalneVan.Business.Standard, ProjectID As Long, ByRef TargetDocumentID As Long, DocumentIDs As String, isFirstDocMove As Boolean) As Boolean
        If IsNothing(DocumentIDs) Then
            Throw New ArgumentNullException("DocumentIDs")
        End If

        Dim docs As New DocumentCollection
        ' The whole comma-separated string is added as one MultiIDs entry rather than being split
        ' here.
        docs.Filter.MultiIDs.Add(DocumentIDs)
        Business.WireCollection(docs)
        Business.GetCollection(docs)

        Dim reqSortOrder As Long = 0

        If TargetDocumentID > 0 Then
            Dim targetDoc As Document = Business.GetObjectItem(FBEnumerations.ObjectType.Document, TargetDocumentID)
            targetDoc.DocSet.Fill()
            ' Sorting by SortOrder makes the last element carry the highest position, so new
            ' members are numbered after it. For example, if the target set holds SortOrders 1, 2
            ' and 3, the moved documents get 4, 5 and so on.
            targetDoc.DocSet.Sort("SortOrder")

            Dim docSetGUID As Guid = Guid.Empty

            ' For an empty target set, reqSortOrder stays 0 and the first moved document gets
            ' SortOrder 1.
            If targetDoc.DocSet.Count > 0 Then
                reqSortOrder = targetDoc.DocSet(targetDoc.DocSet.Count - 1).SortOrder
            End If

            Dim docDate As Date = Date.Now
            ' IDs are trimmed so that a list like "10, 15" still matches member ID "15" in the
            ' Contains check below.
            Dim listedIDs As String() = DocumentIDs.Split(","c).Select(Function(x) x.Trim).ToArray

            For Each doc As Document In docs
                ' A head document brings its set members with it. With isFirstDocMove the
                ' whole set is moved. Otherwise only members whose ID is listed in
                ' DocumentIDs are moved.
                If doc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included Then
                    doc.DocSet.Fill()
                    docSetGUID = doc.DocSetGUID

                    For Each rDoc As Document In doc.DocSet
                        If Not isFirstDocMove Then

                            If listedIDs.Contains(rDoc.DocumentID.ToString) Then
                                reqSortOrder += 1
                                ' Every moved document takes the target's Status, RelProjectID,
                                ' DocSetGUID and BatchDate and becomes a Sibling. All documents
                                ' moved in one call share the same DateFiled (docDate).
                                rDoc.Status = targetDoc.Status
                                rDoc.SortOrder = reqSortOrder
                                rDoc.RelProjectID = targetDoc.RelProjectID
                                rDoc.DocSetGUID = targetDoc.DocSetGUID
                                rDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                                rDoc.BatchDate = targetDoc.BatchDate
                                rDoc.DateFiled = docDate
                                targetDoc.DocSet.Add(rDoc)
                            End If
                        Else
                            reqSortOrder += 1
                            rDoc.Status = targetDoc.Status
                            rDoc.SortOrder = reqSortOrder
                            rDoc.RelProjectID = targetDoc.RelProjectID
                            rDoc.DocSetGUID = targetDoc.DocSetGUID
                            rDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                            rDoc.BatchDate = targetDoc.BatchDate
                            rDoc.DateFiled = docDate
                            targetDoc.DocSet.Add(rDoc)
                        End If
                    Next
                Else
                    ' A non-head document already in the target set is skipped, so repeating a
                    ' move does not add it twice or take a second position.
                    If IsNothing(targetDoc.DocSet.FindDocument(doc.DocumentID)) Then
                        reqSortOrder += 1
                        doc.Status = targetDoc.Status
                        doc.SortOrder = reqSortOrder
                        doc.RelProjectID = targetDoc.RelProjectID
                        doc.DocSetGUID = targetDoc.DocSetGUID
                        doc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        doc.BatchDate = targetDoc.BatchDate
                        doc.DateFiled = docDate
                        targetDoc.DocSet.Add(doc)
                    End If
                End If
                ' After the move, the FBAUTOMATION_FAILUREMESSAGE extended property is cleared;
                ' only the first matching property is deleted.
                doc.ExtendedProperties.Filter.PropertyKey = "FBAUTOMATION_FAILUREMESSAGE"
                doc.ExtendedProperties.Fill()
                If doc.ExtendedProperties.Count > 0 Then
                    doc.ExtendedProperties(0).Delete()
                End If
            Next

            ' One Sync on the target set persists the changes to every document added to it.
            targetDoc.DocSet.Sync()

            ' After a partial move out of a head document's set, the members still in that set are
            ' renumbered. The first becomes FirstDoc_Included and the rest become Siblings,
            ' numbered 1..n. For example, if two of four members left, the remaining two get
            ' SortOrders 1 and 2. The fetch runs after the Sync above, so moved documents now
            ' carry the target GUID and are not included.
            If docSetGUID <> Guid.Empty AndAlso Not isFirstDocMove Then
                docs = New DocumentCollection
                Business.WireCollection(docs)
                docs.Filter.DocSetGUID = docSetGUID.ToString
                Business.GetCollection(docs)
                reqSortOrder = 0

                For Each rDoc As Document In docs
                    reqSortOrder += 1
                    If reqSortOrder = 1 Then
                        rDoc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                    Else
                        rDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                    End If
                    rDoc.SortOrder = reqSortOrder
                Next

                docs.Sync()
            End If

        Else
            Dim dateStamp As Date = Date.Now
            Dim docSetGUID As Guid = Guid.Empty

            ' sourceGUID keeps the set the first document came from, before it is overwritten, so
            ' that set can be renumbered afterwards.
            Dim sourceGUID As Guid = Guid.Empty
            If docs.Count > 0 Then
                Dim upgdDoc As Document = docs(0)
                sourceGUID = docs(0).DocSetGUID
                Business.WireObject(upgdDoc)
                Dim batchDate As Date = Date.Now

                For Each doc As Document In docs
                    reqSortOrder += 1
                    ' One new GUID is created on the first pass and shared by every document in
                    ' the new set.
                    If docSetGUID = Guid.Empty Then
                        docSetGUID = Guid.NewGuid
                    End If
                    ' The first pass sets up upgdDoc, which is docs(0): it becomes the head with
                    ' Unindexed status. Later documents become Siblings in its DocSet with
                    ' consecutive SortOrders starting at 2.
                    If reqSortOrder = 1 Then
                        upgdDoc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                        upgdDoc.DocSetGUID = docSetGUID
                        upgdDoc.Status = FBEnumerations.DocumentStatus.Unindexed
                        upgdDoc.SortOrder = reqSortOrder
                        upgdDoc.RelProjectID = ProjectID
                        ' BatchDate and DateFiled both come from Date.Now, read at slightly
                        ' different moments before the loop.
                        upgdDoc.BatchDate = dateStamp
                        upgdDoc.DateFiled = batchDate
                    Else
                        doc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        doc.DocSetGUID = docSetGUID
                        doc.SortOrder = reqSortOrder
                        doc.RelProjectID = ProjectID
                        doc.BatchDate = dateStamp
                        doc.DateFiled = batchDate
                        upgdDoc.DocSet.Add(doc)
                    End If
                    doc.ExtendedProperties.Filter.PropertyKey = "FBAUTOMATION_FAILUREMESSAGE"
                    doc.ExtendedProperties.Fill()
                    If doc.ExtendedProperties.Count > 0 Then
                        doc.ExtendedProperties(0).Delete()
                    End If
                Next

                ' The head is saved with SkipRevision before its DocSet is synced, which persists
                ' the siblings.
                upgdDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                upgdDoc.Save()

                upgdDoc.DocSet.Sync()

                If sourceGUID <> Guid.Empty Then
                    docs = New DocumentCollection
                    Business.WireCollection(docs)
                    docs.Filter.DocSetGUID = sourceGUID.ToString
                    ' When the IndexingQueueConversion setting is "1", the source-set fetch is
                    ' narrowed to documents with DocSetRole 1.
                    If Business.Settings.GetPropertyValue("IndexingQueueConversion") = "1" Then
                        docs.Filter.DocSetRole = 1
                    End If

                    Business.GetCollection(docs)
                    reqSortOrder = 0

                    For Each rDoc As Document In docs
                        reqSortOrder += 1
                        ' A leftover first member marked FirstDoc_Excluded keeps its role and
                        ' order. The counter has still advanced, so the next member gets SortOrder
                        ' 2 and becomes a Sibling.
                        If reqSortOrder = 1 AndAlso rDoc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded Then
                            Continue For
                        End If
                        If reqSortOrder = 1 Then
                            rDoc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                        Else
                            rDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        End If

                        rDoc.SortOrder = reqSortOrder
                    Next

                    docs.Sync()
                End If

                ' TargetDocumentID stays 0 when DocumentIDs matched no documents, yet the function
                ' still returns True.
                TargetDocumentID = upgdDoc.DocumentID
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes the files in the user's Clipboard for the project whose IDs appear in the
    ''' comma-separated list, deleting each file's documents first. Returns False only for an
    ''' invalid or unknown project; any failure is rethrown as an FBException.
    ''' </summary>
    Public Shared Function DeleteFiles(business As Business.Standard,
                                       fileList As String,
                                       projectId As Long) As Boolean
        If projectId <= 0 Then Return False
        Using pc As New ProjectCollection
            pc.Filter.ProjectID = projectId
            Business.GetCollection(pc)
            If pc.Count = 0 Then Return False
            Dim prj As Project = pc.Item(0)
            If Not prj.Fields.Filled Then prj.Fields.Fill()

            Business.LoggedInUser.Clipboard.Filter.ProjectID = projectId
            Business.LoggedInUser.Clipboard.Fill()
            ' A null list becomes empty, which splits to {""} and matches no file, so nothing is
            ' deleted.
            If String.IsNullOrEmpty(fileList) Then fileList = String.Empty

            Dim fileIds As String = fileList
            Try
                For Each f As File In Business.LoggedInUser.Clipboard
                    Dim ids As String() = fileIds.Split(",")
                    For Each id As String In ids
                        ' IDs are compared after trimming, so "4, 9" matches files 4 and 9.
                        If f.ID = id.Trim Then
                            f.Documents.Fill()
                            For Each d As Document In f.Documents
                                ' A declared-record document stops the whole operation; the
                                ' exception is wrapped in the FBException below.
                                If d.IsRecordDeclared = 1 Then
                                    Throw New Exception("Document in " & f.KeyVisualValue & " has been declared a record and cannot be deleted")
                                Else
                                    d.Delete()
                                End If
                            Next
                            f.Delete()
                        End If
                    Next
                Next
                prj.Files.MaskedDataSet = True

                ' The Clipboard is synced after the loop, with False passed to Sync.
                Business.LoggedInUser.Clipboard.Sync(False)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_In_FileModel_Delete_Files, ex, business)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Same as the list-based DeleteFiles, but removes every file in the user's Clipboard for the
    ''' project, with no ID filter.
    ''' </summary>
    Public Shared Function DeleteAllFiles(business As Business.Standard,
                                          projectId As Long) As Boolean
        If projectId <= 0 Then Return False
        Using pc As New ProjectCollection
            pc.Filter.ProjectID = projectId
            Business.GetCollection(pc)
            If pc.Count = 0 Then Return False
            Dim prj As Project = pc.Item(0)
            If Not prj.Fields.Filled Then prj.Fields.Fill()

            Business.LoggedInUser.Clipboard.Filter.ProjectID = projectId
            Business.LoggedInUser.Clipboard.Fill()
            Try
                For Each f As File In Business.LoggedInUser.Clipboard
                    f.Documents.Fill()
                    For Each d As Document In f.Documents
                        If d.IsRecordDeclared = 1 Then
                            Throw New Exception("Document in " & f.KeyVisualValue & " has been declared a record and cannot be deleted")
                        Else
                            d.Delete()
                        End If
                    Next
                    f.Delete()
                Next
                prj.Files.MaskedDataSet = True

                Business.LoggedInUser.Clipboard.Sync(False)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_In_FileModel_Delete_All_Files, ex, business)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Replaces the file's notes and saves. A non-positive ID or a missing file returns without any
    ''' change or error.
    ''' </summary>
    Public Shared Sub SaveFileNotes(business As JalneVan.Business.Standard,
                                    fileId As Long,
                                    notes As String)

        If fileId <= 0 Then
            Return
        End If

        Using fc As New FileCollection
            fc.Filter.FileID = fileId
            business.GetCollection(fc)

            If fc.Count = 0 Then
                Return
            End If

            Dim file As File = fc(0)
            file.Notes = notes
            file.Save()
        End Using
    End Sub

    ''' <summary>
    ''' Gets the KeyVisualMaskValue field or masked KeyVisualValue for a file.
    ''' If KeyVisualMaskValue is empty then masked KeyVisualValue is returned.
    ''' If the fields on the file's project have not been filled then they will be filled.
    ''' </summary>
    Public Shared Function ApplyMask(business As JalneVan.Business.Standard,
                             fileId As Long) As String
        ' Loads the file by ID and hands it to the File overload; returns an empty string for a
        ' non-positive ID or a missing file.
        If fileId <= 0 Then
            Return ""
        End If

        Using fc As New FileCollection
            fc.Filter.FileID = fileId
            business.GetCollection(fc)

            If fc.Count = 0 Then
                Return ""
            End If

            Return ApplyMask(business, fc(0))
        End Using
    End Function

    ''' <summary>
    ''' Gets the KeyVisualMaskValue field or masked KeyVisualValue for a file.
    ''' If KeyVisualMaskValue is empty then masked KeyVisualValue is returned.
    ''' If the fields on the file's project have not been filled then they will be filled.
    ''' </summary>
    Public Shared Function ApplyMask(business As JalneVan.Business.Standard,
                                     [file] As File) As String
        ' The project is loaded from the file's ProjectID. Its fields are filled here and filled
        ' again by the three-argument overload.
        Dim prj As Project = business.GetObjectItem(FBEnumerations.ObjectType.Project, [file].ProjectID)
        prj.Fields.Fill()
        Return ApplyMask(business, prj, [file])
    End Function

    ''' <summary>
    ''' Gets the KeyVisualMaskValue field or masked KeyVisualValue for the file specified.
    ''' If KeyVisualMaskValue is empty then masked KeyVisualValue is returned.
    ''' </summary>
    Public Shared Function ApplyMask(business As Business.Standard, project As Project, [file] As File) As String
        ' Precedence: a KeyVisualMask on the project's key visual field uses the file's own mask
        ' value. Otherwise a plain Mask is applied to KeyVisualValue through MaskValue. Otherwise,
        ' including when there is no key visual field, the raw KeyVisualValue is returned.
        Try
            project.Fields.Fill()
            If Not IsNothing(project.Fields.KeyVisualField) AndAlso Not String.IsNullOrEmpty(project.Fields.KeyVisualField.KeyVisualMask) Then
                Return [file].GetKeyVisualMaskValue
            ElseIf Not IsNothing(project.Fields.KeyVisualField) AndAlso Not String.IsNullOrEmpty(project.Fields.KeyVisualField.Mask) Then
                Return MaskValue([file].KeyVisualValue, project.Fields.KeyVisualField.Mask)
            End If
            Return [file].KeyVisualValue
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_In_WebViewerViewModel_Apply_Mask, ex, business)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the specified file if the user has access to do so.
    ''' </summary>
    Public Shared Function DeleteFile(business As Business.Standard, fileId As Long) As Boolean
        ' Wraps the single ID in a list and uses the list-based DeleteFiles.
        Dim fileIds As New List(Of Long)
        fileIds.Add(fileId)
        Return FBFunctions.DeleteFiles(business, fileIds)
    End Function

    ''' <summary>
    ''' Deletes the files if the user has access to do so.
    ''' </summary>
    Public Shared Function DeleteFiles(business As Business.Standard, fileIds As List(Of Long)) As Boolean
        ' Non-positive IDs are dropped first, so {0, 5, -1} leaves {5}. If nothing remains the
        ' result is False, and if none of the IDs exist it is True.
        fileIds = fileIds.Where(Function(x) x > 0).ToList
        If fileIds.Count <= 0 Then Return False
        Try
            Using fc As New FileCollection
                fc.Filter.MultiIDs = New ArrayList(fileIds)
                business.GetCollection(fc)
                If fc.Count = 0 Then
                    Return True
                End If

                ' We will blow up if any documents are checked out or declared records.
                ' Get all the documents in the files.
                For Each file As File In fc
                    Using dc As New DocumentCollection
                        dc.Filter.FileID = file.FileID
                        business.GetCollection(dc)

                        ' The declared-record check covers all of a file's documents before any
                        ' are flagged, so that file's documents are untouched when it throws.
                        ' Files earlier in the loop have already been deleted by then.
                        Dim declaredRecordExists As Boolean = dc.Cast(Of Document).ToList.Any(Function(x) x.IsRecordDeclared.Equals(1))
                        If declaredRecordExists Then
                            Throw New Exception("Document in " & file.KeyVisualValue & " has been declared a record and cannot be deleted")
                        End If
                        For Each d As Document In dc
                            ' Every document is flagged for deletion and removed by a single Sync
                            ' on the collection, before the file itself is deleted.
                            d.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                        Next

                        dc.Sync()
                    End Using
                    file.Delete()
                Next

                fc.MaskedDataSet = True
                ' The Clipboard is synced after all files are processed, as in the project-based
                ' delete routines.
                business.LoggedInUser.Clipboard.Sync(False)
            End Using
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_In_FileModel_Delete_Files_From_File_Detail, ex, business)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes the sub dividers for the documents specified.
    ''' </summary>
    Public Shared Function DeleteSubDividers(business As Business.Standard, documentIds As String) As Boolean
        ' File IDs are collected before the documents are deleted, so the affected files can be
        ' checked for emptiness afterwards.
        Dim fileIds As New List(Of Long)
        Using dc As DocumentCollection = GetAllDocumentsForSubDividers(business, documentIds)
            fileIds.AddRange(dc.Cast(Of Document).Select(Function(x) x.FileID).Distinct)

            business.WireCollection(dc)
            For Each d As Document In dc
                ' Both checks throw inside the loop before dc.Sync runs, so when either fires no
                ' flagged document is synced.
                If d.IsRecordDeclared <> 0 Then
                    Throw New Exception("Document in " & d.Name & " has been declared a record and cannot be deleted")
                End If
                If d.LockedBy <> 0 AndAlso (d.LockedBy <> business.LoggedInUser.UserID) Then
                    Throw New Exception("Document in " & d.Name & " has been locked by another user and cannot be deleted")
                End If

                d.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
            Next
            dc.Sync()
        End Using

        ' Verify the files no longer contain documents.
        Using fc As New FileCollection
            business.WireCollection(fc)
            With fc
                ' With no file IDs the collection is not filled and no file is examined.
                If fileIds.Count > 0 Then
                    .Filter.MultiIDs.AddRange(fileIds)
                    .Fill()
                End If
            End With

            For Each f As File In fc
                ' Fetching a range of one document is enough to tell whether a file is empty; only
                ' files with no documents left are deleted.
                f.Documents.Filter = New DocumentFilter() With {.RangeBegin = 1, .RangeLength = 1}
                f.Documents.Fill()
                If f.Documents.Count = 0 Then
                    f.Delete()
                End If
            Next
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Gets all documents for the sub dividers for the documents specified.
    ''' </summary>
    Public Shared Function GetAllDocumentsForSubDividers(business As Business.Standard, documentIds As String) As DocumentCollection
        ' Expands document IDs into a wired collection: each document in a subdivider is replaced
        ' by all documents of that subdivider. Empty or wholly invalid input returns a new empty
        ' collection.
        If String.IsNullOrEmpty(documentIds) Then Return New DocumentCollection

        Dim id As Long
        Dim ids As New List(Of Long)
        Dim docs As New DocumentCollection
        Dim seenSubDividers As New HashSet(Of Long)

        Dim documentIdsArr As String() = documentIds.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        For Each documentId As String In documentIdsArr
            ' Non-numeric and non-positive entries are skipped, so "5,abc,-2,7" gives 5 and 7.
            If Long.TryParse(documentId, id) AndAlso id > 0 Then ids.Add(id)
        Next
        If Not ids.Any Then Return New DocumentCollection

        Dim dc As New DocumentCollection
        dc.Filter.MultiIDs.AddRange(ids)
        business.GetCollection(dc)
        For Each d As Document In dc
            ' A document in a subdivider is replaced by every document of that subdivider. Each
            ' subdivider's documents are added once, however many inputs come from it.
            If d.SubDividerID > 0 Then
                If Not seenSubDividers.Add(d.SubDividerID) Then Continue For
                Dim dc1 As New DocumentCollection
                dc1.Filter.SubDividerID = d.SubDividerID
                business.WireCollection(dc1)
                dc1.Fill()

                For Each d1 As Document In dc1
                    docs.Add(d1)
                Next
            Else
                docs.Add(d)
            End If
        Next

        ' The result is wired before it is returned; DeleteSubDividers disposes it through a Using
        ' block.
        business.WireCollection(docs)
        Return docs
    End Function

    ''' <summary>
    ''' Returns the expanded IDs as a comma-separated string in collection order. For example, a
    ''' document in a subdivider holding documents 3 and 4, plus standalone document 9, gives
    ''' "3,4,9".
    ''' </summary>
    Public Shared Function GetAllDocumentIDsContainedInSubDividers(business As Business.Standard, documentIds As String) As String
        Dim docs As DocumentCollection = GetAllDocumentsForSubDividers(business, documentIds)
        Return String.Join(",", docs.Cast(Of Document).Select(Function(x) x.DocumentID).ToArray)
    End Function

    ''' <summary>
    ''' Adds the file to the box with the ID provided.
    ''' If the box does not exist nothing is added and 0 is returned.
    ''' </summary>
    Public Shared Function AddToBox(business As Business.Standard,
                                    projectId As Long,
                                    boxId As Long,
                                    fileId As Long) As Long

        ' Returns 0 when the project or file ID is not positive, or when the project, file or box
        ' is not found; otherwise returns the BoxID from the name-based overload.
        If projectId <= 0 OrElse fileId <= 0 Then
            Return 0
        End If

        Using pc As New ProjectCollection
            pc.Filter.ProjectID = projectId
            business.GetCollection(pc)

            If pc.Count = 0 Then
                Return 0
            End If

            Dim prj As Project = pc(0)

            Using fc As New FileCollection
                fc.Filter.FileID = fileId
                business.GetCollection(fc)

                If fc.Count = 0 Then
                    Return 0
                End If

                Dim file As File = fc(0)

                Using c As New BoxCollection
                    c.Filter.BoxID = boxId
                    business.GetCollection(c)
                    If c.Count = 0 Then
                        Return 0
                    End If
                    Dim box As Box = c(0)
                    ' The box is passed on by name, so the name-based overload finds the first box
                    ' in the project with that name.
                    Return AddToBox(prj, box.Name, file)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Clears the file's box assignment and saves it. Only an ID of exactly 0 returns early; other
    ''' IDs that match nothing return after the lookup.
    ''' </summary>
    Public Shared Sub ClearBoxIdFromFile(business As Business.Standard, fileId As Long)
        If (fileId = 0) Then Return
        Using fc As New FileCollection
            fc.Filter.FileID = fileId
            business.GetCollection(fc)
            If (fc.Count = 0) Then Return
            fc(0).BoxID = 0
            fc(0).Save()
        End Using
    End Sub

    ''' <summary>
    ''' Adds the file to a new or existing box based on the name provided.
    ''' If the box does not exist a new one will be created.
    ''' </summary>
    ''' <param name="boxName">Box Name</param>
    Public Shared Function AddToBox(project As Project,
                                    boxName As String,
                                    file As File) As Long
        ' A new BoxFilter replaces any earlier filter on project.Boxes, so only boxes with this
        ' name are loaded; if several match, the first is used.
        project.Boxes.Filter = New BoxFilter
        project.Boxes.Filter.BoxName = boxName
        project.Boxes.Fill()

        Dim box As Box
        If project.Boxes.Count > 0 Then
            box = project.Boxes(0)
        Else
            box = New Box
            box.Name = boxName
            project.Boxes.Add(box)
            ' A new box is saved before the file is added, so it has a BoxID to return and to link
            ' the file to.
            box.Save()
        End If

        ' The file is added to the box's Files and persisted by Sync; the resulting BoxID is
        ' returned.
        box.Files.Add(file)
        box.Files.Sync()
        Return box.BoxID
    End Function

    ''' <summary>
    ''' Adds the files to a new or existing box based on the name provided.
    ''' If the box does not exist a new one will be created.
    ''' </summary>
    ''' <param name="boxName">Box Name</param>
    ''' <param name="comment">Box Comment</param>
    Public Shared Function AddToBox(project As Project,
                                    boxName As String,
                                    files As FileCollection,
                                    comment As String) As Long
        ' Same lookup as the single-file overload. Here the comment is written to the box,
        ' replacing any existing comment, and the box is saved whether it is new or existing.
        project.Boxes.Filter = New BoxFilter
        project.Boxes.Filter.BoxName = boxName
        project.Boxes.Fill()

        Dim box As Box
        If project.Boxes.Count > 0 Then
            box = project.Boxes(0)
        Else
            box = New Box
            box.Name = boxName
            project.Boxes.Add(box)
        End If

        box.Comments = comment
        box.Save()

        ' All files are added first and persisted together by a single Sync.
        For Each file As File In files
            box.Files.Add(file)
        Next

        box.Files.Sync()
        Return box.BoxID
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the IDs of the Clipboard files for the project, such as
    ''' "4,9,12", or an empty string when there are none. The ArchiveCollection cache is cleared
    ''' after the list is built.
    ''' </summary>
    Public Shared Function GetArchiveFileIds(business As Business.Standard, projectId As Long) As String
        Dim ids As String = String.Empty
        business.LoggedInUser.Clipboard.Filter.ProjectID = projectId
        business.LoggedInUser.Clipboard.Fill()
        Try
            For Each f As File In business.LoggedInUser.Clipboard
                If ids = String.Empty Then
                    ids = f.ID.ToString
                Else
                    ids &= "," & f.ID.ToString
                End If
            Next
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_In_FileModel_Find_All_Files_For_Archive, ex, business)
        End Try

        business.CacheTable_Clear(FBEnumerations.ObjectType.ArchiveCollection)

        Return ids
    End Function

End Class
