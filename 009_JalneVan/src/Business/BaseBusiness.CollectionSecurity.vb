Imports System.Xml.Serialization
Imports JalneVan.Business.FileIndexing
Imports System.Text
Imports JalneVan.Filter
Imports JalneVan.Extensions
Imports JalneVan.Business
Imports System.Collections.Generic
Imports JalneVan.CyreRa
Imports Aspose.Email.Mapi
Imports HiQPdf
Imports System.IO
Imports System.Linq

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog

#Region "Methods"

    ''' <summary>
    ''' Removes rows from a freshly loaded DataSet that the logged-in user may not see, choosing the
    ''' rule by object type before the typed collection is built from the data. Admins and calls
    ''' from certain callers, found by walking the call stack, skip filtering entirely. Several
    ''' types leave the data untouched, while others delete rows by owner, rights level or group
    ''' membership, clear whole tables, or narrow the User filter's property list on Coll. The
    ''' fallback branch rebuilds a throwaway collection of the same type from the rows, climbs each
    ''' object's parent chain to its Project, and checks the user's groups against that project. It
    ''' then applies the group returned by GetAppliedGroup to document, file index, field, divider,
    ''' eform and separator rules. Rows are marked with Delete and committed with AcceptChanges, so
    ''' later FindDataRowbyID lookups in the same pass still see the earlier row positions.
    ''' </summary>
    Private Sub BusinessLevel(ByVal Coll As BaseCollection, ByVal DS As DataSet, ByVal ObjType As FBEnumerations.ObjectType)
        'Do not strip out records based on status if the loggedInUser is an admin.
        If LoggedInUser.Admin Then Exit Sub

#Region "Check Bypass Internal Calls"
        ' Frame 0 of this trace is this method itself, so its name is kept; finding the same name
        ' higher up the stack means a nested call, and that call returns unfiltered data.
        Dim s As New StackTrace()
        Dim m As StackFrame
        Dim mb As System.Reflection.MethodBase
        Dim frameIndex As Integer = 0
        Dim sExecMember As String
        Dim sExecMemberType As String

        m = s.GetFrame(frameIndex)
        mb = m.GetMethod()
        Dim sOriginalMethod As String = mb.Name

        ' Climbs the stack one caller at a time and keeps going while the caller's declaring type
        ' name starts with "JalneVan"; the first caller outside that namespace ends the walk and
        ' filtering goes ahead.
        Do
            Try
                frameIndex += 1
                m = s.GetFrame(frameIndex)
                mb = m.GetMethod()
                ' Frames with no reflected type are skipped without updating sExecMemberType, so
                ' the loop condition tests the last type name that was read.
                If IsNothing(mb.ReflectedType) Then Continue Do
                sExecMemberType = mb.ReflectedType.FullName
                sExecMember = mb.Name

                ' Do not filer records called from an Eform Event Module.
                If sExecMember.StartsWith("FBEvent_") Then Exit Sub

                ' A match here returns the rows as loaded. The names in m_BusinessLevelBypassList
                ' extend the fixed set of bypassing callers.
                If sExecMember = sOriginalMethod Or sExecMember = "RouteNext" Or sExecMember = "RouteStart" Or sExecMember = "ChangeFPUserPassword" Or sExecMember = "Diagram_Debug_Start" Or sExecMember = "DebugResumeButtonClick" Or m_BusinessLevelBypassList.Contains(sExecMember) Then Exit Sub
            Catch
                ' Any exception while reading a frame, such as stepping past the last frame, stops
                ' the walk and filtering continues.
                Exit Do
            End Try
        Loop While sExecMemberType.StartsWith("JalneVan")
