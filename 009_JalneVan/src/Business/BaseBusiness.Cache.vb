Imports System.Collections.Generic
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Xml.Serialization

Imports JalneVan.Actions
Imports JalneVan.Business
Imports JalneVan.Commands
Imports JalneVan.Concurrency
Imports JalneVan.Data
Imports JalneVan.FBEventArgs
Imports JalneVan.FBEnumerations
Imports JalneVan.Filter

Namespace Business
Partial Public MustInherit Class BaseBusiness
	Implements System.IDisposable, ILog

#Region " Properties "

#End Region

#Region " Enumerations "


#End Region

#Region " Fields "

	''' <summary>
	''' Kept out of serialization; it must be set before any cache call, because every key is
	''' computed with it.
	''' </summary>

	' Only the following as defined by ObjectType will get cached.  More can be added here
	' to expand caching.

#End Region

#Region " Cross-Business Functions "

	Public Function FindDataRowbyID(table As DataTable, columnName As String, ID As Long) As Integer
		If IsNothing(table) OrElse table.Columns.Count = 0 Then
			' Error: No columns are assigned to the data table.
			Return -1
		End If

		' An empty column name means the first column is treated as the ID column.
		If String.IsNullOrEmpty(columnName) Then
			'Column name was not specified; use the first column as the ID column name.
			columnName = table.Columns(0).ColumnName
		End If

		If table.Columns.Contains(columnName) Then
			For dRow = 0 To table.Rows.Count - 1
				' Deleted rows are skipped because reading Item on a deleted row throws. The
				' return value is an index into Rows, or -1 when there is no table, no columns, no
				' such column or no match.
				If table.Rows(dRow).RowState <> DataRowState.Deleted Then
					If table.Rows(dRow).Item(columnName) = ID Then
						Return dRow
					End If
				End If
			Next
		End If

		Return -1
	End Function

	Public Sub CheckEndRouting(RI As RoutedItem, result As FBFunctions.HTML2EFormResult)
		Dim cRIAll As New RoutedItemCollection
		cRIAll.Filter.RoutePathID = RI.RoutePathID
		cRIAll.Filter.Status = RoutedItemStatus.Active
		GetCollection(cRIAll)

		If cRIAll.Count > 0 Then
			' Only the first in-progress item of the route path is examined.
			Dim cRIInProgress = cRIAll(0) 'Take first in progress item

			Dim stepObj = CType(GetObjectItem(ObjectType.RouteStep, cRIInProgress.RouteStepID), RouteStep)
			If stepObj.StepType = RouteStepType.Anonymous Then
				Dim cRulesCollection = GetStepRoutingRules(stepObj)

				' The loop does not stop at a match, so if several rules have an action with Order
				' -101, the last one sets the form ID.
				For Each item In cRulesCollection
					Dim foundAction = item.Actions.Where(Function(x) x.Order = -101).FirstOrDefault()
					If foundAction IsNot Nothing Then
						' CType throws if the matching action is not an AnonymousForm.
						Dim formAction = CType(foundAction, AnonymousForm)
						result.OnAnonymousWFStep_EFormID = formAction.EformID
					End If
				Next
			End If
		End If
	End Sub

#End Region

