' Deletes business objects and writes document binary data through the shared data connector
' m_DataObject, running each request through the same sequence: a read-only guard, a login check,
' a permission check when the connector is local, a cancellable before-event, the data-layer work,
' and an after-event. DeleteObjectItem picks the data-layer delete from the runtime type of the
' object and clears the matching cache table where one applies. For documents, files, records and
' record notifications it first changes status and audit fields, such as the recycle-bin state,
' and puts the old status back if the data layer reports failure. Both methods open the connection
' only when it is closed, and close it again only when they opened it. SaveObjectData accepts only
' Document objects and lets a before-event handler take over the write.
Option Explicit On

Imports System
Imports JalneVan.Data
Imports JalneVan.FBEventArgs
Imports JalneVan.Data.DAL
Imports System.Threading

Namespace Business

    ''' <summary>
    ''' Abstract base class for all business objects
    ''' </summary>
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog

#Region "Events Declarations"

#End Region

#Region "Member Variables"

#End Region

#Region "Public Overridable Methods"

        ''' <summary>
        ''' Delete the passed object item from the database 
        ''' </summary>
        ''' <param name="Sender">Object to delete</param>
        ''' <returns>True if successful, false otherwise</returns>
        Public Overridable Function DeleteObjectItem(ByVal Sender As Object) As Boolean
            ' The read-only guard runs before anything else, so a read-only connector gets no
            ' login check, no events and no changes to the object.
            If Me.m_DataObject.IsReadOnly Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Data connector is read only"), Me)

            ' Must come before the activity-log setup below, which reads LoggedInUser.UserID.
            Me.CheckLoggedIn()

            'security check
            If Me.m_DataObject.Local Then
                ' Permissions are checked only for a local connector; a non-local connector skips
                ' this check. The cast to Base sits outside the Try block, so a Sender that is not
                ' a Base fails here with a plain cast exception rather than an FBException.
                If Not BusinessLevel(CType(Sender, Base), FBEnumerations.ObjectAccessOperation.DelOp, Nothing) Then Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New System.Exception("Could Not Delete"), Me)
            End If

            ' Stays False for any type that matches no branch and for the types mapped straight to
            ' False (Audit, Checkout, DataType, DevKeyMonitoring, FileLabel), so those calls
            ' report failure without touching the database.
            Dim blnRet As Boolean = False

            'raise a before delete event
            Dim eventArgs As New OpEventArgs
            ' A new OpEventArgs is built so handlers start from Cancel = False and an empty
            ' message; any handler can set Cancel to stop the delete.
            eventArgs.IsLocal = Me.m_DataObject.Local
            eventArgs.Cancel = False
            eventArgs.Message = String.Empty
            RaiseEvent FBEvent_Before_Delete_Object(Me, CType(Sender, Base), eventArgs)

            ' A cancelled delete returns False before any data, connection or cache is touched,
            ' and it raises no after-event and writes no audit entry.
            If eventArgs.Cancel Then
                Return blnRet
            End If

            Dim tmpObj As Base = CType(Sender, Base)

            ' Every extended property of the object is flagged for deletion and synced before the
            ' object itself is deleted. This step runs even if the main delete later fails or
            ' throws.
            For Each ep As ExtendedProperty In tmpObj.ExtendedProperties
                ep.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
            Next

            ' Sync is called only when there is at least one extended property, so objects without
            ' any make no extra call.
            If tmpObj.ExtendedProperties.Count > 0 Then
                tmpObj.ExtendedProperties.Sync()
            End If

            ' blnWasClosed records whether this call opened the connection. The Finally block
            ' closes it only in that case, so a connection the caller already opened stays open
            ' for them.
            Dim blnWasClosed As Boolean = False

            If Not Me.m_DataObject.IsOpen Then
                blnWasClosed = Me.m_DataObject.OpenConnection()
            End If

            'creating the activity logging object
            Dim eal As New JalneVan.FBEventArgs.LogActivityEventArgs()
            ' The log data is captured before the type dispatch, while Sender still holds the
            ' values it had before the delete. The audit call after the after-event reads these
            ' fields. ObjectID is sized to one element and holds Sender.ID converted to Int64.
            ReDim eal.ObjectID(0)
            With eal
                .Cancel = False
                .ObjectID(0) = CType(Sender.ID, Global.System.Int64)
                .ObjectType = FBFunctions.GetObjectTypeNumber(Sender)
                .UserID = Me.LoggedInUser.UserID
                .ActivityType = FBEnumerations.ObjectActivityType.Export
            End With

            ' Branches are tested in order and the first TypeOf match wins, so a derived type must
            ' come before its base type or it will take the base type's branch. Most branches call
            ' the matching data-layer delete and then clear that type's cache table, whether or
            ' not the delete succeeded.
            Try
                If TypeOf Sender Is Annotation Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Annotation(CType(Sender, Annotation))
                ElseIf TypeOf Sender Is AnonVisit Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonVisit(CType(Sender, AnonVisit))
                ElseIf TypeOf Sender Is AnonVisitStatus Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonVisitStatus(CType(Sender, AnonVisitStatus))
                ElseIf TypeOf Sender Is AnonFormHist Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonFormHist(CType(Sender, AnonFormHist))
                ElseIf TypeOf Sender Is AnonFormHistStatus Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonFormHistStatus(CType(Sender, AnonFormHistStatus))
                ElseIf TypeOf Sender Is AnonFormData Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonFormData(CType(Sender, AnonFormData))
                ElseIf TypeOf Sender Is AnonResetPasswordToken Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AnonResetPasswordToken(CType(Sender, AnonResetPasswordToken))
                ElseIf TypeOf Sender Is Archive Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Archive(CType(Sender, Archive))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ArchiveCollection)
                ElseIf TypeOf Sender Is Audit Then
                    ' Audit objects are never deleted here; the call just reports False.
                    blnRet = False
                ElseIf TypeOf Sender Is AutomationEvent Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_AutomationEvent(CType(Sender, AutomationEvent))
                ElseIf TypeOf Sender Is Batch Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Batch(CType(Sender, Batch))
                ElseIf TypeOf Sender Is Box Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Box(CType(Sender, Box))
                ElseIf TypeOf Sender Is CAR Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_CAR(CType(Sender, CAR))
                ElseIf TypeOf Sender Is ChecklistDef Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ChecklistDef(CType(Sender, ChecklistDef))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ChecklistDefCollection)
                ElseIf TypeOf Sender Is ChecklistItem Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ChecklistItem(CType(Sender, ChecklistItem))
                ElseIf TypeOf Sender Is Checkout Then
                    blnRet = False
                ElseIf TypeOf Sender Is Dashboard Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Dashboard(CType(Sender, Dashboard))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.DashboardCollection)
                ElseIf TypeOf Sender Is DataType Then
                    blnRet = False
                ElseIf TypeOf Sender Is DevKeyMonitoring Then
                    blnRet = False
                ElseIf TypeOf Sender Is Divider Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Divider(CType(Sender, Divider))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.DividerCollection)
                ElseIf TypeOf Sender Is DocLocation Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_DocLocation(CType(Sender, DocLocation))
                    CacheTable_Clear(FBEnumerations.ObjectType.DocLocationCollection)
                ElseIf TypeOf Sender Is Document Then
                    ' Locking rights and the read-only separator and divider checks run before any
                    ' field is changed, so a failure there leaves the document as it was.
                    CheckLockingRights(Sender)

                    CheckForReadOnlySeparatorAndDivider(CType(Sender, Document))

                    'check if document is locked
                    If Not m_LoggedInUser.Admin AndAlso Not m_LoggedInUser.GroupAdmin Then
                        ' Only non-admin, non-group-admin users reach this check. LockedBy greater
                        ' than zero means the document is locked; a lock held by another user
                        ' blocks the delete. For example, with LockedBy = 7 and a user ID of 5 it
                        ' throws, with LockedBy = 7 and a user ID of 7 it continues, and with
                        ' LockedBy = 0 it continues.
                        If CType(Sender, Document).LockedBy > 0 AndAlso CType(Sender, Document).LockedBy <> LoggedInUser.ID Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.Document_Viewer_DocumentLockException), Me)
                        End If
                    End If

                    Dim docObjectToDelete As Document = CType(Sender, Document)
                    ' Records the deleting user on the object that is passed to the data layer.
                    docObjectToDelete.UserFiled = Me.m_LoggedInUser.UserID

                    'check if document has records
                    If CType(Sender, Document).IsRecordDeclared = 1 And docObjectToDelete.Status <> FBEnumerations.DocumentStatus.RecordsDestruction_Processing Then
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has been declared as a record and cannot be deleted"), Me)
                    End If

                    'Setting the document status to deleted
                    Dim blnIsRecycled As FBEnumerations.DocumentStatus = docObjectToDelete.Status

                    'check to see if the recycle bin is enabled
                    If Me.IsRecycleBinEnabled() Then
                        ' With the recycle bin enabled, deletion has two stages. A normal document
                        ' first goes to Recycled. One already in Recycled, Recycle_Processing,
                        ' QualityControl or RecordsDestruction_Processing goes straight to
                        ' Deleted. For example, an active document becomes Recycled, and deleting
                        ' it again makes it Deleted.
                        If docObjectToDelete.Status = FBEnumerations.DocumentStatus.QualityControl Or docObjectToDelete.Status = FBEnumerations.DocumentStatus.Recycled Or docObjectToDelete.Status = FBEnumerations.DocumentStatus.Recycle_Processing Or docObjectToDelete.Status = FBEnumerations.DocumentStatus.RecordsDestruction_Processing Then
                            docObjectToDelete.Status = FBEnumerations.DocumentStatus.Deleted
                        Else
                            docObjectToDelete.Status = FBEnumerations.DocumentStatus.Recycled
                        End If
                    Else
                        ' With the recycle bin disabled, every document is marked Deleted in one
                        ' step.
                        docObjectToDelete.Status = FBEnumerations.DocumentStatus.Deleted
                    End If

                    ' The data layer receives the document with the status chosen above already
                    ' set.
                    blnRet = Me.m_DataObject.DeleteObjectItem_Document(docObjectToDelete)

                    ' On a False result the in-memory document gets its entry status back, so the
                    ' caller does not see a status that was never stored.
                    If Not blnRet Then
                        'reset original status of the file
                        docObjectToDelete.Status = blnIsRecycled
                    End If

                ElseIf TypeOf Sender Is DocumentComment Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_DocumentComment(CType(Sender, DocumentComment))
                ElseIf TypeOf Sender Is DocumentRel Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_DocumentRel(CType(Sender, DocumentRel))
                ElseIf TypeOf Sender Is DocumentSec Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_DocumentSec(CType(Sender, DocumentSec))
                ElseIf TypeOf Sender Is DocumentSig Then
                    ' The deleting user is stamped only for a local connector; otherwise DelUserID
                    ' is passed on unchanged.
                    If Me.m_DataObject.Local Then
                        CType(Sender, DocumentSig).DelUserID = Me.LoggedInUser.ID
                    End If
                    blnRet = Me.m_DataObject.DeleteObjectItem_DocumentSig(CType(Sender, DocumentSig))
                ElseIf TypeOf Sender Is Eform Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Eform(CType(Sender, Eform))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.EformCollection)
                ElseIf TypeOf Sender Is EformData Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_EformData(CType(Sender, EformData))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.EformDataCollection)
                ElseIf TypeOf Sender Is EformProcess Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_EformProcess(CType(Sender, EformProcess))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.EformProcessCollection)
                ElseIf TypeOf Sender Is EformProcessStep Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_EformProcessStep(CType(Sender, EformProcessStep))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.EformProcessStepCollection)
                ElseIf TypeOf Sender Is FormCategory Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FormCategory(CType(Sender, FormCategory))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FormCategoryCollection)
                ElseIf TypeOf Sender Is ExtendedProperty Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ExtendedProperty(CType(Sender, ExtendedProperty))
                ElseIf TypeOf Sender Is ExtraData Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ExtraData(CType(Sender, ExtraData))
                ElseIf TypeOf Sender Is FBRegexPattern Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FBRegexPattern(CType(Sender, FBRegexPattern))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FBRegexPattern)
                ElseIf TypeOf Sender Is Field Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Field(CType(Sender, Field))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FieldCollection)
                ElseIf TypeOf Sender Is FieldSecurity Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FieldSecurity(CType(Sender, FieldSecurity))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FieldSecurityCollection)
                ElseIf TypeOf Sender Is File Then

                    'Setting the file status to deleted
                    Dim fileToDelete As File = CType(Sender, File)
                    ' Holds the entry status for the restore after the delete, using the same
                    ' two-stage recycle rule as documents.
                    Dim blnIsRecycled As FBEnumerations.FileStatus = fileToDelete.Status

                    ' Locking rights are checked before any status change, so a refusal leaves the
                    ' file unchanged.
                    CheckLockingRights(fileToDelete)

                    'check to see if the recycle bin is enabled
                    If Me.IsRecycleBinEnabled() Then
                        ' A file already in Recycled, Recycle_Processing, QualityControl or
                        ' RecordsDestruction_Processing is marked Deleted; any other file is moved
                        ' to Recycled.
                        If fileToDelete.Status = FBEnumerations.FileStatus.QualityControl Or fileToDelete.Status = FBEnumerations.FileStatus.Recycled Or fileToDelete.Status = FBEnumerations.FileStatus.Recycle_Processing Or fileToDelete.Status = FBEnumerations.FileStatus.RecordsDestruction_Processing Then
                            fileToDelete.Status = FBEnumerations.FileStatus.Deleted
                        Else
                            fileToDelete.Status = FBEnumerations.FileStatus.Recycled
                        End If
                    Else

                        'remove all filePtr object
                        Try
                            ' With the recycle bin disabled, every file whose FilePtr equals this
                            ' file's ID is deleted first. Each one goes straight to the data
                            ' layer, with no events, permission checks or status changes per
                            ' pointer file.
                            Dim FilePtrCollection As New FileCollection()
                            Me.WireCollection(FilePtrCollection)
                            FilePtrCollection.Filter.FilePtr = fileToDelete.ID
                            FilePtrCollection.Fill()
                            For Each fileTmp As File In FilePtrCollection
                                Me.m_DataObject.DeleteObjectItem_File(fileTmp)
                            Next

                        Catch ex As Exception
                            ' Any failure while loading or deleting pointer files stops the
                            ' operation before the file's own status is set, so the main file is
                            ' not deleted.
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not delete FilePtr records.  File not deleted."), Me)
                        End Try

                        fileToDelete.Status = FBEnumerations.FileStatus.Deleted
                    End If

                    ' Records which user changed the file. It is set on both the recycle path and
                    ' the permanent path.
                    fileToDelete.ChangedBy = Me.m_LoggedInUser.UserID
                    blnRet = Me.m_DataObject.DeleteObjectItem_File(fileToDelete)

                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCollection)

                    ' On a False result the file's entry status is restored. The FileCollection
                    ' cache was already cleared above, whatever the result.
                    If Not blnRet Then fileToDelete.Status = blnIsRecycled

                ElseIf TypeOf Sender Is FileComment Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileComment(CType(Sender, FileComment))

                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCommentCollection)
                ElseIf TypeOf Sender Is FileLabel Then
                    blnRet = False
                ElseIf TypeOf Sender Is FileRelation Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileRelation(CType(Sender, FileRelation))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileRelationCollection)

                ElseIf TypeOf Sender Is FileCopyRelationship Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileCopyRelationship(CType(Sender, FileCopyRelationship))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipCollection)
                ElseIf TypeOf Sender Is FileCopyRelationshipMatch Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileCopyRelationshipMatch(CType(Sender, FileCopyRelationshipMatch))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipMatchCollection)
                ElseIf TypeOf Sender Is FileCopyRelationshipMapping Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileCopyRelationshipMapping(CType(Sender, FileCopyRelationshipMapping))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipMappingCollection)

                ElseIf TypeOf Sender Is FileSecurity Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FileSecurity(CType(Sender, FileSecurity))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FileSecurityCollection)
                ElseIf TypeOf Sender Is FormToken Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FormToken(CType(Sender, FormToken))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FormTokenCollection)
                ElseIf TypeOf Sender Is FormsReportStructure Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FormsReportStructure(CType(Sender, FormsReportStructure))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureCollection)
                ElseIf TypeOf Sender Is FormsReportStructureItem Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FormsReportStructureItem(CType(Sender, FormsReportStructureItem))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureItemCollection)
                ElseIf TypeOf Sender Is FormsReportStructureConfig Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FormsReportStructureConfig(CType(Sender, FormsReportStructureConfig))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureConfigCollection)
                ElseIf TypeOf Sender Is Group Then

                    ' Group deletions carry who deleted the group and when, set just before the
                    ' data-layer call.
                    CType(Sender, Group).LastUpdatedBy = Me.LoggedInUser.UserID
                    CType(Sender, Group).LastUpdated = Now()

                    blnRet = Me.m_DataObject.DeleteObjectItem_Group(CType(Sender, Group))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.GroupCollection)
                ElseIf TypeOf Sender Is Integration.Integration Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Integration(CType(Sender, Integration.Integration))
                ElseIf TypeOf Sender Is Integration.IntegrationResource Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_IntegrationResource(CType(Sender, Integration.IntegrationResource))
                ElseIf TypeOf Sender Is Integration.IntegrationParam Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_IntegrationParam(CType(Sender, Integration.IntegrationParam))
                ElseIf TypeOf Sender Is IPAddressRange Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_IPAddressRange(CType(Sender, IPAddressRange))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.IPAddressRangeCollection)
                ElseIf TypeOf Sender Is ProjectLabel Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Label(CType(Sender, ProjectLabel))
                ElseIf TypeOf Sender Is Monitor Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Monitor(CType(Sender, Monitor))
                ElseIf TypeOf Sender Is Overlay Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Overlay(CType(Sender, Overlay))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.OverlayCollection)
                ElseIf TypeOf Sender Is Page Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Page(CType(Sender, Page))
                ElseIf TypeOf Sender Is Plugin Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Plugin(CType(Sender, Plugin))
                ElseIf TypeOf Sender Is ProcessRouteRevision Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ProcessRouteRevision(CType(Sender, ProcessRouteRevision))
                ElseIf TypeOf Sender Is Project Then

                    ' As for groups, the deleting user and the time are stamped on the project
                    ' before it is passed to the data layer.
                    CType(Sender, Project).LastUpdatedBy = Me.LoggedInUser.UserID
                    CType(Sender, Project).LastUpdated = Now()

                    blnRet = Me.m_DataObject.DeleteObjectItem_Project(CType(Sender, Project))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ProjectCollection)
                ElseIf TypeOf Sender Is Policy Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Policy(CType(Sender, Policy))
                ElseIf TypeOf Sender Is PolicyRule Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_PolicyRule(CType(Sender, PolicyRule))
                ElseIf TypeOf Sender Is Record Then
                    ' A record is deleted by moving it to InActive and stamping the modifying
                    ' user. prevStatus allows the status to be put back on failure.
                    Dim recToDelete As Record = CType(Sender, Record)
                    Dim prevStatus As FBEnumerations.RecordStatus = recToDelete.Status

                    recToDelete.Status = FBEnumerations.RecordStatus.InActive
                    recToDelete.UserModified = Me.LoggedInUser.UserID

                    'removing the document from the base64 column
                    Dim docToDelete As Document = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Document, recToDelete.DocumentID), Document)

                    If Not docToDelete Is Nothing Then
                        docToDelete.BinaryData = Nothing
                        DeleteObjectItem(docToDelete)
                        ' The document is disposed once its recursive delete returns, because it
                        ' was loaded only for this deletion.
                        docToDelete.Dispose()
                    End If

                    ' The record is deleted only after its document has been handled.
                    blnRet = Me.m_DataObject.DeleteObjectItem_Record(CType(Sender, Record))

                    If Not blnRet Then
                        'reset original status of the file
                        recToDelete.Status = prevStatus
                    Else
                        'removing the record file to the records destruction folder
                        If Not recToDelete.RetainRecordFile And recToDelete.RemainingRecordInFile = 0 Then
                            Dim tmpFile As File = CType(Me.GetObjectItem(FBEnumerations.ObjectType.File, recToDelete.FileID), File)
                            If Not tmpFile Is Nothing Then
                                ' The status is set before Delete is called. If that call comes
                                ' back through the File branch of this method,
                                ' RecordsDestruction_Processing makes it Deleted rather than
                                ' Recycled when the recycle bin is on.
                                tmpFile.Status = FBEnumerations.FileStatus.RecordsDestruction_Processing
                                tmpFile.Delete()
                            End If
                        End If

                    End If

                ElseIf TypeOf Sender Is RecordNotification Then
                    ' Mirrors the Record branch without the document and file steps: the
                    ' notification is made InActive, stamped with the user, and restored to
                    ' prevStatus on failure.
                    Dim recToDelete As RecordNotification = CType(Sender, RecordNotification)
                    Dim prevStatus As FBEnumerations.RecordNotificationStatus = recToDelete.Status

                    recToDelete.Status = FBEnumerations.RecordNotificationStatus.InActive
                    recToDelete.UserModified = Me.LoggedInUser.UserID

                    blnRet = Me.m_DataObject.DeleteObjectItem_RecordNotification(CType(Sender, RecordNotification))

                    If Not blnRet Then
                        'reset original status of the record notification
                        recToDelete.Status = prevStatus
                    End If
                ElseIf TypeOf Sender Is Reason Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Reason(CType(Sender, Reason))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ReasonCollection)
                ElseIf TypeOf Sender Is Report Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Report(CType(Sender, Report))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportCollection)
                ElseIf TypeOf Sender Is ReportParm Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ReportParm(CType(Sender, ReportParm))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportParmCollection)
                ElseIf TypeOf Sender Is ReportSort Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ReportSort(CType(Sender, ReportSort))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportSortCollection)
                ElseIf TypeOf Sender Is Request Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Request(CType(Sender, Request))
                ElseIf TypeOf Sender Is Route Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Route(CType(Sender, Route))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteCollection)
                ElseIf TypeOf Sender Is RoutedItem Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_RoutedItem(CType(Sender, RoutedItem))
                ElseIf TypeOf Sender Is RouteStep Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_RouteStep(CType(Sender, RouteStep))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepCollection)
                ElseIf TypeOf Sender Is RouteStepChecklist Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_RouteStepChecklist(CType(Sender, RouteStepChecklist))
                ElseIf TypeOf Sender Is RouteStepTask Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_RouteStepTask(CType(Sender, RouteStepTask))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepTaskCollection)
                ElseIf TypeOf Sender Is Scope Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Scope(CType(Sender, Scope))
                ElseIf TypeOf Sender Is SearchPortalAccessCode Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_SearchPortalAccessCode(CType(Sender, SearchPortalAccessCode))
                ElseIf TypeOf Sender Is SearchPortalField Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_SearchPortalField(CType(Sender, SearchPortalField))
                ElseIf TypeOf Sender Is SecurityHeader Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_SecurityHeader(CType(Sender, SecurityHeader))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.SecurityHeaderCollection)
                ElseIf TypeOf Sender Is Separator Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Separator(CType(Sender, Separator))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.SeparatorCollection)
                ElseIf TypeOf Sender Is Server Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Server(CType(Sender, Server))
                ElseIf TypeOf Sender Is ServerGroup Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ServerGroup(CType(Sender, ServerGroup))
                ElseIf TypeOf Sender Is Stamp Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Stamp(CType(Sender, Stamp))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.StampCollection)
                ElseIf TypeOf Sender Is User Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_User(CType(Sender, User))
                ElseIf TypeOf Sender Is Vendor Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Vendor(CType(Sender, Vendor))
                ElseIf TypeOf Sender Is VisualReport Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_VisualReport(CType(Sender, VisualReport))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.VisualReportCollection)
                ElseIf TypeOf Sender Is RouteStepFieldUpdate Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_RouteStepFieldUpdate(CType(Sender, RouteStepFieldUpdate))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepFieldUpdateCollection)
                ElseIf TypeOf Sender Is Widget Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Widget(CType(Sender, Widget))
                ElseIf TypeOf Sender Is Word Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Word(CType(Sender, Word))
                ElseIf TypeOf Sender Is ScheduledJob Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ScheduledJob(CType(Sender, ScheduledJob))
                ElseIf TypeOf Sender Is ScheduledJobExec Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ScheduledJobExec(CType(Sender, ScheduledJobExec))
                ElseIf TypeOf Sender Is Template Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_Template(CType(Sender, Template))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.TemplateCollection)
                ElseIf TypeOf Sender Is UserGridSetting Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_UserGridSetting(CType(Sender, UserGridSetting))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.UserGridSettingsCollection)
                ElseIf TypeOf Sender Is UserSetting Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_UserSetting(CType(Sender, UserSetting))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.UserSettingsCollection)
                ElseIf TypeOf Sender Is FBSamlConfiguration Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_FBSamlConfiguration(CType(Sender, FBSamlConfiguration))
                    'remove from cache
                    CacheTable_Clear(FBEnumerations.ObjectType.FBSamlConfiguration)
                ElseIf TypeOf Sender Is ExternalDocument Then
                    blnRet = Me.m_DataObject.DeleteObjectItem_ExternalDocument(CType(Sender, ExternalDocument))
                    CacheTable_Clear(FBEnumerations.ObjectType.ExternalDocument)
                End If

            Catch FBEx As FBException
                ' FBExceptions from the checks and branches above are passed up without being
                ' wrapped again.
                Throw FBEx
            Catch Ex As Exception
                ' Any other exception, including failures in the data layer or in the cache
                ' clears, is wrapped with Data_Commit_Error and the original as its inner
                ' exception.
                Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, Ex, Me)
            Finally
                ' Runs on success, failure and exception alike, but closes only a connection this
                ' call opened.
                If blnWasClosed Then
                    Me.m_DataObject.CloseConnection()
                End If
            End Try

            ' A fresh argument object is used for the after-event. It is raised after every delete
            ' that was not cancelled and did not throw, even when the result is False.
            eventArgs = New OpEventArgs()
            eventArgs.IsLocal = Me.m_DataObject.Local
            eventArgs.Message = String.Empty
            RaiseEvent FBEvent_After_Delete_Object(Me, CType(Sender, Base), eventArgs)

            Try
                ' Activity audit is written only for a local connector, using the values captured
                ' before the delete. Any exception from it is ignored, so audit problems never
                ' change the returned result.
                If Me.m_DataObject.Local Then
                    Me.LogActivityAudit(eal.ObjectID, eal.ObjectType, eal.UserID, Date.Now(), JalneVan.FBEnumerations.ChangeLogType.Delete)
                End If
            Catch ex As Exception
            End Try

            ' True only when the selected data-layer delete reported success.
            Return blnRet
        End Function

        ''' <summary>
        ''' Save binary data for the passed object to the database
        ''' </summary>
        ''' <param name="Obj">Object that binary data belongs to</param>
        ''' <param name="Bytes">Array of byte data to write</param>
        ''' <param name="ByteOffset">The index of the bytes array to start the write</param>
        ''' <returns>ID of the object if successful, zero otherwise</returns>
        Public Overridable Function SaveObjectData(ByVal Obj As Object, ByVal Bytes() As Byte, ByVal ByteOffset As Long) As Long
            ' Same guard order as DeleteObjectItem: read-only first, then login, then a SaveOp
            ' permission check for a local connector.
            If Me.m_DataObject.IsReadOnly Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Data connector is read only"), Me)

            Me.CheckLoggedIn()


            'security check
            If Me.m_DataObject.Local Then
                ' The cast to Base sits outside the Try, so a non-Base Obj fails here with a cast
                ' exception before any event is raised.
                If Not BusinessLevel(CType(Obj, Base), FBEnumerations.ObjectAccessOperation.SaveOp, Nothing) Then Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New System.Exception("Could Not Save"), Me)
            End If

            ' Stays 0 on cancel and when a handler takes over the write, because only the
            ' data-layer call below assigns it.
            Dim lngRet As Long = 0

            'raise a before save event
            Dim BeforeSaveDataEventArgs As New DataOpEventArgs
            BeforeSaveDataEventArgs.IsLocal = Me.m_DataObject.Local
            BeforeSaveDataEventArgs.Cancel = False
            BeforeSaveDataEventArgs.Handled = False
            ' Handlers see the same byte array and offset that would be written, so they can do
            ' the write themselves.
            BeforeSaveDataEventArgs.Bytes = Bytes
            BeforeSaveDataEventArgs.ByteOffset = ByteOffset
            BeforeSaveDataEventArgs.Message = String.Empty
            RaiseEvent FBEvent_Before_Save_Data(Me, CType(Obj, Base), BeforeSaveDataEventArgs)

            ' A cancelled save returns 0 with no connection opened and no after-event raised.
            If BeforeSaveDataEventArgs.Cancel Then
                Return 0
            End If

            ' When a handler sets Handled, the database write is skipped but the after-event is
            ' still raised, and 0 is returned.
            If Not BeforeSaveDataEventArgs.Handled Then

                Dim blnWasClosed As Boolean = False

                ' The same ownership rule as in the delete: the connection is opened only if
                ' closed and closed only by this call.
                If Not Me.m_DataObject.IsOpen Then
                    blnWasClosed = Me.m_DataObject.OpenConnection()
                End If

                Try

                    ' Only a Document has a binary-data write in the data layer. ByteOffset is the
                    ' starting index into Bytes, as documented above.
                    If TypeOf Obj Is Document Then
                        lngRet = Me.m_DataObject.SaveBinaryData(CType(Obj, Document), Bytes, ByteOffset)
                    Else
                        ' This exception is caught by the handler just below and wrapped again as
                        ' Data_Commit_Error, so callers see that code with this one as its inner
                        ' exception.
                        Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Type_Not_Assigned, New System.Exception("Object is not of type document."), Me)
                    End If
                Catch Ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, Ex, Me)
                Finally
                    If blnWasClosed Then
                        Me.m_DataObject.CloseConnection()
                    End If
                End Try
            End If

            ' The after-event gets fresh arguments, not the ones the before-event handlers may
            ' have changed.
            Dim eventArgs = New DataOpEventArgs
            eventArgs.IsLocal = Me.m_DataObject.Local
            eventArgs.Message = String.Empty
            RaiseEvent FBEvent_After_Save_Data(Me, CType(Obj, Base), eventArgs)

            ' Returns the ID reported by SaveBinaryData, or 0 if the write was cancelled or
            ' handled by an event.
            Return lngRet
        End Function

#End Region

    End Class

End Namespace
