Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region "Private Variables"
#End Region

#Region "Security"
    ''' <summary>
    ''' Returns True when the signed-in user may perform Op on Obj. The rules are tried in order and
    ''' the first Return wins. Types with no rule of their own fall through to the group rights of
    ''' the project that owns them. Anything not granted there is False.
    ''' </summary>
    Private Function BusinessLevel(ByVal Obj As Base, ByVal Op As FBEnumerations.ObjectAccessOperation, Optional AssociateCollection As BaseCollection = Nothing) As Boolean

        ' Admin skips every rule, including the stack walk.
        If Me.LoggedInUser.Admin Then
            Return True
        End If

        ' Walk back through the stack
        Dim Stack As New StackTrace
        Dim F As StackFrame
        Dim M As System.Reflection.MethodBase
        Dim I As Integer = 0
        Dim NS As String
        F = Stack.GetFrame(I)
        M = F.GetMethod
        Dim SelfName As String = M.Name
        ' The walk starts at frame 1, the direct caller, and moves outward. It stops after the
        ' first frame whose declaring type's full name does not start with "JalneVan", and that
        ' frame is still checked. When the stack runs out, GetFrame returns Nothing, the next call
        ' throws, and the Catch leaves the loop so the type rules below decide.
        Do
            Try

                I += 1
                F = Stack.GetFrame(I)
                M = F.GetMethod

                If IsNothing(M.ReflectedType) Then
                    Continue Do
                End If

                NS = M.ReflectedType.FullName

                'So, this code was previously only ever checking two things:
                '  SysAdmin? -> True
                '  Is this a BOI request?  (the calling method will contain it's own security)
                Dim MName As String = M.Name

                ' A method name starting with "FBEvent_" anywhere in the walked frames grants
                ' access at once, before any check on the object's type.
                If MName.StartsWith("FBEvent_") Then
                    Return True
                End If

                ' A frame with the same name as this method is a nested check. The outer call has
                ' already walked the stack, so the walk ends there and the type rules decide.
                If MName = SelfName Then
                    Exit Do
                End If

                ' Any walked frame with one of these names, or a name in
                ' m_BusinessLevelBypassList, grants access. If the list is Nothing, Contains
                ' throws, the Catch ends the walk, and the type rules decide.
                If MName = "RouteNext" Or
                    MName = "RouteCancel" Or
                    MName = "GetObjectData" Or
                    MName = "GetBinaryData" Or
                    MName = "LockUser" Or
                    MName = "ChangeFPUserPassword" Or
                    MName = "RouteReassign" Or
                    MName = "Diagram_Debug_Start" Or
                    MName = "DebugResumeButtonClick" Or
                    m_BusinessLevelBypassList.Contains(MName) Then
                    Return True
                End If
            Catch
                Exit Do
            End Try

        Loop Until NS.StartsWith("JalneVan") = False

        If TypeOf Obj Is ExtendedProperty Then
            ' An ExtendedProperty is judged as its owner with the same Op. AssociateCollection is
            ' not passed on.
            Dim owner As Object = Me.GetObjectItem(CType(CType(Obj, ExtendedProperty).OwnerType, FBEnumerations.ObjectType), CType(Obj, ExtendedProperty).OwnerID)
            Return BusinessLevel(CType(owner, Base), Op)
        End If

        Dim Proj As Project
        Dim Grp As Group
        Dim RI As Base

        RI = Nothing
        If Op = FBEnumerations.ObjectAccessOperation.GetDatasetOp Then
            ' GetDatasetOp is a misuse here and raises an error instead of returning False.
            Throw New FBException(FBEnumerations.ErrorCodes.Data_Validate_Custom_Error, New Exception("Do not call ObjectAccess with a Base Object for GetDatasetOp"), Me)
        End If

        If TypeOf Obj Is Vendor Then

            ' Vendors depend only on AccessAdmin.
            Return m_LoggedInUser.AccessAdmin

        End If

        If TypeOf Obj Is Group Then
            'WorkFlowAdmin
            If m_LoggedInUser.AccessAdmin() Then

                Return True

            End If
            Dim DestGroup As Group = CType(Obj, Group)
            Dim DestGroupID As Long = DestGroup.GroupID
            Dim CurrentGroup As Group
            ' Members who are not group admin are refused at once. Group admins are allowed only
            ' for a group ID above 0. Non-members go on to the checks below.
            If m_LoggedInUser.Groups.Filled = False Then m_LoggedInUser.Groups.Fill()
            CurrentGroup = m_LoggedInUser.Groups.FindGroup(DestGroupID)
            If IsNothing(CurrentGroup) = False Then
                If CurrentGroup.GroupAdmin() = False Then

                    Return False

                ElseIf CurrentGroup.GroupAdmin() = True AndAlso DestGroupID > 0 Then

                    Return True

                End If
            End If
            Dim CheckedGroup As Group = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Group, DestGroupID), Group)
            ' The stored group is compared with the object being checked. This stops a
            ' non-AccessAdmin from saving a changed ProjectAdmin flag. A group with no saved copy
            ' is not handled here.
            If DestGroup.ProjectAdmin <> CheckedGroup.ProjectAdmin() Then
                Return False
            End If

            If TypeOf AssociateCollection Is SyncGroupProjectCollection Then
                ' Syncing projects onto a group is refused if any project in the collection has a
                ' nonzero SyncFlag. If none does, it is allowed.
                Dim HasSyncedProjects As Boolean = CType(AssociateCollection, IEnumerable).Cast(Of Project)().Any(Function(p) p.SyncFlag <> 0)
                Return Not HasSyncedProjects
            End If

        End If

        ' Only Admin gets past these types; for everyone else they are always refused.
        If TypeOf Obj Is Setting _
            Or TypeOf Obj Is Monitor _
            Or TypeOf Obj Is Report _
            Or TypeOf Obj Is ReportParm _
            Or TypeOf Obj Is ReportSort _
            Or TypeOf Obj Is ScheduledJob _
            Or TypeOf Obj Is ScheduledJobExec Then

            Return False

        End If

        If TypeOf Obj Is Document Or TypeOf Obj Is Word Or TypeOf Obj Is Page Then


            Dim WorkingDocument As Document = Nothing

            If TypeOf Obj Is Document Then
                WorkingDocument = DirectCast(Obj, Document)
            ElseIf TypeOf Obj Is Word Then
                If TypeOf Obj.Parent Is Document Then
                    WorkingDocument = Obj.Parent
                Else
                    If DirectCast(Obj, Word).DocumentID > 0 Then
                        WorkingDocument = Me.GetObjectItem(FBEnumerations.ObjectType.Document, DirectCast(Obj, Word).DocumentID)
                    End If
                End If
            ElseIf TypeOf Obj Is Page Then
                If TypeOf Obj.Parent Is Document Then
                    WorkingDocument = Obj.Parent
                Else
                    If DirectCast(Obj, Page).DocumentID > 0 Then
                        WorkingDocument = Me.GetObjectItem(FBEnumerations.ObjectType.Document, DirectCast(Obj, Page).DocumentID)
                    End If
                End If
            End If

            If WorkingDocument Is Nothing Then
                ' The parent is not loaded.  So no access.
                Return False
            End If

            ' With the owning document found, access is granted only when all four conditions
            ' hold. Otherwise the object falls through to the project group rights below. And does
            ' not short-circuit, so CheckIndexingRights always runs.
            If WorkingDocument.RelProjectID >= 0 And _
                Me.CheckIndexingRights(WorkingDocument) = True And _
                WorkingDocument.DocPtr = 0 And _
                WorkingDocument.FileID >= 0 Then

                Return True

            End If

        End If

        ' A string Tag of "SEC_BYPASS" skips every rule below this point. The admin, Vendor,
        ' Group, Setting and Document rules above still apply.
        If TypeOf Obj Is Base AndAlso Obj.Tag IsNot Nothing AndAlso TypeOf Obj.Tag Is String AndAlso Obj.Tag = "SEC_BYPASS" Then

            Return True

        End If

        If TypeOf Obj Is User Then

            Dim TestUser As User = CType(Obj, User)

            If Me.LoggedInUser.AccessAdmin Then
                ' The stored copy and the in-memory object are both tested, so an AccessAdmin can
                ' neither manage an admin nor make a user admin. All other users are allowed.
                Dim G As User = CType(GetObjectItem(FBEnumerations.ObjectType.User, TestUser.UserID), User)

                If G.Admin Or TestUser.Admin Then
                    Return False
                Else
                    Return True
                End If
            End If

            If TypeOf AssociateCollection Is Clipboard OrElse TypeOf AssociateCollection Is SubDividerClipboard Then
                'anyone can use the clipboard
                Return True
            End If

            If TypeOf AssociateCollection Is SyncUserGroupCollection Then
                'no one can sync groups
                'unless they are a siteadmin or accessadmin
                If Me.LoggedInUser.Admin = True OrElse Me.LoggedInUser.AccessAdmin = True Then
                    Return True
                Else
                    'if this is a site admin trying to add groups to a user...self sync only
                    For Each grp2 As Group In AssociateCollection
                        Dim notFound As Boolean = True
                        Dim hasAdmin As Boolean = False
                        For Each l As Group In Me.LoggedInUser.Groups
                            If grp2.ID = l.ID Then
                                hasAdmin = True
                                If grp2.GroupAdmin = True AndAlso l.GroupAdmin = False Then
                                    notFound = False
                                End If
                                Exit For
                            End If
                        Next
                        If hasAdmin = False Then
                            Return False
                        Else
                            If notFound = False Then
                                Return False
                            End If
                        End If
                    Next
                End If
                Return True

            Else
                ' When users save themselves, Admin and AccessAdmin are copied from the signed-in
                ' user so the saved object cannot carry raised flags. A locked self-record is
                ' allowed without this copy. Users other than oneself fall through to the project
                ' checks.
                If TestUser.UserID = Me.LoggedInUser.UserID Then
                    If TestUser.m_Locked = True Then
                        Return True
                    End If
                    TestUser.Admin = Me.LoggedInUser.Admin
                    TestUser.AccessAdmin = Me.LoggedInUser.AccessAdmin
                    Return True
                End If
            End If

        End If

        If TypeOf Obj Is Stamp Then
            'If user has AccessAdmin
            If Me.LoggedInUser.AccessAdmin = True Then
                Return True
            Else
                ' Without AccessAdmin, a stamp with UserID 0, -1 or the user's own ID is refused
                ' here. Any other stamp falls through to the project rights.
                If CType(Obj, Stamp).UserID = 0 Or CType(Obj, Stamp).UserID = -1 Or CType(Obj, Stamp).UserID = Me.LoggedInUser.UserID Then
                    Return False
                End If
            End If
        End If

        If TypeOf Obj Is Plugin Then

            Dim Plugin As Plugin = CType(Obj, Plugin)

            ' A plugin with a ProjectID other than 0 falls through to its project's group rights.
            If Plugin.ProjectID = 0 Then
                'no one can access a plugin with a projectID of 0
                Return False
            End If

        End If

        If TypeOf Obj Is Widget Then

            Return False

        End If

        If TypeOf Obj Is Dashboard Then

            Dim Dashboard As Dashboard = CType(Obj, Dashboard)

            ' Users' own dashboards and settings are allowed. Those of other users fall through to
            ' the project rights.
            If Dashboard.UserID = Me.LoggedInUser.UserID Then Return True

        End If

        If TypeOf Obj Is UserSetting Then

            Dim UserSetting As UserSetting = CType(Obj, UserSetting)

            If UserSetting.UserID = Me.LoggedInUser.UserID Then Return True

        End If

        If TypeOf Obj Is Server Then

            Return False

        End If

        If TypeOf Obj Is ServerGroup Then

            Return False

        End If

        If TypeOf Obj Is ExtendedProperty Then

            Dim extProp As ExtendedProperty = CType(Obj, ExtendedProperty)
            Dim ownerType As FBEnumerations.ObjectType = extProp.OwnerType
            If ownerType = FBEnumerations.ObjectType.Server Then 'no one can access server ExtProps from the back end.
                Return False
            End If

        End If

        ' These types are always allowed once the checks above are passed.
        If TypeOf Obj Is AnonVisit _
            Or TypeOf Obj Is AnonVisitStatus _
            Or TypeOf Obj Is AnonFormHist _
            Or TypeOf Obj Is AnonFormHistStatus _
            Or TypeOf Obj Is AnonFormData _
            Or TypeOf Obj Is AnonResetPasswordToken Then
            Return True

        End If

        If TypeOf Obj Is Project Then
            Dim P As Project = CType(Obj, Project)
            ' A project itself needs ProjectAdmin in the applied group or RecordAdministrator
            ' rights. No finer group right applies.
            Grp = Me.GetAppliedGroup(Me.LoggedInUser.UserID, P.ProjectID)

            'for the project to be accessed the user should be a Proj/Site Admin for this Project, or have Record Management Rights
            If Grp.ProjectAdmin Then
                Return True
            ElseIf Me.LoggedInUser.RecordManagementRights() = FBEnumerations.RecordManagementRights.RecordAdministrator Then
                Return True
            Else
                Return False
            End If

        Else
            'Find the related Project or BOI
            ' First, figure out if the calling method is a BOI call, and record access will be managed in those classes.  They manage 
            If TypeOf Obj Is AutomationEvent Then 'route assignment item does not have a routeid yet...of course we need to be able to get it.
                ' The event is checked as its routed item, looked up by RoutedItemID.
                Obj = GetObjectItem(FBEnumerations.ObjectType.RoutedItem, CType(Obj, AutomationEvent).RoutedItemID)
            End If

            If TypeOf Obj Is RoutedItem Then
                'in the case of single/parallel steps it's either AddSet or Save
                'in the case of multi steps it's always multimove
                'in workspaces the flow is to load the routeditem, then change data
                'note that items that are completed that you can access do not have routes assigned to them
                '   or may have had their routes canceled.
                'to receive the item:
                '   check access without routes up high (GetRouteAssignmentList)
                '   load routes objects at give.aspx level
                If CType(Obj, RoutedItem).UserID = Me.LoggedInUser.UserID OrElse
                    CType(Obj, RoutedItem).RouteID = 0 Then
                    Return True
                End If

                Dim RoutItem As RoutedItem = CType(Obj, RoutedItem)
                Dim [Step] As RouteStep = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, RoutItem.RouteStepID), RouteStep)

                ' Deleting from a MultiAll step is allowed for any user.
                If [Step].StepType = FBEnumerations.RouteStepType.MultiAll AndAlso
                    Op = FBEnumerations.ObjectAccessOperation.DelOp Then Return True

                'the following code handles access rights before the routed item is affected
                If RoutItem.RoutedObjectType = FBEnumerations.ObjectType.Document Or
                    RoutItem.RoutedObjectType() = FBEnumerations.ObjectType.File Or
                    RoutItem.RoutedObjectType = FBEnumerations.ObjectType.Box Then

                    ' Only Document, File and Box routed items go on. From here on they are judged
                    ' as the routed object. RI keeps the routed item for the WorkFlowInit rule
                    ' further down.
                    RI = RoutItem
                    Obj = RoutItem.GetRoutedItemObject()
                Else
                    Return False
                End If
            End If

            If TypeOf Obj Is FileSecurity OrElse TypeOf Obj Is FieldSecurity Then
                If LoggedInUser.AccessAdmin OrElse LoggedInUser.GroupAdmin Then
                    Return True
                End If
            End If

            If TypeOf Obj Is UserGridSetting Then
                If Me.LoggedInUser.AccessAdmin Then
                    Return True
                Else
                    If CType(Obj, UserGridSetting).UserID = Me.LoggedInUser.UserID Then
                        Return True
                    End If
                End If
            End If

            If TypeOf Obj Is FormToken Then
                ' Only codes whose Status is Used are allowed here. Others fall through to the
                ' project rights.
                If CType(Obj, FormToken).Status = FBEnumerations.AccessCodeStatus.Used Then
                    Return True
                End If
            End If

            If TypeOf Obj Is SearchPortalAccessCode Then
                If CType(Obj, SearchPortalAccessCode).Status = FBEnumerations.AccessCodeStatus.Used Then
                    Return True
                End If
            End If

            If TypeOf Obj Is FormsReportStructure Or TypeOf Obj Is FormsReportStructureItem Then
                Return True
            End If

            If TypeOf Obj Is DevKeyMonitoring Then
                Return True
            End If

            If TypeOf Obj Is SearchPortalField Then
                ' Only the user whose ID matches the "SearchPortalUser" setting is allowed here.
                ' An empty or non-numeric setting grants nothing and falls through. Settings are
                ' refilled on every check.
                If TypeOf Me.LoggedInUser.Parent Is BaseBusiness Then
                    Dim biz As BaseBusiness = CType(Me.LoggedInUser.Parent, BaseBusiness)
                    biz.Settings.Fill()
                    Dim userIDstr As String = biz.Settings.GetPropertyValue("SearchPortalUser")
                    Dim userID As Long = 0
                    If Long.TryParse(userIDstr, userID) Then
                        If Me.LoggedInUser.UserID = userID Then
                            Return True
                        End If
                    End If
                End If
            End If

            If TypeOf Obj Is Record Then
                Return True
            End If
            If TypeOf Obj Is SubDivider Then
                Return True
            End If
            If TypeOf Obj Is RecordNotification Then
                Return True
            End If
            If TypeOf Obj Is ErrorLogEntry Then
                Return True
            End If
            If TypeOf Obj Is Policy Then
                'only RecordAdmins can access policies
                If LoggedInUser.RecordManagementRights() = FBEnumerations.RecordManagementRights.RecordAdministrator Then
                    Return True
                Else
                    Return False
                End If
            End If
            If TypeOf Obj Is PolicyRule Then
                'only RecordAdmins can access policyRules
                If LoggedInUser.RecordManagementRights() = FBEnumerations.RecordManagementRights.RecordAdministrator Then
                    Return True
                Else
                    Return False
                End If
            End If

            Dim O As Object
            Dim PID As Long
            Dim PType As FBEnumerations.ObjectType

            Dim ParentCollection As New Collection
            ' Climbs parent links through the cache until a Project is reached. Reaching the
            ' business object means the chain ended without a project. That is refused, except for
            ' FBRegexPattern.
            Me.GetBaseObjectParentIDs(Obj, PID, PType)
            O = Me.GetCacheObjectParent(Obj, ParentCollection, PID, PType)
            Do While TypeOf O Is Project = False
                If TypeOf O Is BaseBusiness Then
                    'Parent or 2nd Parent may no longer be linked
                    If TypeOf Obj Is FBRegexPattern Then
                        Return True
                    End If
                    Return False
                Else
                    Me.GetBaseObjectParentIDs(CType(O, Base), PID, PType)
                    O = Me.GetCacheObjectParent(CType(O, Base), ParentCollection, PID, PType)
                End If
            Loop
            Proj = CType(O, Project)

            ' From here on, the group applied to this user on the owning project decides.
            Grp = Me.GetAppliedGroup(Me.LoggedInUser.UserID, Proj.ProjectID)

            'WHEW!! Finally!!!  We should now have a populated User object,
            'a populated Project instance and a populated Group instance.
            'So, now we can check record security down here.

            'first check if the user is proj/site admin of this project
            If Grp.ProjectAdmin() Then
                'anything goes if they are a ProjectAdmin
                Return True
            Else 'check the user security

                'User has annotation permissions
                If TypeOf Obj Is Annotation Then
                    If Grp.AddAndSaveAnnotations Then
                        Return True
                    End If
                End If

                'For File Tracking Checkouts - 7-20-06
                If TypeOf Obj Is Checkout Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp And Grp.FileTracking Then
                        If CType(Obj, Checkout).UserID = Me.LoggedInUser.UserID Then
                            Return True
                        ElseIf CType(Obj, Checkout).UserID <> Me.LoggedInUser.UserID And Grp.FileTransfer Then
                            Return True
                        End If
                    End If

                End If

                If TypeOf Obj Is Document Or TypeOf Obj Is Batch Or TypeOf Obj Is Page Then
                    If TypeOf Obj Is Document Then
                        Dim D As Document = CType(Obj, Document)

                        'For delete, if the Document is Active the user must have DocDelete.  If the document is recycled
                        'the user must have Docrecycle.
                        'Obj.Tag = "SEC_BYPASS" to ignore group security
                        If Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                            If D.Status = FBEnumerations.DocumentStatus.Active And Grp.DocDelete Then
                                Return True
                            ElseIf D.Status = FBEnumerations.DocumentStatus.Recycled And Grp.DocRecycle Then
                                Return True
                            End If
                        End If

                        'If the Document is saved, if the document is not recycled and the user has DocEdit then 
                        'allow saving.  If the document is recycled, the user must have DocRecycle to save.
                        If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                            If Not D.Status = FBEnumerations.DocumentStatus.Recycled And Grp.DocEdit Then
                                Return True
                            ElseIf D.Status = FBEnumerations.DocumentStatus.Recycled And Grp.DocRecycle Then
                                Return True
                            End If
                        End If
                    Else
                        'If the user has doc delete an docedit these are the same as the page security.
                        If TypeOf (Obj) Is Page AndAlso Grp.DocDelete AndAlso Grp.DocEdit Then
                            Return True
                        End If

                        If Op = FBEnumerations.ObjectAccessOperation.DelOp And Grp.DocDelete Then
                            Return True
                        ElseIf Op = FBEnumerations.ObjectAccessOperation.SaveOp And Grp.DocEdit Then
                            Return True
                        End If
                    End If

                    'Check on DocView
                    If Op = FBEnumerations.ObjectAccessOperation.GetDataOp And Grp.DocView Then
                        Return True
                    End If

                    'User has notes/comments only permission
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If TypeOf Obj Is Document AndAlso CType(Obj, Document).SaveNotesOnly Then
                            Return True
                        End If
                    End If

                    'User has Manage unindexed permissions
                    'NOTE - Obj IS A DOCUMENT - Page and batch security falls through to user admin
                    'and project admin for now...I think they are the same security...or at least
                    'a superset including batch and page.
                    If TypeOf Obj Is Document AndAlso CheckIndexingRights(CType(Obj, Document)) AndAlso Grp.DocManageUnindexed Then
                        Return True
                    End If

                    If TypeOf Obj Is Document AndAlso CheckIndexingRights(CType(Obj, Document)) AndAlso Grp.QCFiles Then
                        Return True
                    End If
                End If

                'SAfe on Document Security, Unsafe on File Security
                If TypeOf Obj Is Word Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Or Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                        If Grp.DocEdit Then
                            Return True
                        End If
                    End If
                End If

                'If comment is on the document security level then this is free to the user who has DocEdit permission
                If TypeOf Obj Is DocumentComment Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Or Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                        If Grp.DocEdit Then
                            Return True
                        End If
                    End If
                End If

                'Users should not be able to edit a signed (or rejected) signature 
                If TypeOf Obj Is DocumentSig Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Or Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                        If Grp.DocSign Then
                            Return True
                        End If
                    End If

                End If

                If TypeOf Obj Is DocumentSec Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Or Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                        ' Saving or deleting a DocumentSec needs DocSecure when SecDate equals
                        ' this literal. Any other SecDate needs DocUnsecure.
                        If CType(Obj, DocumentSec).SecDate = "1/1/1990" And Grp.DocSecure Then
                            Return True
                        ElseIf CType(Obj, DocumentSec).SecDate <> "1/1/1990" And Grp.DocUnsecure Then
                            Return True
                        End If
                    End If
                End If
                If TypeOf Obj Is Eform Then
                    'book indexing permissions are handled in the xmlservices calls
                    Return True
                End If
                If TypeOf Obj Is File Then
                    Dim FileObj As File = CType(Obj, File)

                    'For Delete if the file is active then the user must have file delete.  If the File is in quality control
                    'then the user must have QC rights.  If the file is recycled then the user must have FileRecycle rights.
                    If Op = FBEnumerations.ObjectAccessOperation.DelOp Then
                        If FileObj.Status = FBEnumerations.FileStatus.QualityControl Then
                            Return True
                        End If

                        Dim RecycleBin As String = Me.Settings.GetPropertyValue("RecycleBin")

                        ' An Active file can be deleted with FileDelete. Without it, deleting is
                        ' allowed only for the merge save styles. A Recycled file needs
                        ' FileRecycle.
                        If FileObj.Status = FBEnumerations.FileStatus.Active And Grp.FileDelete Then
                            Return True
                        ElseIf ((FileObj.Status = FBEnumerations.FileStatus.Active) And Not Grp.FileDelete) AndAlso
                                (FileObj.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge OrElse
                                FileObj.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst) Then
                            'TWAIN/FBSE/MFP scan support
                            'User must merge, but has no deletes
                            'If the user has no delete, set status to recylced rather than delete
                            'Assert delete will delete all items in the file with save style other than merge
                            Return True
                        ElseIf FileObj.Status = FBEnumerations.FileStatus.Recycled And Grp.FileRecycle Then
                            Return True
                        End If
                    End If

                    'If the File is being saved, if the file is in QC or Active the user must have FileEntry to save a new file 
                    'or FileEdit to save an existing file.  If the document is recycled, the user must have FileRecycle to save.
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        'must have file entry to save a new 
                        'file security but only at site permission level
                        'Allowing direct deposit into GRP
                        If (FileObj.Status = FBEnumerations.FileStatus.QualityControl OrElse FileObj.Status = FBEnumerations.FileStatus.Active) AndAlso CType(Obj, File).FileID = 0 AndAlso Grp.FileEntry Then
                            If Not Me.CheckFileSecurity(Grp, CType(Obj, File)) Then
                                Throw New FBException(FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity, New Exception("Could not save File[1]"), Me)
                            End If
                            Return True
                        ElseIf (FileObj.Status = FBEnumerations.FileStatus.QualityControl OrElse FileObj.Status = FBEnumerations.FileStatus.Active) AndAlso CType(Obj, File).FileID <> 0 AndAlso Grp.FileEdit Then
                            If Not Me.CheckFileSecurity(Grp, CType(Obj, File)) Then
                                Throw New FBException(FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity, New Exception("Could not save File[2]"), Me)
                            End If
                            Return True
                        ElseIf FileObj.Status = FBEnumerations.FileStatus.Recycled And Grp.FileRecycle Then
                            Return True
                        End If

                        'User has notes/comments only permission
                        If CType(Obj, File).SaveNotesOnly Then
                            Return True
                        End If
                    End If
                End If

                ''Changed the FileComment block to allow SaveOp for FileCommentID
                If TypeOf Obj Is FileComment Then
                    ' Deletes need FileDelete or FileRecycle. An ID of 0 is a new item and needs
                    ' FileEntry to save. An existing item needs FileEdit.
                    If Op = FBEnumerations.ObjectAccessOperation.DelOp And (Grp.FileDelete Or Grp.FileRecycle) Then
                        Return True
                    ElseIf Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If CType(Obj, FileComment).FileCommentID = 0 AndAlso Grp.FileEntry Then
                            Return True
                        ElseIf CType(Obj, FileComment).FileCommentID <> 0 AndAlso Grp.FileEdit Then
                            Return True
                        End If
                    End If

                End If

                If TypeOf Obj Is Box Then
                    If Op = FBEnumerations.ObjectAccessOperation.DelOp And (Grp.FileDelete Or Grp.FileRecycle) Then
                        Return True
                    ElseIf Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If CType(Obj, Box).BoxID = 0 AndAlso Grp.FileEntry Then
                            Return True
                        ElseIf CType(Obj, Box).BoxID <> 0 AndAlso Grp.FileEdit Then
                            Return True
                        End If
                    End If

                End If

                If TypeOf Obj Is Overlay Then
                    'book indexing permissions are handled in the xmlservices calls
                    Return True
                End If

                If TypeOf Obj Is Route OrElse
                        TypeOf Obj Is RouteStep OrElse
                        TypeOf Obj Is RouteStepTask OrElse
                        TypeOf Obj Is RouteStepChecklist OrElse
                        TypeOf Obj Is RouteStepFieldUpdate Then
                    'To save a Route
                    'we need to have the usersession variable.
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        'Routes -  WorkFlowManage
                        If Grp.WorkFlowManage Then
                            Return True
                        End If
                    End If
                End If

                If TypeOf RI Is RoutedItem Then

                    ' RI is set only for a routed item above. Saving one with RoutedItemID 0 needs
                    ' WorkFlowInit.
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If CType(RI, RoutedItem).RoutedItemID = 0 AndAlso
                            Grp.WorkFlowInit Then
                            Return True
                        End If
                    End If
                End If

                If TypeOf Obj Is ChecklistItem Then
                    If Grp.FileEdit Then
                        Return True
                    End If
                End If

                If TypeOf Obj Is Divider Then
                    ' Only unsaved dividers and separators (ID 0) are allowed. Later saves and
                    ' deletes fall to False.
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If Obj.ID = 0 Then
                            Return True
                        End If
                    End If
                End If

                If TypeOf Obj Is Separator Then
                    If Op = FBEnumerations.ObjectAccessOperation.SaveOp Then
                        If Obj.ID = 0 Then
                            Return True
                        End If
                    End If
                End If

                If TypeOf Obj Is Request Then
                    Return True
                End If

                If TypeOf Obj Is Template Then

                    ' SaveTemplatesToServer in any of the user's groups is enough, not only in
                    ' this project's group.
                    If Me.LoggedInUser IsNot Nothing Then
                        If Me.LoggedInUser.Groups.Filled = False Then Me.LoggedInUser.Groups.Fill()
                        For Each G As Group In Me.LoggedInUser.Groups
                            If G.SaveTemplatesToServer Then
                                Return True
                            End If
                        Next
                    End If
                    Return False

                End If

                If TypeOf Obj Is ExtraData Then
                    If Grp.DocEdit Then
                        Return True
                    End If
                End If

                If TypeOf Obj Is ExternalDocument Then
                    ' DocumentID is checked before FileID. If neither is above 0, the request is
                    ' refused.
                    If CType(Obj, ExternalDocument).DocumentID > 0 Then
                        If Grp.DocumentShareExternally Then
                            Return True
                        Else
                            Return False
                        End If
                    ElseIf CType(Obj, ExternalDocument).FileID > 0 Then
                        If Grp.FileShareExternally Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                    Return False
                End If

                'If the user isn't a ProjectAdmin then we return false because the User has no record management
                'rights at this point, so the user class is fine.  If they had ProjRMAdmin then we have determined
                'that they are ProjectAdmins soon the group security is their rights if they aren't ProjectAdmins
                Return False
            End If
        End If
    End Function
#End Region

End Class

End Namespace