#Region " Measured Object Cache System "

	Public Function CacheTable_Get(Filter As BaseFilter) As DataSet
		Return CacheTable_Get(
			CacheObjTable:=Me.m_CacheTable,
			CacheObjTypes:=Me.m_CacheTypes,
			Filter:=Filter
		)
	End Function

	''' <summary>
	'''   Returns a cached Dataset based on the Filter provided.
	''' </summary>
	Public Function CacheTable_Get(CacheObjTable As FBHashTable_Objects, CacheObjTypes As List(Of FBEnumerations.ObjectType), Filter As BaseFilter) As DataSet
		Dim e As New CacheTableEventArgs
		e.Cancel = False
		e.CacheObjTypes = CacheObjTypes
		e.DS = Nothing
		e.Filter = Filter

		' A handler may cancel the lookup and supply its own DataSet, or replace the filter and
		' type list used below.
		RaiseEvent FBEvent_Before_CacheTable_Get(CacheObjTable, e)
		If e.Cancel Then
			Return e.DS
		Else
			CacheObjTypes = e.CacheObjTypes
			Filter = e.Filter
		End If

		' A filter with caching turned off also removes any entry stored under its CacheKey, so
		' stale data is not returned later.
		If Not Filter.Cache Then
			CacheObjTable.HashTable().Remove(Filter.CacheKey)
			Return Nothing
		Else
			' If the Filter passed matches an entry in the cache, we can call it up from
			' the Object's Dataset by Getting the Dataset from the cache table.
			If CacheObjTypes.Count = 0 Then
				Return Nothing
			End If

			Dim byBuff() As Byte = Nothing
			Dim strKey As String
			Dim bHash() As Byte

			byBuff = FBFunctions.Serialize(Filter)

			' A filter that does not serialize is never cached, so every call with it misses.
			If byBuff IsNot Nothing Then
				bHash = m_HashAlgorithm.ComputeHash(byBuff)
				' The key is the hash bytes as dash-separated hex pairs (bytes 0x0A, 0xFF give
				' "0A-FF"). It must match CreateSerializedFilterHash and CacheTable_Remove, or
				' entries can't be found again.
				strKey = BitConverter.ToString(bHash)
				If CacheObjTable.HashTable().ContainsKey(strKey) Then
					Dim itm As CacheTable_Entry = CType(CacheObjTable.HashTable()(strKey), CacheTable_Entry)
					Return itm.DS
				End If
			End If
			' The After event is reached only on a miss or when the filter can't be serialized; a
			' hit returns before it.
			RaiseEvent FBEvent_After_CacheTable_Get(CacheObjTable, e)

			' Else ... no entry in the cache, return Nothing.  This would lead to extra SQL calls.

			Return Nothing
		End If
	End Function

	Public Sub CacheTable_Set(Filter As BaseFilter, DS As DataSet, ObjectType As FBEnumerations.ObjectType)
		CacheTable_Set(
			CacheObjTable:=Me.m_CacheTable,
			CacheObjTypes:=Me.m_CacheTypes,
			Filter:=Filter,
			DS:=DS,
			ObjectType:=ObjectType
		)
	End Sub

	''' <summary>
	'''   Sets a cached dataset entry based on the provided Filter.
	''' </summary>
	Public Sub CacheTable_Set(CacheObjTable As FBHashTable_Objects, CacheObjTypes As List(Of FBEnumerations.ObjectType), Filter As BaseFilter, DS As DataSet, ObjectType As FBEnumerations.ObjectType)
		Dim e As New CacheTableEventArgs
		e.Cancel = False
		e.CacheObjTypes = CacheObjTypes
		e.DS = DS
		e.Filter = Filter

		' A handler may cancel the store or replace the filter, DataSet or type list.
		RaiseEvent FBEvent_Before_CacheTable_Set(CacheObjTable, ObjectType, e)
		If e.Cancel Then
			Return
		Else
			CacheObjTypes = e.CacheObjTypes
			DS = e.DS
			Filter = e.Filter
		End If

		If Not Filter.Cache Then
			'The Objects filter tells us the CacheKey it is using.
			CacheObjTable.HashTable().Remove(Filter.CacheKey) 'Remove if exists.
			Return
		End If

		' Only types in the list are stored.
		If CacheObjTypes.Contains(ObjectType) = False Then 'Limited to cache only relevant object types. Data filters... etc.
			Return
		End If

		Dim SerializedFilterHash = CreateSerializedFilterHash(Filter)
		' Nothing here means the filter couldn't be serialized, so it is not cached.
		If String.IsNullOrEmpty(SerializedFilterHash) Then
			Return
		End If

		' Add Filter and Dataset to the cache by using key as the unique Filter Hash
		If Not CacheObjTable.HashTable().ContainsKey(SerializedFilterHash) Then
			Dim ct As New CacheTable_Entry()

            ' The cache keeps its own copy of the DataSet, so later edits to the caller's DataSet
            ' do not change the cached result.
            ct.DS = DS.Copy()
            ct.ObjectType = ObjectType
            ct.FilterObj = Filter
            ct.Time = DateTime.Now

			CacheObjTable(SerializedFilterHash) = ct
		End If
		RaiseEvent FBEvent_After_CacheTable_Set(CacheObjTable, ObjectType, e)
	End Sub

	''' <summary>
	''' Returns the key string, or Nothing when the filter does not serialize.
	''' </summary>
	Public Function CreateSerializedFilterHash(Filter As BaseFilter) As Object
		If Filter Is Nothing Then
			Throw New ArgumentNullException("An exception has occurred.")
		End If

		Dim byBuff() As Byte = Nothing

		byBuff = FBFunctions.Serialize(Filter)

		If byBuff IsNot Nothing Then
			Dim bHash() As Byte
			bHash = m_HashAlgorithm.ComputeHash(byBuff)

			Dim sKey As String
			sKey = BitConverter.ToString(bHash)
			Return sKey
		Else
			Return Nothing
		End If
	End Function

	Public Sub CacheTable_Clear()
		CacheTable_Clear(CacheObjTable:=Me.m_CacheTable, ObjType:=FBEnumerations.ObjectType.Any)
	End Sub

	Public Sub CacheTable_Clear(ObjType As FBEnumerations.ObjectType)
		CacheTable_Clear(CacheObjTable:=Me.m_CacheTable, ObjType:=ObjType)
	End Sub

	Public Sub CacheTable_Clear(CacheObjTable As FBHashTable_Objects, ObjType As FBEnumerations.ObjectType)
		Dim e As New CacheTableEventArgs
		e.Cancel = False
		Dim cte As CacheTable_Entry
		Dim lRemove As List(Of DictionaryEntry)
		Dim de As DictionaryEntry

		RaiseEvent FBEvent_Before_CacheTable_Clear(CacheObjTable, ObjType, e)
		If e.Cancel Then
			Return
		End If

		' Clears the cache for the specified ObjectType, or every entry when it is Any.
		lRemove = New List(Of DictionaryEntry)

		' Matching entries are gathered first and removed after the loop, because removing from a
		' Hashtable while enumerating it makes the enumerator throw.
		Dim iter As IDictionaryEnumerator = CacheObjTable.HashTable().GetEnumerator()
		While iter.MoveNext()
			Dim obj = iter.Current
			If TypeOf (obj) Is DictionaryEntry AndAlso TypeOf (CType(obj, DictionaryEntry).Value) Is CacheTable_Entry Then
				de = CType(obj, DictionaryEntry)
				cte = CType(de.Value, CacheTable_Entry)
				' Only entries whose ObjectType equals ObjType (or all entries for Any) are removed;
				' values that are not CacheTable_Entry are left alone.
				If ObjType = FBEnumerations.ObjectType.Any OrElse cte.ObjectType = ObjType Then
					lRemove.Add(CType(obj, DictionaryEntry))
				End If
			End If
		End While

		For Each de In lRemove
			CacheObjTable.Remove(de.Key)
		Next

		RaiseEvent FBEvent_After_CacheTable_Clear(CacheObjTable, ObjType, e)
	End Sub

	Private Sub CacheTable_RemoveOldFiles(CacheObjTable As FBHashTable_Objects, ObjectType As FBEnumerations.ObjectType, e As CacheTableEventArgs)
		Dim cacheEntries As IEnumerable(Of CacheTable_Entry)
		Dim oldestEntry As CacheTable_Entry

		If ObjectType <> FBEnumerations.ObjectType.FileCollection Then
			'Only clean cache for file collection objects.
			Return
		End If

		' Newest first, so Last() below is the oldest file entry.
		cacheEntries = From entry As CacheTable_Entry In CacheObjTable.HashTable().Values Where entry.ObjectType = FBEnumerations.ObjectType.FileCollection Order By entry.Time Descending

		' At most one entry is removed per call. With a limit of 50, a 50th file entry causes one
		' removal, leaving 49.
		If cacheEntries.Count < m_MaxFileCacheCount Then
			'Have not reached max cache files yet. No need to do anything.
			Return
		End If

		'Remove the oldestEntry.
		oldestEntry = cacheEntries.Last()
		' The entry's stored filter is hashed again to locate its key, so FilterObj must serialize
		' the same as when it was stored.
		CacheTable_Remove(CacheObjTable, oldestEntry.FilterObj)
	End Sub

	Public Sub CacheTable_Remove(Key As BaseFilter)
		CacheTable_Remove(
			CacheObjTable:=Me.m_CacheTable,
			Key:=Key
		)
	End Sub

	Public Sub CacheTable_Remove(CacheObjTable As FBHashTable_Objects, Key As BaseFilter)
		Dim byBuff() As Byte = Nothing
		Dim strKey As Object
		Dim bHash() As Byte

		byBuff = FBFunctions.Serialize(Key)

		If byBuff IsNot Nothing Then
			bHash = m_HashAlgorithm.ComputeHash(byBuff)
			strKey = BitConverter.ToString(bHash)
			If CacheObjTable.HashTable().ContainsKey(strKey) Then
				CacheObjTable.Remove(strKey)
			End If
		End If
	End Sub

	Private Function GetCacheObjectParent(BaseObject As Base, ParentCacheCollection As Collection, ParentID As Long, ParentType As ObjectType) As Object
		Dim cp As CachedObjectParent

		' A parent matches on both ID and type; the search is linear.
		For Each cp In ParentCacheCollection
			If cp.ID = ParentID And cp.Type = ParentType Then
				Return cp.Parent
			End If
		Next
		' A parent is added to the collection only when one is found, so a failed lookup is tried
		' again on the next call.
		Dim parent As Object = MakeBaseObjectParent(BaseObject)

		If parent IsNot Nothing Then
			cp = New CachedObjectParent

			cp.ID = ParentID
			cp.Type = ParentType
			cp.Parent = parent
			ParentCacheCollection.Add(cp)
		End If

		Return parent
	End Function

	''' <summary>
	'''   This function returns a group object that is the group the requested user 
	'''   is applied to from the project passed.
	''' </summary>
	''' <remarks>
	'''   The group returned will have ALL the MAXIMUM rights for each Property. This 
	'''   includes the Fields and Dividers.  So, if a the user is in Group A and Group
	'''   is denied access to a divider then this function will return a group object 
	'''   that will have access to all dividers IF the user is also a member of a group
	'''   that allows access. This group effectively has the MAXIMUM access rights for
	'''   all properties of the applied groups.
	''' </remarks>
	Public Function GetAppliedGroup(UserID As Long, ProjectID As Long) As Group
		Dim UserObj As User
		If UserID = m_LoggedInUser.UserID Then
			'The logged in user is the easy user. This information is already
			'populated
			UserObj = LoggedInUser
		Else
			UserObj = CType(GetObjectItem(ObjectType.User, UserID), User)
		End If

		' Administrators get a new group with every right set. It is built on every call and never
		' cached.
		If UserObj.Admin Then
			' Admin - no need to wast time populating their colletive groups.
			' Admin group the do all sync object should be used by this user.

			Dim SyncAppGroup = New Group("_Applied Group_")
			SyncAppGroup.ProjectAdmin = True
			SyncAppGroup.AddAndSaveAnnotations = True
			SyncAppGroup.EditAndDeleteAnnotations = FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
			SyncAppGroup.BurnInAnnotations = True
			SyncAppGroup.AllowTemporaryAnnotations = True
			SyncAppGroup.ShowHideAnnotations = True
			SyncAppGroup.DataManager = True
			SyncAppGroup.DocDelete = True
			SyncAppGroup.DocRecycle = True
			SyncAppGroup.DocEdit = True
			SyncAppGroup.DocEditOCR = True
			SyncAppGroup.DocExport = True
			SyncAppGroup.DocPrint = True
			SyncAppGroup.DocSecure = True
			SyncAppGroup.DocSend = True
			SyncAppGroup.DocSign = True
			SyncAppGroup.DocUnsecure = True
			SyncAppGroup.DocView = True
			SyncAppGroup.DocManageUnindexed = True
			SyncAppGroup.QCFiles = True
			SyncAppGroup.FileDelete = True
			SyncAppGroup.FileRecycle = True
			SyncAppGroup.FileEdit = True
			SyncAppGroup.FileEntry = True
			SyncAppGroup.FileTracking = True
			SyncAppGroup.FileTransfer = True
			SyncAppGroup.FileSearch = True
			SyncAppGroup.IntegrationKit = True
			SyncAppGroup.Mass = True
			SyncAppGroup.Reporting = True
			SyncAppGroup.WorkFlowInit = True
			SyncAppGroup.WorkFlowManage = True
			SyncAppGroup.WorkflowAssignmentManagement = True
			SyncAppGroup.WorkFlowReporting = True
			SyncAppGroup.AccessServerTemplates = True
			SyncAppGroup.LockingRights = True
			SyncAppGroup.DocumentShareExternally = True
			SyncAppGroup.FileShareExternally = True

			Return SyncAppGroup
		Else
			'User is not Admin

			' Does not exist 
			If m_LocalCachedAppliedGroupsCollection Is Nothing OrElse m_LocalCachedAppliedGroupsCollection.Count = 0 Then
				' The list is loaded when it is missing or empty.
				m_LocalCachedAppliedGroupsCollection = New List(Of CachedAppliedGroup)
				LoadAllAppliedGroups(UserObj, m_LocalCachedAppliedGroupsCollection)
			End If

			' Reloading happens only when the user has no entry at all. A user who has entries but
			' not one for this project gets Nothing without a reload.
			If Not m_LocalCachedAppliedGroupsCollection.Any(Function(cgo) cgo.UserID = UserObj.UserID) Then
				'User's Applied Group does not exist yet. We'll need to try to load them again in case they were added to a Group.
				LoadAllAppliedGroups(UserObj, m_LocalCachedAppliedGroupsCollection)
			End If

			For Each acgo As CachedAppliedGroup In m_LocalCachedAppliedGroupsCollection
				If acgo.UserID = UserID And acgo.ProjectID = ProjectID Then
					Return acgo.AppGroup
				End If
			Next


			Return Nothing
		End If
    End Function

    Private Sub LoadAllAppliedGroups(user As User, cacheList As List(Of CachedAppliedGroup))
        'We create a group for each project of the user, with the rights of all the user's
        'groups in that project combined.

        If TypeOf m_DataObject Is DataArchive Then
            ' Non-server:  the user's first group and first project are used.

            Dim grp As Group = user.Groups(0)
            ' This path needs the user to have at least one group and one project; indexing an
            ' empty collection throws.
            Dim proj As Project = user.Projects(0)

            Dim agro As CachedAppliedGroup

            agro.UserID = user.UserID
            agro.ProjectID = proj.ProjectID
            agro.AppGroup = grp
            cacheList.Add(agro)
        Else
            Dim userGroups As New GroupCollection
            userGroups.Filter.UserID = user.UserID

            Dim cmd As New Command
            cmd.CommandType = Commands.CommandType.AppliedGroup
            cmd.Collection = userGroups

            Dim cc As New CommandCollection
            cc.Add(cmd)

            '##-----------------------------------------------------------------------------
            ' This will be under the APP's context so the Server Command manager will be used.
            ExecuteCommands(cc)
            Dim ds As DataSet = cc(0).Results
            userGroups.Populate(ds) 'This populates the collection with all the groups the user is part of.

            Dim projs As New List(Of Project)

            Dim r As DataRow
            ' Each row links a project to one of the user's groups. projs ends up with one Project
            ' per distinct ProjectID, holding groups that carry only their GroupID.
            For Each r In ds.Tables(2).Rows
                Dim proj As Project
                Dim candidateProjID = CLng(r("ProjectID"))
                proj = projs.FirstOrDefault(Function(p) p.ProjectID = candidateProjID)

                If proj Is Nothing Then
                    proj = New Project
                    proj.ProjectID = CLng(r("ProjectID"))
                    projs.Add(proj)
                End If

                Dim g As New Group
                g.GroupID = CLng(r("GroupID"))
                proj.Groups.Add(g)
            Next

            For Each r In ds.Tables(3).Rows ' loop through all the dividers
                Dim GroupID As Long

                ' Rows whose GroupID doesn't parse, or whose group is not one of the user's
                ' groups, are skipped.
                If Long.TryParse(r("GroupID").ToString, GroupID) Then
                    Dim GrpObj = userGroups.OfType(Of Group).FirstOrDefault(Function(g) g.GroupID = GroupID)

                    If GrpObj IsNot Nothing Then
                        Dim [Default] As Boolean
                        ' If the text is not "True" or "False", IsDefault stays False.
                        Boolean.TryParse(CStr(r("Default")), [Default])

                        With GrpObj.Dividers
                            Dim dv As New Divider()
                            dv.ProjectID = CLng(r("ProjectID"))
                            dv.DividerID = CLng(r("DividerID"))
                            dv.Name = CStr(r("DividerName"))
                            dv.Access = CType(CInt(r("Access")), AccessRights)
                            dv.IsDefault = [Default]
                            .Add(dv) ' must add the divider to the group.
                        End With
                    End If
                End If
            Next

            For Each r In ds.Tables(4).Rows ' loop through all the separators
                Dim GroupID As Long
                If Long.TryParse(r("GroupID").ToString, GroupID) Then
                    Dim GrpObj = userGroups.OfType(Of Group).FirstOrDefault(Function(g) g.GroupID = GroupID)

                    If GrpObj IsNot Nothing Then
                        Dim [Default] As Boolean
                        Boolean.TryParse(CStr(r("Default")), [Default])

                        With GrpObj.Separators
                            Dim sep As New Separator()
                            sep.ProjectID = CLng(r("ProjectID"))
                            sep.SeparatorID = CLng(r("SeparatorID"))
                            sep.Name = CStr(r("SeparatorName"))
                            sep.Access = CType(CInt(r("Access")), AccessRights)
                            sep.IsDefault = [Default]
                            .Add(sep)
                        End With
                    End If
                End If
            Next

            For Each r In ds.Tables(5).Rows ' loop through all the file security rights
                Dim GroupID As Long
                If Long.TryParse(r("GroupID").ToString, GroupID) Then
                    Dim GrpObj = userGroups.OfType(Of Group).FirstOrDefault(Function(g) g.GroupID = GroupID)

                    If GrpObj IsNot Nothing Then
                        Dim fs As New FileSecurity()
                        fs.FileSecurityID = CLng(r("FileSecurityID"))
                        fs.GroupID = CLng(r("GroupID"))
                        fs.ProjectID = CLng(r("ProjectID"))
                        fs.Indexes = CStr(r("Indexes"))
                        fs.FieldNumber = CLng(r("FieldNumber"))
                        GrpObj.FileSecurities.Add(fs)
                    End If
                End If
            Next

            For Each r In ds.Tables(6).Rows ' loop through all the field security rights
                Dim GroupID As Long
                If Long.TryParse(r("GroupID").ToString, GroupID) Then
                    Dim GrpObj = userGroups.OfType(Of Group).FirstOrDefault(Function(g) g.GroupID = GroupID)

                    If GrpObj IsNot Nothing Then
                        Dim fs As New FieldSecurity()
                        fs.FieldSecurityID = CLng(r("FieldSecurityID"))
                        fs.GroupID = CLng(r("GroupID"))
                        fs.FieldNumber = CLng(r("FieldNumber"))
                        fs.AccessRights = CLng(r("AccessRights"))
                        fs.ProjectID = CLng(r("ProjectID"))
                        GrpObj.FieldSecurities.Add(fs)
                    End If
                End If
            Next

            If Not Me.Settings.Filled Then
                Me.Settings.Fill()
            End If

            Dim val = Me.Settings.GetPropertyValue("GroupSecurityOption")
            ' An unset option is treated as 0.
            If String.IsNullOrEmpty(val) Then
                val = "0"
            End If
            Dim securityOption = CType(Convert.ToInt32(val), FBEnumerations.GroupSecurityOption)

            For Each p In projs
                ' Existing (user, project) entries are kept, so a reload adds projects that are
                ' new but does not refresh rights already cached.
                If Not cacheList.Any(Function(cgo) cgo.UserID = user.UserID And cgo.ProjectID = p.ProjectID) Then
                    'make the new applied group

                    Dim AppGroup As Group = New Group("_Applied Group_")
                    ' For any other option value neither branch runs, and the applied group keeps
                    ' the defaults of a new Group.
                    If securityOption = FBEnumerations.GroupSecurityOption.LeastRestrictive Then
                        ApplyLeastRestrictiveGroupSecurityOptions(userGroups, AppGroup, p)
                    ElseIf securityOption = FBEnumerations.GroupSecurityOption.MostRestrictive Then
                        ' Defaults are set before narrowing, so the most-restrictive pass starts
                        ' from a known baseline.
                        ApplyDefaultsForMostRestrictiveGroupSecurity(userGroups, AppGroup)
                        ApplyMostRestrictiveGroupSecurityOptions(userGroups, AppGroup, p)
                    End If

					' Clipboard-only users never get file search, whatever their groups allow;
					' this runs after the rights are combined.
					If user.ClipboardOnly Then
						AppGroup.FileSearch = False
					End If

					' Only the logged-in user's applied group is attached to the project object;
					' other users' groups live only in the cache list.
					If user.UserID = LoggedInUser.UserID Then
						p.SetAppliedGroup(AppGroup)
					End If

					Dim agro As CachedAppliedGroup

                    agro.UserID = user.UserID
                    agro.ProjectID = p.ProjectID
                    agro.AppGroup = AppGroup
                    cacheList.Add(agro)
                End If
            Next
        End If

    End Sub

#End Region

End Class

End Namespace
