Imports JalneVan.Data.BaseData
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports Core.Extensions
Imports Core.Models.Enums
Imports JalneVan.DocumentConversion
Imports JalneVan.Utils
Imports log4net
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog

#Region "Variables"
#End Region

#Region "Public Methods"
    Public Function HTML2Eform(ByVal Data As FBFunctions.HTML2EformData, Optional ByVal AccessCodeUsed As String = "", _
                               Optional ByVal SaveDraft As String = "", _
                               Optional ByVal Visit As String = "", Optional ByVal EformId As String = "") As FBFunctions.HTML2EFormResult

        ' The result carries the site URL, the file ID and the last document ID produced. It is
        ' returned early and unchanged when a draft is only being saved, and it is never returned
        ' when the call is handed to a non-local data object.
        Dim ReturnValue As FBFunctions.HTML2EFormResult = New FBFunctions.HTML2EFormResult()
        Dim UserTemp As User = Nothing
        Dim LoggedInTemp As Boolean
        Dim nOpenedDBTemp As Boolean
        Dim ProjectTemp As Project = Nothing
        Dim nFile As File = Nothing
        Dim aEform As Eform = Nothing
        Dim AnonFormHistID As Long
        Dim eProcess As EformProcess = Nothing
        Dim htmlForm As FBFunctions.HTML2EformData = Data

        ' A non-local data object receives the whole submission through its IHtml2Eform
        ' implementation, and this method then returns Nothing instead of a result. None of the
        ' lookups, saves or identity changes below run in that case.
        If Not Me.m_DataObject.Local Then
            DirectCast(Me.m_DataObject, JalneVan.Data.IHtml2Eform).Html2Eform(htmlForm)
            Return Nothing
        End If

        ReturnValue.SiteUrl = FBFunctions.GetSiteUrl(Me)

        ' The flag records whether this call opened the connection, so the Finally block closes it
        ' only in that case. A connection that a caller already had open is left open.
        nOpenedDBTemp = False
        Try
            ' The current user and login state are captured before AuthenticateEformUser and a
            ' possible DoManualLogin replace them. The Finally block puts both back, even when the
            ' submission fails.
            UserTemp = Me.m_LoggedInUser

            LoggedInTemp = Me.m_LoggedIn

            If Not Me.m_DataObject.IsOpen Then nOpenedDBTemp = Me.m_DataObject.OpenConnection
            Me.AuthenticateEformUser()

            ' A Web-type eform is swapped for a published form before anything is saved. For a
            ' top-level form (RevisionParentID 0), the latest published revision is used when one
            ' exists. Otherwise the form itself is used only if it is published, and an
            ' unpublished form with no published revision stops the submission.
            If htmlForm.EformID > 0 Then
                Try
                    'they might be sending eform which is web visible, so load underlying w/draft.
                    Dim newEformID = htmlForm.EformID
                    Dim myEform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, newEformID), Eform)
                    If myEform.Type = FBEnumerations.EformType.Web Then
                        Dim myPublished As Eform = Nothing
                        'Find latest published revision
                        If myEform.RevisionParentID = 0 Then
                            myPublished = FBFunctions.GetLatestPublishedRevision(Me, myEform.EformID)
                        End If
                        If myPublished Is Nothing Then
                            If myEform.Published = 0 Then
                                Throw New Exception("Unable to generate view edit form.")
                            Else
                                htmlForm.EformID = myEform.EformID
                            End If
                        Else
                            htmlForm.EformID = myPublished.EformID
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                End Try

                ' aEform is loaded here from the possibly redirected ID. Later code relies on it
                ' being set whenever EformID is above zero.
                aEform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, htmlForm.EformID), Eform)
            End If

            'Anonymous form visit capture
            Dim currentVisit As AnonVisit = Nothing
            Dim anonFormDraftHist As AnonFormHist = Nothing
            AnonFormHistID = 0
            ' The anonymous path runs only when a visit ID is supplied and that visit exists. A
            ' draft history is an entry with no file yet (FileID 0) and a status of 1 or 2; status
            ' 3 falls outside the Status < 3 test, so it is never picked up as a draft.
            If Not String.IsNullOrEmpty(Visit) Then
                Dim visitFilter As New JalneVan.Filter.AnonVisitFilter
                visitFilter.AnonVisitID = Visit
                Dim anonVisitColl As New AnonVisitCollection
                anonVisitColl.Filter = visitFilter
                GetCollection(anonVisitColl)
                If anonVisitColl.Count > 0 Then
                    currentVisit = anonVisitColl.Item(0)
                    currentVisit.AnonFormHist.Filter = New JalneVan.Filter.AnonFormHistFilter With {.AnonVisitID = Visit}
                    GetCollection(currentVisit.AnonFormHist)
                'look for a save draft for this eform previously which has not been submitted.
                anonFormDraftHist = currentVisit.AnonFormHist.OfType(Of AnonFormHist)().Where(Function(afh) afh.FileID = 0 AndAlso _
                                                                               afh.Status >= 1 AndAlso afh.Status < 3).FirstOrDefault()
                ' These two searches narrow the draft lookup to the eform's revision parent and
                ' then to the eform itself. They run only when the unfiltered search above
                ' returned nothing.
                If htmlForm.EformID > 0 And anonFormDraftHist Is Nothing Then
                    'See if latest eform is published.
                    aEform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, htmlForm.EformID), Eform)
                    anonFormDraftHist = currentVisit.AnonFormHist.OfType(Of AnonFormHist)().Where(Function(afh) afh.FileID = 0 AndAlso _
                                                                                               afh.Status >= 1 AndAlso afh.Status < 3 _
                                                                                               AndAlso afh.EformID = aEform.RevisionParentID).FirstOrDefault()
                    If anonFormDraftHist Is Nothing Then
                        anonFormDraftHist = currentVisit.AnonFormHist.OfType(Of AnonFormHist)().Where(Function(afh) afh.FileID = 0 AndAlso _
                                                                                                   afh.Status >= 1 AndAlso afh.Status < 3 _
                                                                                                   AndAlso afh.EformID = aEform.EformID).FirstOrDefault()
                    End If
                End If
                ' When no open draft exists, a new history row starts at status 1 with no
                ' document. The ID from SaveObjectItem becomes the owner ID for every AnonFormData
                ' row written below.
                If anonFormDraftHist Is Nothing Then
                    Dim newFormHist As New AnonFormHist()
                    newFormHist.AnonVisitID = Visit
                    newFormHist.DocumentID = 0
                    newFormHist.EformID = htmlForm.EformID
                    newFormHist.Status = 1
                    AnonFormHistID = SaveObjectItem(newFormHist)
                    anonFormDraftHist = newFormHist
                Else
                    AnonFormHistID = anonFormDraftHist.AnonFormHistID
                End If
                ' A visit that is already bound to a file forces the ANONYMOUSFILEID match option.
                ' Later submits in the same visit then reuse that file instead of creating or
                ' matching another.
                If currentVisit.FileID > 0 Then
                    htmlForm.MatchOption = "ANONYMOUSFILEID"
                End If
                End If
            End If
            'Anonymous form visit.
            If Not currentVisit Is Nothing And Not anonFormDraftHist Is Nothing Then
                ' The stored key/value pairs for this draft are loaded so the incoming eform
                ' values can be compared against them. That way only new or changed values are
                ' written back.
                anonFormDraftHist.AnonFormData.Filter.AnonFormHistID = anonFormDraftHist.AnonFormHistID
                GetCollection(anonFormDraftHist.AnonFormData)

                'Cleanup FB possible table delimiters.
                Dim RemoveKeys As New List(Of AnonFormData)
                ' Keys shaped like "Table3_1_2" are first flagged ForceDelete and collected. The
                ' loop below resets the flag to NoChange for any such key that is submitted again,
                ' so only keys absent from this submission are deleted at the end.
                Dim rTable As New Regex("^Table\d+_\d+_\d+$")
                For Each afhd As AnonFormData In anonFormDraftHist.AnonFormData
                    If rTable.IsMatch(afhd.Key) Then
                        afhd.SyncFlag = FBEnumerations.ObjectSyncFlag.ForceDelete
                        RemoveKeys.Add(afhd)
                    End If
                Next
                'End Cleanup
                For currentFieldIDX As Integer = 1 To htmlForm.EformData.Count - 1
                    ' Changed tracks whether this field needs a database write. Unchanged existing
                    ' values cause no save, and their ForceDelete flag is still cleared so the
                    ' cleanup loop keeps them.
                    Dim Changed As Boolean = False
                    Dim currentEformData As EformData = htmlForm.EformData(currentFieldIDX)
                    Dim afDat As AnonFormData = anonFormDraftHist.AnonFormData.FindAnonFormData(currentEformData.FieldName)
                    If afDat Is Nothing Then
                        ' Not found, create a new one, should always be new in this use case
                        afDat = (New AnonFormData With {.AnonFormHistID = AnonFormHistID, .Key = currentEformData.FieldName, .Value = currentEformData.FieldValue})
                        Changed = True
                    Else
                        ' Found, always set to eForm value (also setting to new file values)
                        If afDat.Value <> currentEformData.FieldValue Then
                            afDat.Value = currentEformData.FieldValue
                            Changed = True
                        End If
                        ' Clear out delete flags if possible
                        afDat.SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
                    End If
                    ' Save only if changed
                    If Changed Then
                        SaveObjectItem(afDat)
                    End If
                Next
                ' File field values are stored as draft data under the key "FBFIELD" plus the
                ' field number, so field 5 becomes "FBFIELD5". Empty values are skipped, and a
                ' non-empty value is saved whether or not it changed.
                For fieldNumber As Integer = 1 To htmlForm.File.Field.Count - 1
                    Dim fieldKey As String = "FBFIELD" & fieldNumber
                    Dim fieldValue As String = htmlForm.File.Field(fieldNumber)
                    If Not IsNothing(fieldValue) AndAlso Not String.IsNullOrEmpty(fieldValue) Then
                        Dim afDat As AnonFormData = anonFormDraftHist.AnonFormData.FindAnonFormData(fieldKey)
                        If afDat Is Nothing Then afDat = New AnonFormData
                        afDat.AnonFormHistID = AnonFormHistID
                        afDat.Key = fieldKey
                        afDat.Value = fieldValue
                        Dim anonFormDataID As Long = SaveObjectItem(afDat)
                    End If
                Next
                'Sync anonFormDraftHist.AnonFormData to remove deleted values.
                For Each RemoveFrom As AnonFormData In RemoveKeys
                    ' Only entries still flagged ForceDelete are deleted here, meaning table keys
                    ' that no submitted field name matched. Re-submitted keys had their flag reset
                    ' to NoChange above.
                    If RemoveFrom.SyncFlag = FBEnumerations.ObjectSyncFlag.ForceDelete Then
                        DeleteObjectItem(RemoveFrom)
                    End If
                Next

            End If

            ' A save-draft request records status 2 for "sdi" or status 3 for "sdb", ignoring
            ' case, and then returns before any file, document or workflow work. Any other
            ' non-empty SaveDraft value also returns early but leaves the status unchanged. The
            ' Finally block still restores the user and closes the connection.
            If Not String.IsNullOrEmpty(SaveDraft) And Not currentVisit Is Nothing Then
                If String.Equals(SaveDraft, "sdi", StringComparison.OrdinalIgnoreCase) Then
                    anonFormDraftHist.Status = 2
                    SaveObjectItem(anonFormDraftHist)
                ElseIf String.Equals(SaveDraft, "sdb", StringComparison.OrdinalIgnoreCase) Then
                    anonFormDraftHist.Status = 3
                    SaveObjectItem(anonFormDraftHist)
                End If
                'don't process anything else.
                Return ReturnValue
            End If

            ' The override user becomes the logged-in user for the rest of the call. That user's
            ' projects are searched below, and their ID is written to the audit log.
            If htmlForm.UserCreatedOverride > 0 Then
                Me.DoManualLogin(htmlForm.UserCreatedOverride)
            End If

            ' A project name is resolved against the current user's projects, taking the first
            ' match after trimming. When that finds nothing, ProjectID stays 0 and the check that
            ' follows throws.
            If htmlForm.ProjectID = 0 And Not String.IsNullOrEmpty(htmlForm.ProjectName) Then
                Me.LoggedInUser.Projects.Filter.Name = htmlForm.ProjectName.Trim
                Me.LoggedInUser.Projects.Fill()
                If Me.LoggedInUser.Projects.Count > 0 Then
                    ProjectTemp = Me.LoggedInUser.Projects(0)
                    htmlForm.ProjectID = ProjectTemp.ProjectID
                End If
            Else
                ProjectTemp = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Project, htmlForm.ProjectID), Project)
            End If

            If htmlForm.ProjectID = 0 Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Either Data.ProjectID or Data.ProjectName is required."), Me)
            End If

            ' The eform name is compared to each project eform in turn, and the first one with an
            ' equal name supplies both the ID and aEform.
            If htmlForm.EformID < 1 AndAlso Not String.IsNullOrEmpty(htmlForm.EformName) Then
                ProjectTemp.Eforms.Fill()
                For Each checkEform As Eform In ProjectTemp.Eforms
                    If checkEform.Name = htmlForm.EformName Then
                        htmlForm.EformID = checkEform.EformID
                        aEform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, htmlForm.EformID), Eform)
                        Exit For
                    End If
                Next
            End If

            ' Like routes and archives below, a process name only fills in an ID that was not
            ' given. Only the first matching row is used, and with no match the ID stays as it
            ' was.
            If htmlForm.ProcessID < 1 AndAlso Not String.IsNullOrEmpty(htmlForm.ProcessName) Then
                ProjectTemp.EformProcesses.Filter.Name = htmlForm.ProcessName
                ProjectTemp.EformProcesses.Fill()
                If ProjectTemp.EformProcesses.Count > 0 Then
                    htmlForm.ProcessID = ProjectTemp.EformProcesses(0).EformProcessID
                End If
            End If

            ' At least one of an eform or a process must be resolved by this point. With neither,
            ' there is nothing to create a document from.
            If htmlForm.EformID = 0 AndAlso htmlForm.ProcessID = 0 Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Data.EformID or Data.ProcessID or Data.EformName or Data.ProcessName is required."), Me)
            End If

            ' If not RouteID is provided, lookup by name
            If htmlForm.RouteID < 1 Then
                ' RouteName is tried first. WFProcessName is used only when RouteName is empty,
                ' and it matches a route's display name among routes marked Visible. If neither
                ' finds a route, RouteID stays 0.
                If Not String.IsNullOrEmpty(htmlForm.RouteName) Then
                    ProjectTemp.Routes.Filter.Name = htmlForm.RouteName
                    ProjectTemp.Routes.Fill()
                    If ProjectTemp.Routes.Count > 0 Then
                        htmlForm.RouteID = ProjectTemp.Routes(0).RouteID
                    End If
                ElseIf Not String.IsNullOrEmpty(htmlForm.WFProcessName) Then
                    ProjectTemp.Routes.Filter.DisplayName = htmlForm.WFProcessName
                    ProjectTemp.Routes.Filter.Hidden = FBEnumerations.RouteHidden.Visible
                    ProjectTemp.Routes.Fill()
                    If ProjectTemp.Routes.Count > 0 Then
                        htmlForm.RouteID = ProjectTemp.Routes(0).RouteID
                    End If
                End If
            End If

            If htmlForm.ArchiveID < 1 AndAlso Not String.IsNullOrEmpty(htmlForm.ArchiveName) Then
                ProjectTemp.Archives.Filter.Name = htmlForm.ArchiveName
                ProjectTemp.Archives.Fill()
                If ProjectTemp.Archives.Count > 0 Then
                    htmlForm.ArchiveID = ProjectTemp.Archives(0).ArchiveID
                End If
            End If

            ' The project is reloaded by ID here, so the null check below also covers a
            ' caller-supplied ProjectID that does not exist.
            ProjectTemp = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Project, htmlForm.ProjectID), Project)

            If ProjectTemp Is Nothing Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Data.ProjectID is required and needs to be valid."), Me)
            End If

            If htmlForm.File Is Nothing Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("File is nothing.  You must pass a File in the HTML2EFORMData structure"), Me)
            End If

            ' Submitted values are unmasked against the project before any matching or saving. Key
            ' and field comparisons therefore use the unmasked values.
            htmlForm.File = FBFunctions.UnMaskFileValues(htmlForm.File, htmlForm.ProjectID, DirectCast(Me, Standard))

            ProjectTemp.Fields.Fill()

            ' KEY matching looks up an existing file by the project's key field. Number and
            ' auto-counter keys filter on a from/to range with both ends equal; text that does not
            ' parse filters on 0. A date key is converted to database form and filtered only when
            ' non-empty.
            If htmlForm.MatchOption = "KEY" OrElse htmlForm.MatchOption = "KEYFIELD" Then
                Dim keyValue As String = htmlForm.File.Field(ProjectTemp.KeyField)
                Dim keyField As Field = ProjectTemp.Fields.FindField(ProjectTemp.KeyField)
                If keyField.Type = FBEnumerations.FieldType.Number Or keyField.Type = FBEnumerations.FieldType.AutoCounter Then
                    Dim numValue As Decimal
                    Decimal.TryParse(keyValue, numValue)
                    ProjectTemp.Files.Filter.Field(ProjectTemp.KeyField) = numValue
                    ProjectTemp.Files.Filter.FieldTo(ProjectTemp.KeyField) = numValue
                ElseIf keyField.Type = FBEnumerations.FieldType.DateField Then
                    If Not String.IsNullOrEmpty(keyValue) Then
                        keyValue = ConvertToDBDate(keyValue)
                        ProjectTemp.Files.Filter.Field(ProjectTemp.KeyField) = keyValue
                        ProjectTemp.Files.Filter.FieldTo(ProjectTemp.KeyField) = keyValue
                    End If
                Else
                    ' Other key types filter on KeyValue with a trailing "~", added only if it is
                    ' not already present. For example, "A100" becomes "A100~", and "A100~" stays
                    ' unchanged.
                    ProjectTemp.Files.Filter.KeyValue = IIf(keyValue.EndsWith("~"), keyValue, keyValue & "~")
                End If
                ProjectTemp.Files.Fill()
                If ProjectTemp.Files.Count > 0 Then
                    nFile = ProjectTemp.Files(0)
                    ReturnValue.FileID = nFile.FileID
                Else
                    ' With no existing file, only fields left empty in the submission receive
                    ' their configured defaults. The file is then saved with the KeyFieldMerge
                    ' style.
                    For Each fld As Field In ProjectTemp.Fields
                        If String.IsNullOrEmpty(htmlForm.File.Field(fld.Number)) Then
                            If Not String.IsNullOrEmpty(fld.DefaultValue) Then
                                htmlForm.File.Field(fld.Number) = SetFieldDefaults(fld.DefaultValue)
                            End If
                        End If
                    Next
                    nFile = htmlForm.File

                    ProjectTemp.Files.Add(nFile)
                    nFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge
                    nFile.Save()
                    ReturnValue.FileID = nFile.FileID
                End If
            ElseIf htmlForm.MatchOption = "ALL" Then
                ' ALL matching filters on every submitted index from 0 to the array's upper bound,
                ' skipping indexes with no project field. Number and auto-counter values are used
                ' as given, dates only when non-empty, and all other types get "~" appended, so an
                ' empty text value filters on "~".
                Dim maxFields As Integer = htmlForm.File.Field.GetUpperBound(0)
                For fldCtr As Integer = 0 To maxFields
                    Dim Value As String = htmlForm.File.Field(fldCtr)
                    Dim fld As Field = ProjectTemp.Fields.FindField(fldCtr)

                    If Not fld Is Nothing Then
                        If Not fld.Type = FBEnumerations.FieldType.AutoCounter And _
                            Not fld.Type = FBEnumerations.FieldType.DateField And _
                            Not fld.Type = FBEnumerations.FieldType.Number Then
                            ProjectTemp.Files.Filter.Field(fldCtr) = Value & "~"
                            ProjectTemp.Files.Filter.FieldTo(fldCtr) = Value & "~"
                        ElseIf fld.Type = FBEnumerations.FieldType.DateField Then
                            If Not String.IsNullOrEmpty(Value) Then
                                ProjectTemp.Files.Filter.Field(fldCtr) = Value
                                ProjectTemp.Files.Filter.FieldTo(fldCtr) = Value
                            End If
                        Else
                            ProjectTemp.Files.Filter.Field(fldCtr) = Value
                            ProjectTemp.Files.Filter.FieldTo(fldCtr) = Value
                        End If
                    End If
                Next
                ProjectTemp.Files.Fill()
                If ProjectTemp.Files.Count > 0 Then
                    nFile = ProjectTemp.Files(0)
                    ReturnValue.FileID = nFile.FileID
                Else
                    For Each fld As Field In ProjectTemp.Fields
                        If String.IsNullOrEmpty(htmlForm.File.Field(fld.Number)) Then
                            If Not String.IsNullOrEmpty(fld.DefaultValue) Then
                                htmlForm.File.Field(fld.Number) = SetFieldDefaults(fld.DefaultValue)
                            End If
                        End If
                    Next
                    nFile = htmlForm.File

                    ProjectTemp.Files.Add(nFile)
                    ' When no file matches every field, a new one is saved with the MergeFirst
                    ' style after defaults are applied to its empty fields.
                    nFile.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst
                    nFile.Save()
                    ReturnValue.FileID = nFile.FileID
                End If
            ElseIf htmlForm.MatchOption = "ANONYMOUSFILEID" Then
                ' This branch uses the file already bound to the anonymous visit. The option is
                ' set above only when the visit has a FileID.
                nFile = DirectCast(GetObjectItem(FBEnumerations.ObjectType.File, currentVisit.FileID), File)
                ReturnValue.FileID = nFile.FileID
            Else
                ' With no match option, a FileID in the submission loads that existing file and no
                ' submitted field values are saved to it. Without a FileID, a new file is created
                ' with the NewFile style.
                If htmlForm.File.FileID > 0 Then
                    nFile = DirectCast(GetObjectItem(FBEnumerations.ObjectType.File, htmlForm.File.FileID), File)
                Else
                    If Not ProjectTemp Is Nothing Then
                        ProjectTemp.Fields.Fill()
                        ' Fields are sorted by Order and then Number before defaults are applied.
                        ' This is the only default pass that sorts first.
                        ProjectTemp.Fields.Sort("Order,Number")
                    End If
                    For Each fld As Field In ProjectTemp.Fields
                        If String.IsNullOrEmpty(htmlForm.File.Field(fld.Number)) Then
                            If Not String.IsNullOrEmpty(fld.DefaultValue) Then
                                htmlForm.File.Field(fld.Number) = SetFieldDefaults(fld.DefaultValue)
                            End If
                        End If
                    Next

                    nFile = htmlForm.File
                    nFile.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
                    ProjectTemp.Files.Add(nFile)
                    nFile.Save()
                    ReturnValue.FileID = nFile.FileID
                End If
            End If

            ' The first file produced during a visit is written back to the visit. Later
            ' submissions in that visit then match it through ANONYMOUSFILEID.
            If Not currentVisit Is Nothing AndAlso currentVisit.FileID = 0 AndAlso ReturnValue.FileID > 0 Then
                currentVisit.FileID = ReturnValue.FileID
                SaveObjectItem(currentVisit)
            End If

            ' Each line item is linked to the main file through RemoteID, unmasked against its own
            ' project, given defaults for its empty fields and saved into that project. This loop
            ' needs nFile to be set, which every match branch above does.
            For Each lineItems As File In htmlForm.LineItemList
                lineItems.RemoteID = nFile.FileID
                Dim lineItemProject As Project = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Project, lineItems.ProjectID), Project)
                lineItems = FBFunctions.UnMaskFileValues(lineItems, lineItems.ProjectID, DirectCast(Me, Standard))
                lineItemProject.Fields.Fill()
                For Each fld As Field In lineItemProject.Fields
                    If String.IsNullOrEmpty(lineItems.Field(fld.Number)) Then
                        If Not String.IsNullOrEmpty(fld.DefaultValue) Then
                            lineItems.Field(fld.Number) = SetFieldDefaults(fld.DefaultValue)
                        End If
                    End If
                Next
                lineItemProject.Files.Add(lineItems)
                lineItems.Save()
            Next

            Dim nDocument As Document = Nothing
            If htmlForm.EformID > 0 Then
                ' CreateFileOnly eforms stop after the file is saved. Otherwise the document is
                ' built from the eform and the submitted data, using the resolved route and the
                ' anonymous draft, if there is one.
                If Not aEform.CreateFileOnly Then
                    nDocument = Me.AddEformGetDocument(nFile, aEform, htmlForm, htmlForm.RouteID, anonFormDraftHist, ReturnValue)
                    ReturnValue.DocumentID = nDocument.DocumentID

                    'Set access code DocumentID if applicable.
                    If ReturnValue.DocumentID > 0 AndAlso Not String.IsNullOrEmpty(AccessCodeUsed) Then
                        ' An access-code token for this code and eform gets the new DocumentID,
                        ' which ties that code to the submitted document. Only the first matching
                        ' token is updated.
                        Dim ftc As New FormTokenCollection()
                        ftc.Filter.Code = AccessCodeUsed
                        ftc.Filter.EformID = htmlForm.EformID
                        GetCollection(ftc)
                        If Not IsNothing(ftc) Then 'Must have set up on database.
                            If ftc.Count > 0 Then
                                ftc.Item(0).DocumentID = ReturnValue.DocumentID
                                ftc.Item(0).Save()
                                ftc.Dispose()
                                ftc = Nothing
                            End If
                        End If
                    End If
                End If
                Dim logEform As Boolean = False
                ' An audit entry is written for Submission eforms, and for ViewEdit eforms that
                ' point to a related submission form. It records the eform's ID, the current user
                ' and the current time.
                If aEform.UsageType = FBEnumerations.EformUsageType.ViewEdit AndAlso aEform.RelSubmissionFormID > 0 Then
                    logEform = True
                End If
                If aEform.UsageType = FBEnumerations.EformUsageType.Submission OrElse logEform Then
                    Me.LogActivityAudit(aEform.ID, FBEnumerations.ObjectType.Eform, LoggedInUser.UserID, DateTime.Now, FBEnumerations.ChangeLogType.Submission)
                End If
                'Anonymous form.
                If Not anonFormDraftHist Is Nothing AndAlso anonFormDraftHist.DocumentID = 0 Then
                    anonFormDraftHist.DocumentID = ReturnValue.DocumentID
                    SaveObjectItem(anonFormDraftHist)
                End If
            End If
            'Anonymous form.
            If Not currentVisit Is Nothing Then
                'Moving anon info to final eForm.
                For Each afh As AnonFormHist In currentVisit.AnonFormHist
                    ' Every other eform history in the visit is carried into real documents on the
                    ' same file. The draft for the eform being submitted is skipped because it was
                    ' handled above.
                    If Not afh.EformID = htmlForm.EformID Then
                        If afh.DocumentID > 0 Then
                            ' A history that already has a document merges its stored values into
                            ' that document's eform data. Values that differ are overwritten,
                            ' missing keys are added, and Sync persists both kinds of change.
                            Dim nDoc As Document = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Document, afh.DocumentID), Document)
                            nDoc.EformData.Fill()
                            afh.AnonFormData.Filter.AnonFormHistID = afh.AnonFormHistID
                            GetCollection(afh.AnonFormData)
                            For Each afd As AnonFormData In afh.AnonFormData
                                Dim nEform As EformData = nDoc.EformData.FindEformData(afd.Key)
                                If Not nEform Is Nothing Then
                                    'eFormData already exists, possibly overwrite, if still drafting.
                                    If nEform.FieldValue <> afd.Value Then
                                        nEform.FieldValue = afd.Value
                                    End If
                                Else
                                    nEform = nDoc.EformData.AddNew()
                                    nEform.FieldName = afd.Key
                                    nEform.FieldValue = afd.Value
                                    'Need to add new eFormData
                                End If
                            Next
                            nDoc.EformData.Sync()
                        Else
                            'need to submit
                            Dim aEform2 As Eform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, afh.EformID), Eform)
                            ' A history without a document gets a new one with no route. The
                            ' eform's divider is copied into htmlForm first, and that copied
                            ' divider stays in htmlForm for later document creation in this call,
                            ' including attachments and process steps.
                            If Not String.IsNullOrEmpty(aEform2.Divider) Then
                                htmlForm.Divider = aEform2.Divider
                            End If

                            Dim nDocument2 As Document = Nothing
                            nDocument2 = Me.AddEformGetDocument(nFile, aEform2, htmlForm, 0, Nothing, ReturnValue)
                            afh.DocumentID = nDocument2.DocumentID
                            SaveObjectItem(afh)
                            afh.AnonFormData.Filter.AnonFormHistID = afh.AnonFormHistID
                            GetCollection(afh.AnonFormData)
                            For Each afd As AnonFormData In afh.AnonFormData
                                ' The new document receives every stored key/value pair of that
                                ' history as fresh eform data. The history's DocumentID is saved
                                ' before this, so a later submit takes the merge path instead.
                                Dim nEform As EformData = nDocument2.EformData.AddNew()
                                nEform.FieldName = afd.Key
                                nEform.FieldValue = afd.Value
                            Next
                            nDocument2.EformData.Sync()
                        End If

                    End If
                Next
            End If

            ' Attachments are added to the same file without impersonation, because the eform user
            ' or override user is already active. Passing 0 as the file ID is harmless because
            ' nFile is supplied.
            Me.HandleHtml2EformAttachments(htmlForm, nFile, 0, False)

            ' Each process step in StepNumber order creates a document from its own eform and
            ' route on the same file. ReturnValue.DocumentID ends as the last step's document, and
            ' aEform ends as that step's eform.
            If htmlForm.ProcessID > 0 Then
                eProcess = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.EformProcess, htmlForm.ProcessID), EformProcess)
                eProcess.Steps.Filter.EformProcessID = eProcess.ID
                eProcess.Steps.Fill()
                eProcess.Steps.Sort("StepNumber")
                For Each step1 As EformProcessStep In eProcess.Steps
                    aEform = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Eform, step1.EformID), Eform)
                    Dim stepDocument As Document = Me.AddEformGetDocument(nFile, aEform, htmlForm, step1.RouteID, Nothing, ReturnValue)
                    ReturnValue.DocumentID = stepDocument.DocumentID
                Next
            End If

            'Anonymous form.  If started workflow.
            If Not currentVisit Is Nothing AndAlso _
                 Not anonFormDraftHist Is Nothing AndAlso _
                 anonFormDraftHist.DocumentID > 0 Then
                ' After an anonymous submission produces a document, the visit's route path is
                ' checked for its first active routed item. When that item's step has exactly one
                ' task and the task's auto-step action is Move, the task is executed to advance
                ' the workflow.
                If currentVisit.RoutePathID > 0 Then
                    Dim ric As New RoutedItemCollection
                    ric.Filter.RoutePathID = currentVisit.RoutePathID
                    ric.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                    GetCollection(ric)
                    If ric.Count > 0 Then
                        Dim ri As RoutedItem = ric.Item(0)
                        If ri.Status = FBEnumerations.RoutedItemStatus.Active Then
                            Dim rs As RouteStep = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, ri.RouteStepID), RouteStep)
                            rs.RouteStepTasks.Fill()
                            If rs.RouteStepTasks.Count = 1 Then
                                Dim rst As RouteStepTask = rs.RouteStepTasks.Item(0)
                                If rst.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move Then
                                    rst.Execute(ri, "Advancing from HTML2EFORM Submission")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            'Anonymous form.
        Catch ex As Exception
            Throw ex
        Finally
            ' The saved identity is restored on both success and failure, so impersonation and
            ' manual login do not outlive this call. The connection is closed only if it was
            ' opened above.
            Me.m_LoggedInUser = UserTemp
            Me.m_LoggedIn = LoggedInTemp
            If nOpenedDBTemp Then Me.m_DataObject.CloseConnection()
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Takes Data Structure and Populates File Object for Corresponding Eform.
    ''' </summary>
    ''' <returns></returns>
    Public Function HandleHtml2EformAttachments(ByVal Data As FBFunctions.HTML2EformData, ByVal File As File, ByVal FileID As Long, ByVal ImpersonateEformUser As Boolean) As FBFunctions.HTML2EFormResult
        ' FileID in the result is set only when the file is loaded here from FileID. When a File
        ' object is passed in, the result carries only the site URL.
        Dim ReturnValue As FBFunctions.HTML2EFormResult = New FBFunctions.HTML2EFormResult()
        Dim UserTemp As User = Nothing
        Dim LoggedInTemp As Boolean
        Dim nOpenedDBTemp As Boolean

        Try
            nOpenedDBTemp = False
            If Not Me.m_DataObject.IsOpen Then nOpenedDBTemp = Me.m_DataObject.OpenConnection()

            ' Impersonation saves the current user, switches to the eform user and is undone in
            ' Finally. Without it, the caller's current identity is used for every save and route.
            If ImpersonateEformUser Then
                UserTemp = Me.m_LoggedInUser
                LoggedInTemp = Me.m_LoggedIn
                Me.AuthenticateEformUser()
            End If

            ReturnValue.SiteUrl = FBFunctions.GetSiteUrl(Me)

            If IsNothing(File) Then
                File = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.File, FileID), File)
                ReturnValue.FileID = File.FileID
            End If

            ' Attachment keys must be numeric strings, because each key is converted to an integer
            ' index into the parallel lists for name, extension, divider, separator and route. For
            ' example, key "2" reads DocumentName(2) and DocumentRoutes(2), and a non-numeric key
            ' makes Convert.ToInt32 throw.
            For Each item As KeyValuePair(Of String, Byte()) In Data.Attachments

                Dim nDoc As Document = Nothing
                nDoc = File.Documents.AddNew()
                Dim pos As Integer = Convert.ToInt32(item.Key)
                nDoc.BinaryData = Data.Attachments.Item(pos.ToString)

                nDoc.Name = IIf(Data.DocumentName.Item(pos) Is Nothing, String.Empty, Data.DocumentName.Item(pos))
                nDoc.Extension = IIf(Data.DocumentExtension.Item(pos) Is Nothing, String.Empty, Data.DocumentExtension.Item(pos))
                nDoc.FileID = File.ID
                nDoc.Divider = IIf(Data.DocumentDivider.Item(pos) Is Nothing, String.Empty, Data.DocumentDivider.Item(pos))
                nDoc.Separator = IIf(Data.DocumentSeparator.Item(pos) Is Nothing, String.Empty, Data.DocumentSeparator.Item(pos))
                If Data.UserCreatedOverride > 0 Then
                    nDoc.UserCreated = Data.UserCreatedOverride
                End If
                nDoc.Save()

                ' Tag is set after Save and holds the route ID text for the routing pass below.
                ' Documents with an empty route entry keep an empty Tag and are not routed.
                nDoc.Tag = IIf(Data.DocumentRoutes.Item(pos) Is Nothing, String.Empty, Data.DocumentRoutes.Item(pos))
            Next

            If Data.Attachments.Count > 0 Then
                Dim routeID As Long
                ' Every document in the file's collection with a FileID and a non-empty Tag is
                ' routed, not only those added above. Regular and published-process routes take
                ' the document directly, while a process route is resolved to its newest published
                ' revision.
                For Each nDoc As Document In File.Documents
                    If nDoc.FileID > 0 Then
                        If Not String.IsNullOrEmpty(CStr(nDoc.Tag)) Then
                            routeID = 0
                            Dim myRoute As Route
                            Long.TryParse(CStr(nDoc.Tag), routeID)
                            myRoute = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Route, routeID), Route)

                            Select Case myRoute.RouteType
                                Case FBEnumerations.RouteType.Regular, FBEnumerations.RouteType.PublishedProcess
                                    nDoc.Route(routeID)
                                Case FBEnumerations.RouteType.Process
                                    myRoute.Revisions.Filter.LoadDiagram = False
                                    myRoute.Revisions.Fill()
                                    If myRoute.Revisions.Count > 0 Then
                                        Dim myPRR As ProcessRouteRevision = Nothing
                                        ' Among published revisions, the one whose FullVersion
                                        ' parses to the highest decimal wins. For example, "1.2"
                                        ' parses to 1.2 and beats "1.10", which parses to 1.1.
                                        ' Versions that do not parse, or that are 0 or below, are
                                        ' never chosen, and if none qualify the document is not
                                        ' routed.
                                        Dim highVersion As Decimal = 0
                                        Dim tempVersion As Decimal
                                        For Each pr As ProcessRouteRevision In myRoute.Revisions
                                            If Decimal.TryParse(pr.FullVersion, tempVersion) And pr.Published Then
                                                If tempVersion > highVersion Then
                                                    highVersion = tempVersion
                                                    myPRR = pr
                                                End If
                                            End If
                                        Next
                                        If Not myPRR Is Nothing Then
                                            nDoc.Route(myPRR.PublishedRouteID)
                                        End If
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If ImpersonateEformUser Then
                Me.m_LoggedInUser = UserTemp
                Me.m_LoggedIn = LoggedInTemp
            End If

            If nOpenedDBTemp Then Me.m_DataObject.CloseConnection()
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' This method authenticates as the eform user without restoring the previous identity. It
    ''' returns the UTF-8 text of the eform's binary content, but only when the ID belongs to an
    ''' eform whose usage type is SuccessPage. Otherwise it returns an empty string.
    ''' </summary>
    Public Function GetSuccessPageHtmlForEformUser(ByVal eformId As Long) As String
        AuthenticateEformUser()
        Dim EC As New EformCollection
        EC.Filter.EformID = eformId
        EC.Filter.UsageType = FBEnumerations.EformUsageType.SuccessPage
        GetCollection(EC)
        If EC.Count > 0 Then
            Dim sp As Eform = EC.Item(0)
            ' PopulateEform is called before BinaryData is read. The decoded page content depends
            ' on what this call loads.
            sp.PopulateEform()
            Return Encoding.UTF8.GetString(sp.BinaryData)
        End If
        Return String.Empty
    End Function

#End Region

End Class
End Namespace
