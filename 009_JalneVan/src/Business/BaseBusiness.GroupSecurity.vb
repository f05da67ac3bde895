' Computes one effective ("applied") permission set for a user by folding the permissions of
' several groups into a single Group object. It also connects model objects and collections back
' to this business class. There are two merge policies. The least-restrictive pass turns a flag on
' when any group grants it and widens access levels. The most-restrictive pass starts from a fully
' granted baseline, turns a flag off when any group denies it, and narrows what is left. The
' project-scoped variants also merge dividers, separators, and file and field security, using only
' groups found in the project's group list; the menu variants merge only the flat flags.
' GetAppliedGroupForMenu picks the policy from a stored setting, and the Wire routines give each
' object delegates that send its persistence calls back to this instance.
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models
Imports System.Xml.Serialization
Imports FBSearch
Imports CyreRa.Core.Interfaces
Imports JalneVan.Business.Extensions
Imports ProjectLink.Models
Imports JalneVan.Communication

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog
#Region "Variables"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Union merge for one project: every boolean right ends up True if any qualifying group has it
    ''' True, and nothing here ever sets a right back to False. A right already True on appliedGroup
    ''' before the call therefore stays True. The method changes the passed object in place and
    ''' never reassigns the ByRef parameter. Call order across groups does not change the flags,
    ''' dividers, separators, file indexes or field rights it produces.
    ''' </summary>
    Public Shared Sub ApplyLeastRestrictiveGroupSecurityOptions(groupCollection As GroupCollection, ByRef appliedGroup As Group, project As Project)
        For Each group As Group In groupCollection
            ' A group in the user's collection counts only if the project's own group list has a
            ' group with the same GroupID. Groups that fail this lookup add nothing: no flags,
            ' dividers, separators, file security or field security.
            Dim test As Group = project.Groups.FindGroup(group.GroupID)
            If Not test Is Nothing Then
                If group.ProjectAdmin Then
                    appliedGroup.ProjectAdmin = True
                End If
                If group.AddAndSaveAnnotations Then
                    appliedGroup.AddAndSaveAnnotations = True
                End If
                ' The annotation right climbs None, then OwnAnnotationsOnly, then AllAnnotations.
                ' Once appliedGroup reaches AllAnnotations the whole block is skipped, so a later
                ' group holding a lower right can never pull it back down.
                If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations Then
                    If group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations Then
                        appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
                    End If
                    ' This only moves appliedGroup up to OwnAnnotationsOnly from a value that is
                    ' neither All nor Own. Example: applied None, group Own gives Own; a later
                    ' group All gives All; a third group Own then skips the block because applied
                    ' is already All.
                    If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations AndAlso
                        Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly AndAlso
                            group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly Then
                        appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly
                    End If
                End If
                If group.BurnInAnnotations Then
                    appliedGroup.BurnInAnnotations = True
                End If
                If group.AllowTemporaryAnnotations Then
                    appliedGroup.AllowTemporaryAnnotations = True
                End If

                If group.ShowHideAnnotations Then
                    appliedGroup.ShowHideAnnotations = True
                End If
                If group.DataManager Then
                    appliedGroup.DataManager = True
                End If
                If group.DocDelete Then
                    appliedGroup.DocDelete = True
                End If
                If group.DocRecycle Then
                    appliedGroup.DocRecycle = True
                End If
                If group.DocEdit Then
                    appliedGroup.DocEdit = True
                End If
                If group.DocEditOCR Then
                    appliedGroup.DocEditOCR = True
                End If
                If group.DocExport Then
                    appliedGroup.DocExport = True
                End If
                If group.DocPrint Then
                    appliedGroup.DocPrint = True
                End If
                If group.DocSecure Then
                    appliedGroup.DocSecure = True
                End If
                If group.DocSend Then
                    appliedGroup.DocSend = True
                End If
                If group.DocSign Then
                    appliedGroup.DocSign = True
                End If
                If group.DocUnsecure Then
                    appliedGroup.DocUnsecure = True
                End If
                If group.DocView Then
                    appliedGroup.DocView = True
                End If
                If group.DocManageUnindexed Then
                    appliedGroup.DocManageUnindexed = True
                End If

                If group.QCFiles Then
                    appliedGroup.QCFiles = True
                End If
                If group.FileDelete Then
                    appliedGroup.FileDelete = True
                End If
                If group.FileRecycle Then
                    appliedGroup.FileRecycle = True
                End If
                If group.FileEdit Then
                    appliedGroup.FileEdit = True
                End If
                If group.FileEntry Then
                    appliedGroup.FileEntry = True
                End If
                If group.FileTracking Then
                    appliedGroup.FileTracking = True
                End If
                If group.FileTransfer Then
                    appliedGroup.FileTransfer = True
                End If
                If group.FileSearch Then
                    appliedGroup.FileSearch = True
                End If
                If group.IntegrationKit Then
                    appliedGroup.IntegrationKit = True
                End If
                If group.Mass Then
                    appliedGroup.Mass = True
                End If
                If group.Reporting Then
                    appliedGroup.Reporting = True
                End If
                If group.WorkFlowInit Then
                    appliedGroup.WorkFlowInit = True
                End If
                If group.WorkFlowManage Then
                    appliedGroup.WorkFlowManage = True
                End If
                If group.WorkflowAssignmentManagement Then
                    appliedGroup.WorkflowAssignmentManagement = True
                End If
                If group.WorkFlowReporting Then
                    appliedGroup.WorkFlowReporting = True
                End If
                If group.AddNewFilesToClipboard Then
                    appliedGroup.AddNewFilesToClipboard = True
                End If
                If group.AccessServerTemplates Then
                    appliedGroup.AccessServerTemplates = True
                End If
                If group.LockingRights Then
                    appliedGroup.LockingRights = True
                End If
                If group.DocumentShareExternally Then
                    appliedGroup.DocumentShareExternally = True
                End If
                If group.FileShareExternally Then
                    appliedGroup.FileShareExternally = True
                End If
                ' GlobalIndexingUserOnly wins whenever any qualifying group has it. Other values
                ' on the groups never overwrite what appliedGroup already holds.
                If group.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly Then
                    appliedGroup.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly
                End If

                ' Divider union keyed by ID. A divider absent from appliedGroup is added as the
                ' group's own instance. One already present keeps the higher Access of the two.
                For Each divider As Divider In group.Dividers
                    Dim found As Divider = appliedGroup.Dividers.FindDivider(divider.ID)
                    If found Is Nothing Then
                        appliedGroup.Dividers.Add(divider)
                    Else
                        ' Example: the applied divider has Access 1 and this group's has Access 3,
                        ' so the applied one becomes 3. Had the group's been 0, the applied value
                        ' would stay 1.
                        If found.Access < divider.Access Then
                            found.Access = divider.Access
                        End If
                    End If
                Next

                ' Separators follow the same rule as dividers: add when the ID is absent,
                ' otherwise raise Access to the larger value.
                For Each separator As Separator In group.Separators
                    Dim found As Separator = appliedGroup.Separators.FindSeparator(separator.ID)
                    If found Is Nothing Then
                        appliedGroup.Separators.Add(separator)
                    Else
                        If found.Access < separator.Access Then
                            found.Access = separator.Access
                        End If
                    End If
                Next

                ' Passing 0 selects the widening branch for field access rights in the shared
                ' helper.
                ApplyFileAndFieldSecurityForAppliedGroup(group, project, appliedGroup, 0)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Baseline for the most-restrictive policy. Every boolean right is set True and annotation
    ''' rights to AllAnnotations, so the later intersect pass can only remove rights. It must run
    ''' before ApplyMostRestrictiveGroupSecurityOptions or its menu variant; without it, a right
    ''' missing at the start could never appear. DisplayIndexingQueueDocs is not touched here.
    ''' </summary>
    Public Shared Sub ApplyDefaultsForMostRestrictiveGroupSecurity(groupCollection As GroupCollection, ByRef appliedGroup As Group)
        appliedGroup.ProjectAdmin = True
        appliedGroup.AddAndSaveAnnotations = True
        appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
        appliedGroup.BurnInAnnotations = True
        appliedGroup.AllowTemporaryAnnotations = True

        appliedGroup.ShowHideAnnotations = True
        appliedGroup.DataManager = True
        appliedGroup.DocDelete = True
        appliedGroup.DocRecycle = True
        appliedGroup.DocEdit = True
        appliedGroup.DocEditOCR = True
        appliedGroup.DocExport = True
        appliedGroup.DocPrint = True
        appliedGroup.DocSecure = True
        appliedGroup.DocSend = True
        appliedGroup.DocSign = True
        appliedGroup.DocUnsecure = True
        appliedGroup.DocView = True
        appliedGroup.DocManageUnindexed = True
        appliedGroup.QCFiles = True
        appliedGroup.FileDelete = True
        appliedGroup.FileRecycle = True
        appliedGroup.FileEdit = True
        appliedGroup.FileEntry = True
        appliedGroup.FileTracking = True
        appliedGroup.FileTransfer = True
        appliedGroup.FileSearch = True
        appliedGroup.IntegrationKit = True
        appliedGroup.Mass = True
        appliedGroup.Reporting = True
        appliedGroup.WorkFlowInit = True
        appliedGroup.WorkFlowManage = True
        appliedGroup.WorkflowAssignmentManagement = True
        appliedGroup.WorkFlowReporting = True
        appliedGroup.AddNewFilesToClipboard = True
        appliedGroup.AccessServerTemplates = True
        appliedGroup.LockingRights = True
        appliedGroup.DocumentShareExternally = True
        appliedGroup.FileShareExternally = True

        ' Seeds dividers and separators with the union over every group in the collection, with no
        ' project filter. The first instance seen for an ID is kept and its Access is not
        ' compared. The project-scoped restrictive pass then trims this list to the IDs every
        ' qualifying group shares.
        For Each group As Group In groupCollection
            For Each divider As Divider In group.Dividers
                Dim found As Divider = appliedGroup.Dividers.FindDivider(divider.ID)
                If found Is Nothing Then
                    appliedGroup.Dividers.Add(divider)
                End If
            Next

            For Each separator As Separator In group.Separators
                Dim found As Separator = appliedGroup.Separators.FindSeparator(separator.ID)
                If found Is Nothing Then
                    appliedGroup.Separators.Add(separator)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Intersection merge for one project: a boolean right survives only if every qualifying group
    ''' has it True. It expects appliedGroup to be seeded by
    ''' ApplyDefaultsForMostRestrictiveGroupSecurity first, because here rights are only ever set to
    ''' False.
    ''' </summary>
    Public Sub ApplyMostRestrictiveGroupSecurityOptions(groupCollection As GroupCollection, ByRef appliedGroup As Group, project As Project)
        For Each group As Group In groupCollection
            ' The same project membership filter as the least-restrictive pass. A group not in the
            ' project's list neither removes rights nor trims dividers.
            Dim test As Group = project.Groups.FindGroup(group.GroupID)
            If Not test Is Nothing Then
                If Not group.ProjectAdmin Then
                    appliedGroup.ProjectAdmin = False
                End If
                If Not group.AddAndSaveAnnotations Then
                    appliedGroup.AddAndSaveAnnotations = False
                End If
                ' The annotation right drops AllAnnotations, then OwnAnnotationsOnly, then None.
                ' Once appliedGroup is None the block is skipped, so it cannot rise again.
                If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None Then
                    If group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None Then
                        appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None
                    End If
                    ' This lowers All to Own only. Example: applied All, group Own gives Own; a
                    ' later group All leaves Own; a group None gives None, and after that the
                    ' block is skipped.
                    If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None AndAlso
                        Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly AndAlso
                            group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly Then
                        appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly
                    End If
                End If
                If Not group.BurnInAnnotations Then
                    appliedGroup.BurnInAnnotations = False
                End If
                If Not group.AllowTemporaryAnnotations Then
                    appliedGroup.AllowTemporaryAnnotations = False
                End If

                If Not group.ShowHideAnnotations Then
                    appliedGroup.ShowHideAnnotations = False
                End If
                If Not group.DataManager Then
                    appliedGroup.DataManager = False
                End If
                If Not group.DocDelete Then
                    appliedGroup.DocDelete = False
                End If
                If Not group.DocRecycle Then
                    appliedGroup.DocRecycle = False
                End If
                If Not group.DocEdit Then
                    appliedGroup.DocEdit = False
                End If
                If Not group.DocEditOCR Then
                    appliedGroup.DocEditOCR = False
                End If
                If Not group.DocExport Then
                    appliedGroup.DocExport = False
                End If
                If Not group.DocPrint Then
                    appliedGroup.DocPrint = False
                End If
                If Not group.DocSecure Then
                    appliedGroup.DocSecure = False
                End If
                If Not group.DocSend Then
                    appliedGroup.DocSend = False
                End If
                If Not group.DocSign Then
                    appliedGroup.DocSign = False
                End If
                If Not group.DocUnsecure Then
                    appliedGroup.DocUnsecure = False
                End If
                If Not group.DocView Then
                    appliedGroup.DocView = False
                End If
                If Not group.DocManageUnindexed Then
                    appliedGroup.DocManageUnindexed = False
                End If
                If Not group.QCFiles Then
                    appliedGroup.QCFiles = False
                End If
                If Not group.FileDelete Then
                    appliedGroup.FileDelete = False
                End If
                If Not group.FileRecycle Then
                    appliedGroup.FileRecycle = False
                End If
                If Not group.FileEdit Then
                    appliedGroup.FileEdit = False
                End If
                If Not group.FileEntry Then
                    appliedGroup.FileEntry = False
                End If
                If Not group.FileTracking Then
                    appliedGroup.FileTracking = False
                End If
                If Not group.FileTransfer Then
                    appliedGroup.FileTransfer = False
                End If
                If Not group.FileSearch Then
                    appliedGroup.FileSearch = False
                End If
                If Not group.IntegrationKit Then
                    appliedGroup.IntegrationKit = False
                End If
                If Not group.Mass Then
                    appliedGroup.Mass = False
                End If
                If Not group.Reporting Then
                    appliedGroup.Reporting = False
                End If
                If Not group.WorkFlowInit Then
                    appliedGroup.WorkFlowInit = False
                End If
                If Not group.WorkFlowManage Then
                    appliedGroup.WorkFlowManage = False
                End If
                If Not group.WorkflowAssignmentManagement Then
                    appliedGroup.WorkflowAssignmentManagement = False
                End If
                If Not group.WorkFlowReporting Then
                    appliedGroup.WorkFlowReporting = False
                End If
                If Not group.AddNewFilesToClipboard Then
                    appliedGroup.AddNewFilesToClipboard = False
                End If
                If Not group.AccessServerTemplates Then
                    appliedGroup.AccessServerTemplates = False
                End If
                If Not group.LockingRights Then
                    appliedGroup.LockingRights = False
                End If
                If Not group.DocumentShareExternally Then
                    appliedGroup.DocumentShareExternally = False
                End If
                If Not group.FileShareExternally Then
                    appliedGroup.FileShareExternally = False
                End If
                ' Unlike the boolean rights, this is still a "set if any group has it" rule, the
                ' same test as the least-restrictive pass.
                If group.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly Then
                    appliedGroup.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly
                End If

                ' Keeps only dividers whose ID this group also has, giving an intersection across
                ' qualifying groups. The loop runs from the end down so that RemoveAt does not
                ' shift items that have not been checked yet. The Access of the surviving dividers
                ' is not lowered.
                For i As Integer = appliedGroup.Dividers.Count - 1 To 0 Step -1
                    If IsNothing(group.Dividers.FindDivider(appliedGroup.Dividers(i).ID)) Then
                        appliedGroup.Dividers.RemoveAt(i)
                    End If
                Next

                ' The same backward trim for separators: an ID missing from the current group is
                ' removed from appliedGroup.
                For i As Integer = appliedGroup.Separators.Count - 1 To 0 Step -1
                    If IsNothing(group.Separators.FindSeparator(appliedGroup.Separators(i).ID)) Then
                        appliedGroup.Separators.RemoveAt(i)
                    End If
                Next

                ' Passing 1 selects the narrowing branch for field access rights. File security
                ' index lists are still merged as a union.
                ApplyFileAndFieldSecurityForAppliedGroup(group, project, appliedGroup, 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Merges one group's file and field security records for the given project into appliedGroup.
    ''' File records have their pipe-delimited index lists unioned whatever applyRestriction is.
    ''' Field records take the larger AccessRights when applyRestriction is 0 and the smaller when
    ''' it is 1; any other value only adds missing records and never changes existing ones.
    ''' </summary>
    Public Shared Sub ApplyFileAndFieldSecurityForAppliedGroup(group As Group, project As Project, ByRef appliedGroup As Group, applyRestriction As Integer)
        For Each groupFileSecurity As FileSecurity In group.FileSecurities
            ' A file record is used only when it has a non-empty index list and belongs to this
            ' project. Records for other projects are ignored. Both conditions are always
            ' evaluated because the operator is And, not AndAlso.
            If groupFileSecurity.Indexes <> String.Empty And groupFileSecurity.ProjectID = project.ProjectID Then
                ' A match needs the same GroupID, ProjectID and FieldNumber. A record from a
                ' different group does not match an existing entry and is added as a separate
                ' record rather than merged.
                Dim foundFileSecurity As FileSecurity = appliedGroup.FileSecurities.FindFileSecurity(groupFileSecurity.GroupID, groupFileSecurity.ProjectID, groupFileSecurity.FieldNumber)
                If foundFileSecurity Is Nothing Then
                    appliedGroup.FileSecurities.Add(groupFileSecurity)
                Else
                    ' Both index lists are split on the pipe character into separate lists. The
                    ' group's values not already present are then appended, and the result is
                    ' joined back.
                    Dim appliedIndexes As New List(Of String)()
                    appliedIndexes.AddRange(foundFileSecurity.Indexes.Split(Convert.ToChar("|")))
                    Dim groupIndexes As New List(Of String)()
                    groupIndexes.AddRange(groupFileSecurity.Indexes.Split(Convert.ToChar("|")))

                    ' Order-preserving union. Example: applied "A|B" and group "B|C" give "A|B|C".
                    ' Values repeated inside the group's own list are each checked against the
                    ' growing list, so they are added only once.
                    For Each index As String In groupIndexes
                        Dim foundIt As Boolean = False
                        For Each appliedIndex As String In appliedIndexes
                            If appliedIndex = index Then
                                foundIt = True
                            End If
                        Next
                        If Not foundIt Then
                            appliedIndexes.Add(index)
                        End If
                    Next
                    ' Writes the merged list back onto the record already held by appliedGroup.
                    ' The group's own record is left unchanged.
                    foundFileSecurity.Indexes = String.Join("|", appliedIndexes.ToArray())
                End If
            End If
        Next

        ' Field records are filtered only by project, with no check on the index list. They are
        ' matched by the same GroupID, ProjectID and FieldNumber key as file records.
        For Each groupFieldSecurity As FieldSecurity In group.FieldSecurities
            If groupFieldSecurity.ProjectID = project.ProjectID Then
                Dim foundFieldSecurity As FieldSecurity = appliedGroup.FieldSecurities.FindFieldSecurity(groupFieldSecurity.GroupID, groupFieldSecurity.ProjectID, groupFieldSecurity.FieldNumber)
                If foundFieldSecurity Is Nothing Then
                    appliedGroup.FieldSecurities.Add(groupFieldSecurity)
                Else
                    ' Example: the applied record has AccessRights 2 and the group's has 5. With
                    ' applyRestriction 0 the result becomes 5; with 1 it stays 2, because 5 is not
                    ' smaller.
                    If groupFieldSecurity.AccessRights > foundFieldSecurity.AccessRights And applyRestriction.Equals(0) Then
                        foundFieldSecurity.AccessRights = groupFieldSecurity.AccessRights
                    ElseIf groupFieldSecurity.AccessRights < foundFieldSecurity.AccessRights And applyRestriction.Equals(1) Then
                        foundFieldSecurity.AccessRights = groupFieldSecurity.AccessRights
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Default behavior is to fill the groups on the user passed in.
    ''' </summary>
    ''' <returns>An applied group object. This applied group will contain the security that is applied to a user</returns>
    Public Function GetAppliedGroupForMenu(UserID As Long) As Group
        ' The user is taken from the LoggedInUser property when the ID matches the stored
        ' logged-in user. Any other ID is loaded through GetObjectItem.
        Dim _userToApply As User = Nothing
        ''Check to see if we are asking for the LoggedInUser.
        ''This is a special condition as wee want to take advantage of the private read only variable to this object which has remained intact even through the login process.
        If UserID = m_LoggedInUser.UserID Then
            _userToApply = LoggedInUser
        Else
            _userToApply = GetObjectItem(FBEnumerations.ObjectType.User, UserID)
        End If

        ' Admin users get every boolean right and AllAnnotations straight away. The stored
        ' security option is not read and the user's groups are not filled in this path.
        If _userToApply.Admin Then
            Dim adminGroup = New Group("_Applied Group_")

            adminGroup.ProjectAdmin = True
            adminGroup.AddAndSaveAnnotations = True
            adminGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
            adminGroup.BurnInAnnotations = True
            adminGroup.AllowTemporaryAnnotations = True
            adminGroup.ShowHideAnnotations = True
            adminGroup.DataManager = True
            adminGroup.DocDelete = True
            adminGroup.DocRecycle = True
            adminGroup.DocEdit = True
            adminGroup.DocEditOCR = True
            adminGroup.DocExport = True
            adminGroup.DocPrint = True
            adminGroup.DocSecure = True
            adminGroup.DocSend = True
            adminGroup.DocSign = True
            adminGroup.DocUnsecure = True
            adminGroup.DocView = True
            adminGroup.DocManageUnindexed = True
            adminGroup.QCFiles = True
            adminGroup.FileDelete = True
            adminGroup.FileRecycle = True
            adminGroup.FileEdit = True
            adminGroup.FileEntry = True
            adminGroup.FileTracking = True
            adminGroup.FileTransfer = True
            adminGroup.FileSearch = True
            adminGroup.IntegrationKit = True
            adminGroup.Mass = True
            adminGroup.Reporting = True
            adminGroup.WorkFlowInit = True
            adminGroup.WorkFlowManage = True
            adminGroup.WorkflowAssignmentManagement = True
            adminGroup.WorkFlowReporting = True
            adminGroup.AddNewFilesToClipboard = True
            adminGroup.AccessServerTemplates = True
            adminGroup.LockingRights = True
            adminGroup.DocumentShareExternally = True
            adminGroup.FileShareExternally = True

            Return adminGroup

        Else
            ' Settings are loaded only on first use. A later call reuses what is already filled.
            If Not Settings.Filled Then Settings.Fill()

            Dim GroupSecOption As String = Settings.GetPropertyValue("GroupSecurityOption")

            ' A missing or empty setting becomes "0". The next line converts it with
            ' Convert.ToInt32, so a non-numeric stored value would throw there.
            If String.IsNullOrEmpty(GroupSecOption) Then GroupSecOption = CStr(0)

            Dim groupSecurityMode As FBEnumerations.GroupSecurityOption = CType(Convert.ToInt32(GroupSecOption), FBEnumerations.GroupSecurityOption)

            ' The user's group list must be filled before either merge. Otherwise the loops would
            ' see whatever the collection already held.
            _userToApply.Groups.Fill()

            Dim group = New Group("_Applied Group_")

            ' Only LeastRestrictive and MostRestrictive are handled. Any other option value
            ' returns the freshly constructed group with none of the merges applied. The menu
            ' merges use every one of the user's groups with no project filter, and they leave
            ' dividers, separators and file and field security untouched.
            If groupSecurityMode = FBEnumerations.GroupSecurityOption.LeastRestrictive Then
                ApplyLeastRestrictiveGroupSecurityOptionsForMenu(_userToApply.Groups, group)
            ElseIf groupSecurityMode = FBEnumerations.GroupSecurityOption.MostRestrictive Then
                ApplyDefaultsForMostRestrictiveGroupSecurity(_userToApply.Groups, group)
                ApplyMostRestrictiveGroupSecurityOptionsForMenu(_userToApply.Groups, group)
            End If
            ''Because the right to view the indexing queue should not be given to a clipboard only user.  We are going to set this down here after the normal assignment.
            ''Otherwise that functionality would change for everyone
            If _userToApply.ClipboardOnly Then group.FileSearch = False

            ' The ClipboardOnly override runs after the merge so that it wins over whatever the
            ' groups granted.
            Return group
        End If
    End Function

    ''' <summary>
    ''' Flag-only form of the least-restrictive merge. The rules for booleans, the annotation ladder
    ''' and DisplayIndexingQueueDocs are the same as in the project version, but every group in the
    ''' collection counts.
    ''' </summary>
    Public Shared Sub ApplyLeastRestrictiveGroupSecurityOptionsForMenu(groupCollection As GroupCollection, ByRef appliedGroup As Group)
        For Each group As Group In groupCollection
            If group.ProjectAdmin Then
                appliedGroup.ProjectAdmin = True
            End If
            If group.AddAndSaveAnnotations Then
                appliedGroup.AddAndSaveAnnotations = True
            End If
            ' The same climb as the project version. Once AllAnnotations is reached, the block is
            ' skipped for all remaining groups.
            If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations Then
                If group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations Then
                    appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
                End If
                If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations AndAlso
                        Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly AndAlso
                            group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly Then
                    appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly
                End If
            End If
            If group.BurnInAnnotations Then
                appliedGroup.BurnInAnnotations = True
            End If
            If group.AllowTemporaryAnnotations Then
                appliedGroup.AllowTemporaryAnnotations = True
            End If

            If group.ShowHideAnnotations Then
                appliedGroup.ShowHideAnnotations = True
            End If
            If group.DataManager Then
                appliedGroup.DataManager = True
            End If
            If group.DocDelete Then
                appliedGroup.DocDelete = True
            End If
            If group.DocRecycle Then
                appliedGroup.DocRecycle = True
            End If
            If group.DocEdit Then
                appliedGroup.DocEdit = True
            End If
            If group.DocEditOCR Then
                appliedGroup.DocEditOCR = True
            End If
            If group.DocExport Then
                appliedGroup.DocExport = True
            End If
            If group.DocPrint Then
                appliedGroup.DocPrint = True
            End If
            If group.DocSecure Then
                appliedGroup.DocSecure = True
            End If
            If group.DocSend Then
                appliedGroup.DocSend = True
            End If
            If group.DocSign Then
                appliedGroup.DocSign = True
            End If
            If group.DocUnsecure Then
                appliedGroup.DocUnsecure = True
            End If
            If group.DocView Then
                appliedGroup.DocView = True
            End If
            If group.DocManageUnindexed Then
                appliedGroup.DocManageUnindexed = True
            End If

            If group.QCFiles Then
                appliedGroup.QCFiles = True
            End If
            If group.FileDelete Then
                appliedGroup.FileDelete = True
            End If
            If group.FileRecycle Then
                appliedGroup.FileRecycle = True
            End If
            If group.FileEdit Then
                appliedGroup.FileEdit = True
            End If
            If group.FileEntry Then
                appliedGroup.FileEntry = True
            End If
            If group.FileTracking Then
                appliedGroup.FileTracking = True
            End If
            If group.FileTransfer Then
                appliedGroup.FileTransfer = True
            End If
            If group.FileSearch Then
                appliedGroup.FileSearch = True
            End If
            If group.IntegrationKit Then
                appliedGroup.IntegrationKit = True
            End If
            If group.Mass Then
                appliedGroup.Mass = True
            End If
            If group.Reporting Then
                appliedGroup.Reporting = True
            End If
            If group.WorkFlowInit Then
                appliedGroup.WorkFlowInit = True
            End If
            If group.WorkFlowManage Then
                appliedGroup.WorkFlowManage = True
            End If
            If group.WorkflowAssignmentManagement Then
                appliedGroup.WorkflowAssignmentManagement = True
            End If
            If group.WorkFlowReporting Then
                appliedGroup.WorkFlowReporting = True
            End If
            If group.AddNewFilesToClipboard Then
                appliedGroup.AddNewFilesToClipboard = True
            End If
            If group.AccessServerTemplates Then
                appliedGroup.AccessServerTemplates = True
            End If
            If group.LockingRights Then
                appliedGroup.LockingRights = True
            End If
            If group.DocumentShareExternally Then
                appliedGroup.DocumentShareExternally = True
            End If
            If group.FileShareExternally Then
                appliedGroup.FileShareExternally = True
            End If
            ' GlobalIndexingUserOnly from any group is kept. Other values do not overwrite it.
            If group.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly Then
                appliedGroup.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly
            End If
        Next
    End Sub

    ''' <summary>
    ''' Flag-only form of the most-restrictive merge. It relies on
    ''' ApplyDefaultsForMostRestrictiveGroupSecurity having set every right True first, and any one
    ''' group lacking a right removes it.
    ''' </summary>
    Public Sub ApplyMostRestrictiveGroupSecurityOptionsForMenu(groupCollection As GroupCollection, ByRef appliedGroup As Group)
        For Each group As Group In groupCollection
            If Not group.ProjectAdmin Then
                appliedGroup.ProjectAdmin = False
            End If
            If Not group.AddAndSaveAnnotations Then
                appliedGroup.AddAndSaveAnnotations = False
            End If
            ' The same descent as the project version. After None is reached, no later group can
            ' raise the annotation right.
            If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None Then
                If group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None Then
                    appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None
                End If
                If Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.None AndAlso
                            Not appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly AndAlso
                            group.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly Then
                    appliedGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly
                End If
            End If
            If Not group.BurnInAnnotations Then
                appliedGroup.BurnInAnnotations = False
            End If
            If Not group.AllowTemporaryAnnotations Then
                appliedGroup.AllowTemporaryAnnotations = False
            End If

            If Not group.ShowHideAnnotations Then
                appliedGroup.ShowHideAnnotations = False
            End If
            If Not group.DataManager Then
                appliedGroup.DataManager = False
            End If
            If Not group.DocDelete Then
                appliedGroup.DocDelete = False
            End If
            If Not group.DocRecycle Then
                appliedGroup.DocRecycle = False
            End If
            If Not group.DocEdit Then
                appliedGroup.DocEdit = False
            End If
            If Not group.DocEditOCR Then
                appliedGroup.DocEditOCR = False
            End If
            If Not group.DocExport Then
                appliedGroup.DocExport = False
            End If
            If Not group.DocPrint Then
                appliedGroup.DocPrint = False
            End If
            If Not group.DocSecure Then
                appliedGroup.DocSecure = False
            End If
            If Not group.DocSend Then
                appliedGroup.DocSend = False
            End If

            If Not group.DocSign Then
                appliedGroup.DocSign = False
            End If
            If Not group.DocUnsecure Then
                appliedGroup.DocUnsecure = False
            End If
            If Not group.DocView Then
                appliedGroup.DocView = False
            End If
            If Not group.DocManageUnindexed Then
                appliedGroup.DocManageUnindexed = False
            End If
            If Not group.QCFiles Then
                appliedGroup.QCFiles = False
            End If
            If Not group.FileDelete Then
                appliedGroup.FileDelete = False
            End If
            If Not group.FileRecycle Then
                appliedGroup.FileRecycle = False
            End If
            If Not group.FileEdit Then
                appliedGroup.FileEdit = False
            End If
            If Not group.FileEntry Then
                appliedGroup.FileEntry = False
            End If
            If Not group.FileTracking Then
                appliedGroup.FileTracking = False
            End If
            If Not group.FileTransfer Then
                appliedGroup.FileTransfer = False
            End If
            If Not group.FileSearch Then
                appliedGroup.FileSearch = False
            End If
            If Not group.IntegrationKit Then
                appliedGroup.IntegrationKit = False
            End If
            If Not group.Mass Then
                appliedGroup.Mass = False
            End If
            If Not group.Reporting Then
                appliedGroup.Reporting = False
            End If
            If Not group.WorkFlowInit Then
                appliedGroup.WorkFlowInit = False
            End If
            If Not group.WorkFlowManage Then
                appliedGroup.WorkFlowManage = False
            End If
            If Not group.WorkflowAssignmentManagement Then
                appliedGroup.WorkflowAssignmentManagement = False
            End If
            If Not group.WorkFlowReporting Then
                appliedGroup.WorkFlowReporting = False
            End If
            If Not group.AddNewFilesToClipboard Then
                appliedGroup.AddNewFilesToClipboard = False
            End If
            If Not group.AccessServerTemplates Then
                appliedGroup.AccessServerTemplates = False
            End If
            If Not group.LockingRights Then
                appliedGroup.LockingRights = False
            End If
            If Not group.DocumentShareExternally Then
                appliedGroup.DocumentShareExternally = False
            End If
            If Not group.FileShareExternally Then
                appliedGroup.FileShareExternally = False
            End If
            ' As in the other passes, GlobalIndexingUserOnly from any group is kept, even under
            ' the restrictive policy.
            If group.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly Then
                appliedGroup.DisplayIndexingQueueDocs = FBEnumerations.IndexingQueueDocs.GlobalIndexingUserOnly
            End If

        Next
    End Sub

    ''' <summary>
    ''' Shorthand that keeps an existing parent.
    ''' </summary>
    Public Sub WireObject(NewObject As Base)
        WireObject(NewObject, False)
    End Sub

    ''' <summary>
    ''' Sets the parent reference to the current object
    ''' </summary>
    Public Sub WireObject(NewObject As Base, OverWriteParent As Boolean)
        ' The parent is set to this instance only when none is set yet or when the caller forces
        ' it. Both sides are evaluated because the operator is Or.
        If NewObject.m_Parent Is Nothing Or OverWriteParent Then NewObject.m_Parent = Me

        ' Each persistence delegate points back to this instance. Saves, loads, deletes, syncs and
        ' searches started from the object are then served by this business class.
        NewObject.FB_SaveObjectData = AddressOf SaveObjectData
        NewObject.FB_GetObjectData = AddressOf GetObjectData
        NewObject.FB_GetObject = AddressOf GetObjectItem
        NewObject.FB_Save = AddressOf SaveObjectItem
        NewObject.FB_Delete = AddressOf DeleteObjectItem
        NewObject.FB_Sync = AddressOf SyncCollection
        NewObject.FB_Search = AddressOf GetCollection

        ' Runs after the delegates are assigned, so the object's child collections can be wired
        ' with handlers already in place.
        NewObject.WireCollections()
    End Sub

    ''' <summary>
    ''' Shorthand that keeps an existing parent on the collection.
    ''' </summary>
    Public Sub WireCollection(Coll As BaseCollection)
        WireCollection(Coll, False)
    End Sub

    Public Sub WireCollection(Coll As BaseCollection, OverWriteParent As Boolean)
        ' Tests the collection's Parent property but assigns the m_Parent field. An existing
        ' parent is kept unless OverWriteParent is True.
        If Coll.Parent Is Nothing Or OverWriteParent Then Coll.m_Parent = Me

        ' The same delegate set as WireObject, so items reached through a collection route back to
        ' this instance too.
        Coll.FB_SaveObjectData = AddressOf SaveObjectData
        Coll.FB_GetObjectData = AddressOf GetObjectData
        Coll.FB_GetObject = AddressOf GetObjectItem
        Coll.FB_Save = AddressOf SaveObjectItem
        Coll.FB_Delete = AddressOf DeleteObjectItem
        Coll.FB_Sync = AddressOf SyncCollection
        Coll.FB_Search = AddressOf GetCollection

        ' Children are wired last, after the collection itself carries the parent reference and
        ' delegates.
        Coll.WireChildren()

    End Sub

#End Region
End Class
End Namespace