#End Region

        ' With no tables there is nothing to filter.
        If DS.Tables.Count = 0 Then Exit Sub

        ' Filtering works on the first table. A "DocumentCount" table, when present, is kept in
        ' step for files that are removed.
        Dim dr As DataRowCollection = DS.Tables(0).Rows
        Dim cdr As DataRowCollection = Nothing
        If DS.Tables.Contains("DocumentCount") Then cdr = DS.Tables("DocumentCount").Rows
        If dr.Count = 0 Then Exit Sub

        Dim index As Integer

        ' These types are returned unfiltered, and no AcceptChanges is run for them.
        If ObjType = FBEnumerations.ObjectType.Monitor Or ObjType = FBEnumerations.ObjectType.Setting Or ObjType = FBEnumerations.ObjectType.ReportParm _
                                        Or ObjType = FBEnumerations.ObjectType.ReportSort Or ObjType = FBEnumerations.ObjectType.ScheduledJob Or ObjType = FBEnumerations.ObjectType.ScheduledJobExec Or ObjType = FBEnumerations.ObjectType.IPAddressRange Then
            ' Do Nothing
        ElseIf ObjType = FBEnumerations.ObjectType.ExtendedProperty Then
            ' Extended properties are returned as loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Scope Then
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Eform AndAlso TypeOf Coll Is EformCollection AndAlso CType(Coll, EformCollection).Filter.Portal = FBEnumerations.TriState.True AndAlso m_LoggedIn = False Then
            ' A portal eform query made while nobody is logged in is returned as loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Stamp Then
            ' The typed StampCollection is only read to get each StampID; rows are deleted from
            ' dr, not from sc.
            Dim sc As New StampCollection()
            sc.Populate(DS)

            If LoggedInUser.AccessAdmin Then Exit Sub
            For Each deleteStamp As Stamp In sc
                ' Remove stamps that belong to other users.
                index = FindDataRowbyID(DS.Tables(0), "StampID", deleteStamp.StampID)
                If index >= 0 Then
                    ' Stamps with UserID 0 or below are shared and kept. For example, with
                    ' logged-in UserID 7, rows owned by 0 and 7 stay and a row owned by 12 is
                    ' deleted.
                    If dr(index).Item("UserID") <> LoggedInUser.UserID And dr(index).Item("UserID") > 0 Then
                        dr(index).Delete()
                    End If
                End If
            Next
        ElseIf ObjType = FBEnumerations.ObjectType.User Then
            ' Restrict the returned properties if the user is not an access admin.
            If LoggedInUser.AccessAdmin Then Exit Sub
            ' When the result holds another user or more than one row, Coll's filter is cut to six
            ' columns; the DataSet rows themselves stay.
            If dr(0).Item("UserID") <> LoggedInUser.UserID Or dr.Count > 1 Then
                DirectCast(Coll, UserCollection).Filter.PropertyList.Clear()
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("UserID")
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("Name")
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("DisplayName")
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("Email")
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("Admin")
                DirectCast(Coll, UserCollection).Filter.PropertyList.Add("FBGUID")
            End If
            ' Admin is always False at this point because admins returned at the top, so this test
            ' turns on AccessAdmin.
            If LoggedInUser.Admin = False AndAlso LoggedInUser.AccessAdmin = False Then
                For Each row As DataRow In DS.Tables(0).Rows
                    If row("UserID") <> LoggedInUser.UserID Then
                        ' Other users' FBGUID values are blanked; the caller's own row keeps its
                        ' value.
                        row("FBGUID") = ""
                    End If
                Next
            End If
        ElseIf ObjType = FBEnumerations.ObjectType.Group Then
            ' Only the user identified in the GroupCollection filter or parent user collection should be returned.
            If LoggedInUser.AccessAdmin Then Exit Sub
            ' Two independent checks follow; either one empties the table. Clear followed by
            ' AcceptChanges leaves zero committed rows.
            If TypeOf Coll.Parent Is User Then
                Dim userCollectionParent As User = DirectCast(Coll.Parent, User)
                If userCollectionParent.UserID = LoggedInUser.UserID Then
                    ' OK
                Else
                    DS.Tables(0).Clear()
                    DS.AcceptChanges()
                End If
            End If

            If TypeOf Coll Is GroupCollection Then
                Dim gc As GroupCollection = CType(Coll, GroupCollection)
                ' A filter UserID of 0 or less places no user restriction on the groups.
                If gc.Filter.UserID > 0 Then
                    If gc.Filter.UserID = LoggedInUser.UserID Then
                    Else
                        DS.Tables(0).Clear()
                        DS.AcceptChanges()
                    End If
                End If
            End If

        ElseIf ObjType = FBEnumerations.ObjectType.FileSecurity Or ObjType = FBEnumerations.ObjectType.FieldSecurity Then
            ' File and field security rows are returned as loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Dashboard Then
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.AnonVisit Or ObjType = FBEnumerations.ObjectType.AnonVisitStatus Or ObjType = FBEnumerations.ObjectType.AnonFormHist _
                Or ObjType = FBEnumerations.ObjectType.AnonFormHistStatus Or ObjType = FBEnumerations.ObjectType.AnonFormData Or ObjType = FBEnumerations.ObjectType.AnonResetPasswordToken Then
            ' Anonymous visit, form history, form data and reset token rows are returned as
            ' loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Plugin Then
            ' Plugins with Rights None are removed, and those with All are kept. With Group, a
            ' plugin is kept when any of its groups shares a GroupID with any of the user's
            ' groups. Any other rights value leaves pInGroup False, so the plugin is removed.
            Dim pc As New PluginCollection()
            WireCollection(pc)
            pc.Populate(DS)
            For Each pluginItem As Plugin In pc
                If pluginItem.Rights = FBEnumerations.ReportRights.None Then
                    index = FindDataRowbyID(DS.Tables(0), "PluginID", pluginItem.PluginID)
                    If Not index < 0 Then
                        dr(index).Delete()
                    End If
                ElseIf pluginItem.Rights = FBEnumerations.ReportRights.All Then
                    ' Do Nothing - No further checks required.
                Else
                    Dim pInGroup As Boolean = False
                    If pluginItem.Rights = FBEnumerations.ReportRights.Group Then
                        ' The plugin's groups are loaded before comparing. The nested loops only
                        ' set the flag and do not exit early.
                        pluginItem.Groups.Fill()
                        For Each pg As Group In pluginItem.Groups
                            For Each lip As Group In LoggedInUser.Groups
                                If lip.GroupID = pg.GroupID Then
                                    pInGroup = True
                                End If
                            Next
                        Next
                    End If
                    If pInGroup = False Then
                        index = FindDataRowbyID(DS.Tables(0), "PluginID", pluginItem.PluginID)
                        If Not index < 0 Then
                            dr(index).Delete()
                        End If
                    End If
                End If
            Next
            ' Commits the deletions, then returns so nothing after the If chain runs.
            DS.AcceptChanges()
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Integration Or ObjType = FBEnumerations.ObjectType.IntegrationResource Then
            ' Integration rows are kept, and any pending changes are committed.
            DS.AcceptChanges()
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.IntegrationParam Then
            DS.AcceptChanges()
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.Widget Then
            ' Same rules as plugins, with one extra rescue described below.
            Dim wc As New WidgetCollection()
            WireCollection(wc)
            wc.Populate(DS)
            For Each widgetItem As Widget In wc
                If widgetItem.Rights = FBEnumerations.ReportRights.None Then
                    index = FindDataRowbyID(DS.Tables(0), "WidgetID", widgetItem.WidgetID)
                    If Not index < 0 Then
                        dr(index).Delete()
                    End If
                ElseIf widgetItem.Rights = FBEnumerations.ReportRights.All Then
                    ' Do Nothing - No further checks required.
                Else
                    Dim pInGroup As Boolean = False
                    If widgetItem.Rights = FBEnumerations.ReportRights.Group Then
                        widgetItem.Groups.Fill()
                        For Each pg As Group In widgetItem.Groups
                            For Each lip As Group In LoggedInUser.Groups
                                If lip.GroupID = pg.GroupID Then
                                    pInGroup = True
                                End If
                            Next
                        Next
                    End If
                    If pInGroup = False Then
                        ' A widget that fails the group test but has User rights or the rights
                        ' value 5 is still kept when any of the user's groups has Reporting set.
                        If widgetItem.Rights = FBEnumerations.ReportRights.User OrElse widgetItem.Rights = 5 Then
                            For Each lig As Group In LoggedInUser.Groups
                                If lig.Reporting = True Then
                                    pInGroup = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If pInGroup = False Then
                        index = FindDataRowbyID(DS.Tables(0), "WidgetID", widgetItem.WidgetID)
                        If Not index < 0 Then
                            dr(index).Delete()
                        End If
                    End If
                End If
            Next
            ' Commits the widget deletions; the If chain then ends the method.
            DS.AcceptChanges()
        ElseIf ObjType = FBEnumerations.ObjectType.Report Then
            ' Reporting rights come from any of the user's groups having Reporting or
            ' WorkFlowReporting set.
            Dim reportingRights As Boolean = False
            ' The group collection is filled on demand when no earlier call has filled it.
            If Not LoggedInUser.Groups.Filled Then
                LoggedInUser.Groups.Fill()
            End If

            For Each g As Group In LoggedInUser.Groups
                If g.Reporting Or g.WorkFlowReporting Then
                    reportingRights = True
                End If
            Next

            'If user does not have reporting rights only show miscellaneous reports.
            ' All other report types are centred around JalneVan data.
            If Not reportingRights Then
                Dim i As Integer
                Dim row As DataRow

                ' Row indexes stay valid through this loop because Delete only marks rows that are
                ' not newly added; they leave the collection at AcceptChanges.
                For i = 0 To dr.Count - 1
                    row = dr(i)
                    If row.Item("StandardReportType") <> FBEnumerations.ReportStandard.Miscellaneous Then
                        row.Delete()
                    End If
                Next
                DS.AcceptChanges()
            End If

        ElseIf ObjType = FBEnumerations.ObjectType.FileRelation Then
            ' File relations with Admin rights are removed for these non-admin users, and those
            ' with All are kept. Group rights need a shared GroupID with the user's groups, and
            ' any other rights value is removed.
            Dim FileRelations As New FileRelationCollection
            WireCollection(FileRelations)
            FileRelations.Populate(DS)
            For Each relation As FileRelation In FileRelations
                If relation.Rights = FBEnumerations.FileRelation.Rights.Admin Then
                    index = FindDataRowbyID(DS.Tables(0), "FileRelationID", relation.FileRelationID)
                    If Not index < 0 Then
                        dr(index).Delete()
                    End If
                ElseIf relation.Rights = FBEnumerations.FileRelation.Rights.All Then
                    ' Do Nothing - No further checks required.
                Else
                    Dim pInGroup As Boolean = False
                    If relation.Rights = FBEnumerations.FileRelation.Rights.Group Then
                        relation.Groups.Fill()
                        For Each pg As Group In relation.Groups
                            For Each lip As Group In LoggedInUser.Groups
                                If lip.GroupID = pg.GroupID Then
                                    pInGroup = True
                                End If
                            Next
                        Next
                    End If
                    If pInGroup = False Then
                        index = FindDataRowbyID(DS.Tables(0), "FileRelationID", relation.FileRelationID)
                        If Not index < 0 Then
                            dr(index).Delete()
                        End If
                    End If
                End If
            Next
            DS.AcceptChanges()
        ElseIf ObjType = FBEnumerations.ObjectType.Policy OrElse ObjType = FBEnumerations.ObjectType.PolicyRule OrElse ObjType = FBEnumerations.ObjectType.RecordCollection OrElse ObjType = FBEnumerations.ObjectType.RecordNotification OrElse ObjType = FBEnumerations.ObjectType.FBRegexPattern Then
            ' Policy, rule, record collection, notification and pattern rows are returned as
            ' loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.EformData OrElse ObjType = FBEnumerations.ObjectType.ExtraData OrElse ObjType = FBEnumerations.ObjectType.EformDetail Then
            ' Eform data, extra data and detail rows are returned as loaded.
            Exit Sub
        ElseIf ObjType = FBEnumerations.ObjectType.SubDivider Then
            Exit Sub
        Else
            ' htCol is shared across the loop so that GetCacheObjectParent can reuse parents it
            ' has already resolved. locColl is a new instance of Coll's own type filled from DS,
            ' so the objects are typed while rows are still deleted from dr.
            Dim parentObjectProject As Object = Nothing
            Dim ParentObjectID As Long = 0
            Dim parentGroup As Group
            Dim htCol As New Collection
            Dim ParentObjectType As FBEnumerations.ObjectType
            Dim locColl As BaseCollection = CType(Activator.CreateInstance(Coll.GetType()), BaseCollection)

            WireCollection(locColl)
            locColl.Populate(DS)
            For Each o As Base In locColl
                If TypeOf o Is Document Then
                    Dim doc As Document = DirectCast(o, Document)
                    ' Documents that pass CheckIndexingRights and have no FileID and no
                    ' RelProjectID get no further checks and keep their rows.
                    If CheckIndexingRights(doc) AndAlso doc.FileID = 0 AndAlso doc.RelProjectID = 0 Then
                        Continue For
                    End If

                End If
                ' A Project is its own parent project. A project-wide indexing document is looked
                ' up by RelProjectID in the user's projects, but only when that list is already
                ' filled.
                If ObjType = FBEnumerations.ObjectType.Project Then
                    parentObjectProject = o
                ElseIf ((TypeOf o Is Document) AndAlso CheckIndexingRights(DirectCast(o, Document)) AndAlso DirectCast(o, Document).FileID = 0 AndAlso DirectCast(o, Document).RelProjectID <> 0) Then
                    'For project wide documents.
                    If LoggedInUser.Projects.Filled Then
                        parentObjectProject = LoggedInUser.Projects.FindProject(DirectCast(o, Document).RelProjectID)
                    End If
                ElseIf ((TypeOf o Is FormCategory) AndAlso DirectCast(o, FormCategory).PortalType = FBEnumerations.PortalType.FormsMaster) Then
                    ' Form categories of the FormsMaster portal type are kept without checks.
                    Continue For
                Else
                    ' Other objects get their parent ID and type from GetBaseObjectParentIDs,
                    ' which GetCacheObjectParent uses to resolve the parent. Any exception treats
                    ' the object as having no parent project, which leads to its row being deleted
                    ' below.
                    Try
                        GetBaseObjectParentIDs(o, ParentObjectID, ParentObjectType)
                        parentObjectProject = GetCacheObjectParent(o, htCol, ParentObjectID, ParentObjectType)
                    Catch Ex As Exception
                        parentObjectProject = Nothing
                    End Try
                End If

                'Find the collection Project for this object.
                Do While (Not (TypeOf parentObjectProject Is Project)) And (Not parentObjectProject Is Nothing)
                    If TypeOf parentObjectProject Is BaseBusiness Then
                        ' Reaching a BaseBusiness object returns at once, which skips the final
                        ' AcceptChanges for every row in this pass.
                        Exit Sub
                    End If
                    Try
                        GetBaseObjectParentIDs(DirectCast(parentObjectProject, Base), ParentObjectID, ParentObjectType)
                        parentObjectProject = GetCacheObjectParent(DirectCast(parentObjectProject, Base), htCol, ParentObjectID, ParentObjectType)
                    Catch ex As Exception
                        parentObjectProject = Nothing
                    End Try
                Loop
                Dim parentProject As Project = DirectCast(parentObjectProject, Project)

                ' Rights becomes True when any of the user's groups lists this project. A Document
                ' whose parent project has ProjectID 0 passes on the first project of any group.
                Dim Rights As Boolean = False
                'For each loggedInUser group
                If Not parentProject Is Nothing Then
                    ' Both group and project lists are filled lazily, so they are loaded only when
                    ' first needed here.
                    If Not LoggedInUser.Groups.Filled Then LoggedInUser.Groups.Fill() 'The LoggedInGroupCollection may not be filled if CheckGroupPermission has not been called!
                    For Each parentGroup In LoggedInUser.Groups
                        If Rights = True Then Exit For
                        If Not parentGroup.Projects.Filled Then parentGroup.Projects.Fill()
                        For Each prj As Project In parentGroup.Projects
                            If prj.ProjectID = parentProject.ProjectID OrElse (o.ObjectType = FBEnumerations.ObjectType.Document And parentProject.ProjectID = 0) Then
                                Rights = True
                                Exit For
                            End If
                        Next
                    Next
                End If
                If Not Rights Then
                    ' Objects without project rights lose their row, looked up by m_ObjectID.
                    index = FindDataRowbyID(DS.Tables(0), "", o.m_ObjectID)
                    If Not index < 0 Then
                        dr(index).Delete()
                    End If
                Else
                    ' From here Rights is reused as a flag for the unindexed and quality control
                    ' bypass on documents.
                    Rights = False
                    'Find all rights as group rights are common to the docmanage, QC files and normal security.
                    If o.ObjectType = FBEnumerations.ObjectType.Document Then
                        ' A project-wide document with no file is kept when any of the user's
                        ' groups has DocManageUnindexed or QCFiles set; either loop alone can set
                        ' the flag.
                        If CType(o, Document).FileID = 0 And parentProject.ProjectID = 0 Then
                            'For project wide documents.
                            If Not LoggedInUser.Groups.Filled Then LoggedInUser.Groups.Fill() 'The LoggedInGroupCollection may not be filled if CheckGroupPermission has not been called!
                            For Each prjg As Group In LoggedInUser.Groups
                                If prjg.DocManageUnindexed Then
                                    Rights = True
                                    Exit For
                                End If
                            Next

                            For Each prjg As Group In LoggedInUser.Groups
                                If prjg.QCFiles Then
                                    Rights = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If Rights Then Continue For
                    'Skip further checks if the user is a project or group admin
                    Dim LIPG As Group = Nothing
                    ' The group from GetAppliedGroup for this user and project drives every
                    ' remaining check. A project admin group, or a user who is a GroupAdmin, keeps
                    ' the row.
                    LIPG = GetAppliedGroup(LoggedInUser.UserID, parentProject.ProjectID)
                    If LIPG.ProjectAdmin = True OrElse LoggedInUser.GroupAdmin Then Continue For
                    ' Document checks run in a fixed order: view right, divider, separator,
                    ' unindexed status, then quality control status. Setting index to -1 after a
                    ' delete makes each later check skip.
                    If ObjType = FBEnumerations.ObjectType.Document Then
                        index = FindDataRowbyID(DS.Tables(0), "DocumentID", o.m_ObjectID)
                        Dim docExt As String = String.Empty
                        ' The extension is read before any delete because a deleted row can no
                        ' longer be read. "MSHEET" documents are exempt from the divider and
                        ' separator checks.
                        If Not index < 0 Then docExt = dr(index).Item("Extension")
                        If Not index < 0 Then
                            If LIPG.DocView = False Then
                                dr(index).Delete()
                                index = -1
                            End If
                        End If
                        If Not index < 0 Then
                            ' With divider security on, a document whose divider name is not among
                            ' the group's dividers is removed. For example, divider "Invoices"
                            ' with no group divider of that name deletes the row.
                            If parentProject.EnableDividerSecurity Then
                                Dim dividerSecurityName As String = dr(index).Item("Divider")
                                If Not String.IsNullOrEmpty(dividerSecurityName) Then
                                    Dim userDivider As Divider = LIPG.Dividers.FindDivider(dividerSecurityName)
                                    If userDivider Is Nothing AndAlso docExt <> "MSHEET" Then
                                        dr(index).Delete()
                                        index = -1
                                    End If
                                End If
                            End If
                        End If
                        If Not index < 0 Then
                            ' Separator checks need both EnableSeparators and
                            ' EnableSeparatorSecurity on the project.
                            If parentProject.EnableSeparators AndAlso parentProject.EnableSeparatorSecurity Then
                                Dim separatorSecurityName As String = dr(index).Item("Separator")
                                If Not String.IsNullOrEmpty(separatorSecurityName) Then
                                    Dim userSeparator As Separator = LIPG.Separators.FindSeparator(separatorSecurityName)
                                    If userSeparator Is Nothing AndAlso docExt <> "MSHEET" Then
                                        dr(index).Delete()
                                        index = -1
                                    End If
                                End If
                            End If
                        End If

                        If Not index < 0 Then
                            ' Groups without DocManageUnindexed lose rows whose status
                            ' CheckIndexingRights accepts, and recycled rows with FileID 0. The
                            ' non-short-circuit And evaluates both sides.
                            If LIPG.DocManageUnindexed = False And (CheckIndexingRights(CInt(dr(index).Item("Status"))) = True OrElse (CInt(dr(index).Item("Status")) = FBEnumerations.DocumentStatus.Recycled AndAlso CInt(dr(index).Item("FileID")) = 0)) Then
                                dr(index).Delete()
                                index = -1
                            End If
                        End If
                        If Not index < 0 Then
                            ' Groups without QCFiles lose quality control rows that are not
                            ' attached to a file.
                            If LIPG.QCFiles = False And (CInt(dr(index).Item("Status")) = FBEnumerations.DocumentStatus.QualityControl AndAlso CInt(dr(index).Item("FileID")) = 0) Then
                                dr(index).Delete()
                                index = -1
                            End If
                        End If

                    ElseIf ObjType = FBEnumerations.ObjectType.File Then
                        Dim fc As FileCollection

                        If TypeOf locColl Is RecycleBin Then
                            fc = New FileCollection()
                        Else
                            fc = CType(locColl, FileCollection)
                        End If

                        ' File index security applies only when the caller's collection is a
                        ' FileCollection and the applied group has file security rules.
                        If TypeOf Coll Is FileCollection Then
                            If LIPG.FileSecurities.Count > 0 Then
                                Dim AddFile As Boolean = True
                                ' ff collects, for each field number, the allowed entries from
                                ' every rule as one "|" separated string.
                                Dim ff As New FileFilter()
                                For Each FS As FileSecurity In LIPG.FileSecurities
                                    'Trim each of the "|" separated entries.
                                    Dim indexes() As String = FS.Indexes.Trim().Split("|")
                                    Dim sb As New StringBuilder()
                                    For i As Integer = 0 To indexes.Count() - 1
                                        sb.Append(indexes(i).Trim() & "|")
                                    Next
                                    FS.Indexes = sb.ToString().Trim(New Char() {"|"})

                                    'If Indexes is $$USERNAME$$, $$USERDISPLAYNAME, $$USERCUSTOM1$$,$$USERCUSTOM2$$, $$USERCUSTOM3$$, $$USERCUSTOM4$$, $$USERCUSTOM5$$, $$USERCUSTOM6$$,
                                    'replace with the matching user attribute
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERNAME$$", LoggedInUser.Name)
                                    ' Each Replace first uppercases the whole text, so values
                                    ' substituted by earlier lines are uppercased too. For
                                    ' example, "$$username$$" with Name "jsmith" becomes "jsmith"
                                    ' here and "JSMITH" after the next line. Matching later is
                                    ' case-insensitive because both sides are lowercased.
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERID$$", LoggedInUser.UserID)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERDISPLAYNAME$$", LoggedInUser.DisplayName)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM1$$", LoggedInUser.Custom1)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM2$$", LoggedInUser.Custom2)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM3$$", LoggedInUser.Custom3)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM4$$", LoggedInUser.Custom4)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM5$$", LoggedInUser.Custom5)
                                    FS.Indexes = FS.Indexes.ToUpper().Replace("$$USERCUSTOM6$$", LoggedInUser.Custom6)
                                    ' Special case - index is $$UserGroups$$
                                    ' Need to replace the literal value with the user's groups (line separated)
                                    If FS.Indexes.Contains("$$USERGROUPS$$") Then
                                        ' The whole rule text, not just the token, is replaced by
                                        ' the user's group names. For example, groups Sales and
                                        ' Ops give "Sales|Ops".
                                        FS.Indexes = String.Empty
                                        For Each g As Group In LoggedInUser.Groups
                                            If FS.Indexes = String.Empty Then
                                                FS.Indexes = g.Name
                                            Else
                                                FS.Indexes &= "|" & g.Name
                                            End If
                                        Next
                                    End If
                                    ' Rules on the same field are merged. For example, "A" and "B"
                                    ' on field 3 give Field(3) = "A|B", and a file may match
                                    ' either entry.
                                    If ff.Field(CInt(FS.FieldNumber)) = String.Empty Then
                                        ff.Field(CInt(FS.FieldNumber)) = FS.Indexes
                                    Else
                                        ff.Field(CInt(FS.FieldNumber)) &= "|" & FS.Indexes
                                    End If
                                Next

                                ' Every field that has rules must be matched by the file's "Field"
                                ' column of the same number: entries within a field are OR-ed, and
                                ' fields are AND-ed.
                                For i As Integer = 1 To FBFunctions.FieldCount
                                    Dim fflist As List(Of String)
                                    If ff.Field(i) <> String.Empty Then
                                        fflist = New List(Of String)()
                                        fflist.AddRange(Split(ff.Field(i), "|"))
                                        Dim fileIndex As String = dr(FindDataRowbyID(DS.Tables(0), "FileID", o.m_ObjectID)).Item("Field" & i)
                                        If fileIndex <> String.Empty Then
                                            fileIndex = fileIndex.ToLower()

                                            Dim inList As Boolean = False
                                            For Each secIndex As String In fflist
                                                secIndex = secIndex.ToLower()
                                                ' A leading "~" or "!" makes the entry match when
                                                ' the value differs from, or with "%" does not start
                                                ' with, the rest of the entry. Without a prefix, "%"
                                                ' means a prefix match; "inv%" matches "invoice9".
                                                ' Every "%" is removed before comparing.
                                                If secIndex.StartsWith("~") Or secIndex.StartsWith("!") Then
                                                    'Not operator - use the search char to split out the not argument
                                                    If (secIndex.IndexOf("%") >= 0) Then
                                                        'wildcard has been found
                                                        If Not fileIndex.StartsWith(secIndex.Substring(1).Replace("%", String.Empty)) Then inList = True
                                                    Else
                                                        If fileIndex <> secIndex.Substring(1) Then inList = True
                                                    End If
                                                Else
                                                    If (secIndex.IndexOf("%") >= 0) Then
                                                        'wildcard has been found
                                                        If fileIndex.StartsWith(secIndex.Replace("%", String.Empty)) Then inList = True
                                                    Else
                                                        If fileIndex = secIndex Then
                                                            inList = True
                                                        End If
                                                        ' Equal numbers in different text forms also match.
                                                        ' For example, entry "007" matches value "7.0"
                                                        ' through Decimal.Parse.
                                                        If inList = False AndAlso IsNumeric(secIndex) Then
                                                            If IsNumeric(fileIndex) Then
                                                                inList = Decimal.Parse(secIndex) = Decimal.Parse(fileIndex)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If inList = False Then
                                                AddFile = False
                                            End If

                                            ' The first field that fails rejects the file, so the
                                            ' remaining fields are not checked.
                                            If Not AddFile Then
                                                Exit For
                                            End If
                                        Else
                                            ' An empty file value passes only when one of the
                                            ' field's entries starts with "!"; an entry starting
                                            ' with "~" does not count here.
                                            Dim modfflist = (From v In fflist Where v.StartsWith("!")).ToList()
                                            If modfflist.Count > 0 Then
                                                AddFile = True
                                            Else
                                                AddFile = False
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                If Not AddFile Then
                                    ' A rejected file loses its main row and, when the
                                    ' DocumentCount table exists, its count row with the same
                                    ' FileID.
                                    index = FindDataRowbyID(DS.Tables(0), "FileID", o.m_ObjectID)
                                    If Not index < 0 Then
                                        dr(index).Delete()
                                    End If
                                    If Not cdr Is Nothing Then
                                        index = FindDataRowbyID(DS.Tables("DocumentCount"), "FileID", o.m_ObjectID)
                                        If Not index < 0 Then
                                            cdr(index).Delete()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf ObjType = FBEnumerations.ObjectType.Field Then
                        ' With field security on, a NoAccess rule on the group for this field's
                        ' Number removes the field. The first such rule ends the search.
                        If parentProject.EnableFieldSecurity Then
                            For Each fieldSec As FieldSecurity In LIPG.FieldSecurities
                                If fieldSec.FieldNumber = CType(o, Field).Number And fieldSec.AccessRights = FBEnumerations.FieldSecurityAccessRights.NoAccess Then
                                    index = FindDataRowbyID(DS.Tables(0), "FieldID", o.m_ObjectID)
                                    If Not index < 0 Then
                                        dr(index).Delete()
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    ElseIf ObjType = FBEnumerations.ObjectType.Divider Then
                        ' With divider security on, a divider whose name is not blank, not
                        ' accepted by IsDate and not among the group's dividers is removed.
                        ' MasterSheet rows whose value reads "TRUE" in any case are kept, and
                        ' DBNull counts as not a master sheet.
                        index = FindDataRowbyID(DS.Tables(0), "", o.m_ObjectID)
                        If Not index < 0 Then
                            If parentProject.EnableDividerSecurity Then
                                Dim currentName As String = dr(index).Item("Name")
                                Dim masterSheet As Boolean = If(Not IsDBNull(dr(index).Item("MasterSheet")), dr(index).Item("MasterSheet").ToString().ToUpper().Equals("TRUE"), False)
                                If (Not currentName.IsDate(Nothing) AndAlso currentName.Trim() <> String.Empty AndAlso LIPG.Dividers.FindDivider(currentName) Is Nothing) AndAlso Not masterSheet Then
                                    dr(index).Delete()
                                    index = -1
                                End If
                            End If
                        End If
                    ElseIf ObjType = FBEnumerations.ObjectType.Eform Then
                        ' Eforms follow the divider rule using their Divider column; there is no
                        ' master sheet exemption here.
                        index = FindDataRowbyID(DS.Tables(0), "", o.m_ObjectID)
                        If Not index < 0 Then
                            If parentProject.EnableDividerSecurity Then
                                Dim currentName As String = dr(index).Item("Divider")
                                If (Not currentName.IsDate(Nothing) AndAlso currentName.Trim() <> String.Empty) AndAlso LIPG.Dividers.FindDivider(currentName) Is Nothing Then
                                    dr(index).Delete()
                                    index = -1
                                End If
                            End If
                        End If
                    ElseIf ObjType = FBEnumerations.ObjectType.Separator Then
                        ' Separators use the same rule against the group's separators. This check
                        ' needs only EnableSeparatorSecurity, unlike the document separator check.
                        index = FindDataRowbyID(DS.Tables(0), "", o.m_ObjectID)
                        If Not index < 0 Then
                            If parentProject.EnableSeparatorSecurity Then
                                'Check to see if the name is a date before using it to compare
                                Dim currentName As String = dr(index).Item("Name")
                                If (Not currentName.IsDate(Nothing) AndAlso currentName.Trim <> String.Empty AndAlso LIPG.Separators.FindSeparator(currentName) Is Nothing) Then
                                    dr(index).Delete()
                                    index = -1
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Commits every deletion from the fallback branch at once, so deleted rows leave the
            ' tables before the collection is built.
            DS.AcceptChanges()
        End If
    End Sub

#End Region


End Class
End Namespace
