' GroupCollection keeps a list of Group objects and accepts no other type. Additions raise
' ItemAdded first, so a handler can veto them. Populate turns the rows of a DataSet's first table
' into groups and counts only the rows that were actually added. Fill looks at the nearest parent
' object and usually sets the matching ID on the shadowed GroupFilter before the base Fill runs. A
' RouteStep parent instead rebuilds that step's Groups from its UserList through the business
' object.
<Serializable()> Partial Public Class GroupCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Raised before an item is stored; a handler that sets Cancel to True stops the item from
    ''' being wired or added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always rewires the new item.
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' A vetoed Group is dropped without any error, and the caller can only spot this by checking
    ''' Count. Any non-Group object throws an FBException carrying ErrorCodes.Error_None. With
    ''' Rewire False the item is stored without calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If (TypeOf NewItem Is Group) Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Unlike Add, this path also sets m_DataSetDirty. It returns Nothing when a handler cancels,
    ''' so callers must check the result.
    ''' </summary>
    Public Function AddNew() As Group
        Dim Cancel As Boolean = False
        Dim objNewItem As New Group()
        RaiseEvent ItemAdded(objNewItem, Cancel)
        If Cancel Then
            Return Nothing
        Else
            WireChild(objNewItem)
            List.Add(objNewItem)
            Me.m_DataSetDirty = True
            Return objNewItem
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Group
        Get
            ' An index past the end returns Nothing instead of throwing; with Count 3, index 3
            ' gives Nothing.
            If index <= List.Count - 1 Then
                Return DirectCast(List.Item(index), Group)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Private m_Filter As New JalneVan.Filter.GroupFilter
    ''' <summary>
    ''' Shadows the base Filter so callers get the typed GroupFilter; Fill writes parent IDs into
    ''' the same instance.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.GroupFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.GroupFilter)
            m_Filter = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns -1 for a Nothing DataSet, otherwise the number of groups added from ds.Tables(0);
    ''' other tables are not read here.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then
            Return -1
        End If

        Dim count As Long = 0
        Dim dr As DataRow
        For Each dr In ds.Tables(0).Rows
            Dim intPrevCount As Integer = Me.Count
            Me.Add(New Group())
            ' If an ItemAdded handler cancelled, Count is unchanged (for example still 5 after the
            ' call), so the row is skipped and not counted.
            If Me.Count = intPrevCount Then Continue For
            count = count + 1
            ' A successful Add appends at the end, so the new group is at index Count - 1.
            With Me(Me.Count - 1)
                ' Flag columns stored as either the number 1 or a Boolean True become True; any
                ' other value becomes False.
                If IsValidColumn(dr, "AddNewFilesToClipboard") Then .AddNewFilesToClipboard = (dr("AddNewFilesToClipboard") = 1 Or dr("AddNewFilesToClipboard") = True)
                ' These annotation columns are assigned directly and rely on implicit conversion
                ' to the property type, not on the 1-or-True test.
                If IsValidColumn(dr, "AddAndSaveAnnotations") Then .AddAndSaveAnnotations = dr("AddAndSaveAnnotations")
                If IsValidColumn(dr, "EditAndDeleteAnnotations") Then .EditAndDeleteAnnotations = dr("EditAndDeleteAnnotations")
                If IsValidColumn(dr, "BurnInAnnotations") Then .BurnInAnnotations = dr("BurnInAnnotations")
                If IsValidColumn(dr, "AllowTemporaryAnnotations") Then .AllowTemporaryAnnotations = dr("AllowTemporaryAnnotations")
                If IsValidColumn(dr, "ShowHideAnnotations") Then .ShowHideAnnotations = dr("ShowHideAnnotations")
                If IsValidColumn(dr, "DataManager") Then .DataManager = (dr("DataManager") = 1 Or dr("DataManager") = True)
                If IsValidColumn(dr, "DocDelete") Then .DocDelete = (dr("DocDelete") = 1 Or dr("DocDelete") = True)
                If IsValidColumn(dr, "DocRecycle") Then .DocRecycle = (dr("DocRecycle") = 1 Or dr("DocRecycle") = True)
                If IsValidColumn(dr, "DocEdit") Then .DocEdit = (dr("DocEdit") = 1 Or dr("DocEdit") = True)
                If IsValidColumn(dr, "DocEditOCR") Then .DocEditOCR = (dr("DocEditOCR") = 1 Or dr("DocEditOCR") = True)
                If IsValidColumn(dr, "DocExport") Then .DocExport = (dr("DocExport") = 1 Or dr("DocExport") = True)
                If IsValidColumn(dr, "DocManageUnindexed") Then .DocManageUnindexed = (dr("DocManageUnindexed") = 1 Or dr("DocManageUnindexed") = True)
                If IsValidColumn(dr, "QCFiles") Then .QCFiles = (dr("QCFiles") = 1 Or dr("QCFiles") = True)
                If IsValidColumn(dr, "DocPrint") Then .DocPrint = (dr("DocPrint") = 1 Or dr("DocPrint") = True)
                If IsValidColumn(dr, "DocSecure") Then .DocSecure = (dr("DocSecure") = 1 Or dr("DocSecure") = True)
                If IsValidColumn(dr, "DocSend") Then .DocSend = (dr("DocSend") = 1 Or dr("DocSend") = True)
                If IsValidColumn(dr, "DocSign") Then .DocSign = (dr("DocSign") = 1 Or dr("DocSign") = True)
                If IsValidColumn(dr, "DocUnsecure") Then .DocUnsecure = (dr("DocUnsecure") = 1 Or dr("DocUnsecure") = True)
                If IsValidColumn(dr, "DocView") Then .DocView = (dr("DocView") = 1 Or dr("DocView") = True)
                If IsValidColumn(dr, "FileDelete") Then .FileDelete = (dr("FileDelete") = 1 Or dr("FileDelete") = True)
                If IsValidColumn(dr, "FileRecycle") Then .FileRecycle = (dr("FileRecycle") = 1 Or dr("FileRecycle") = True)
                If IsValidColumn(dr, "FileEdit") Then .FileEdit = (dr("FileEdit") = 1 Or dr("FileEdit") = True)
                If IsValidColumn(dr, "FileEntry") Then .FileEntry = (dr("FileEntry") = 1 Or dr("FileEntry") = True)
                If IsValidColumn(dr, "FileSearch") Then .FileSearch = (dr("FileSearch") = 1 Or dr("FileSearch") = True)
                If IsValidColumn(dr, "FileTracking") Then .FileTracking = (dr("FileTracking") = 1 Or dr("FileTracking") = True)
                If IsValidColumn(dr, "FileTransfer") Then .FileTransfer = (dr("FileTransfer") = 1 Or dr("FileTransfer") = True)
                ' Each column is optional; IsValidColumn decides whether it is read, so a missing
                ' column leaves the property at its default.
                If IsValidColumn(dr, "GroupID") Then .GroupID = dr("GroupID")
                If IsValidColumn(dr, "IntegrationKit") Then .IntegrationKit = (dr("IntegrationKit") = 1 Or dr("IntegrationKit") = True)
                If IsValidColumn(dr, "Mass") Then .Mass = (dr("Mass") = 1 Or dr("Mass") = True)
                If IsValidColumn(dr, "Name") Then .Name = dr("Name")
                If IsValidColumn(dr, "ProjectAdmin") Then .ProjectAdmin = (dr("ProjectAdmin") = 1 Or dr("ProjectAdmin") = True)
                If IsValidColumn(dr, "Reporting") Then .Reporting = (dr("Reporting") = 1 Or dr("Reporting") = True)
                If IsValidColumn(dr, "WorkFlowInit") Then .WorkFlowInit = (dr("WorkFlowInit") = 1 Or dr("WorkFlowInit") = True)
                If IsValidColumn(dr, "WorkFlowManage") Then .WorkFlowManage = (dr("WorkFlowManage") = 1 Or dr("WorkFlowManage") = True)
                If IsValidColumn(dr, "WorkflowAssignmentManagement") Then .WorkflowAssignmentManagement = (dr("WorkflowAssignmentManagement") = 1 Or dr("WorkflowAssignmentManagement") = True)
                If IsValidColumn(dr, "WorkFlowReporting") Then .WorkFlowReporting = (dr("WorkFlowReporting") = 1 Or dr("WorkFlowReporting") = True)
                If IsValidColumn(dr, "Status") Then .Status = dr("Status")
                If IsValidColumn(dr, "LastUpdated") Then .LastUpdated = dr("LastUpdated")
                If IsValidColumn(dr, "LastUpdatedBy") Then .LastUpdatedBy = dr("LastUpdatedBy")
                If IsValidColumn(dr, "AccessServerTemplates") Then .AccessServerTemplates = (dr("AccessServerTemplates") = 1 Or dr("AccessServerTemplates") = True)
                If IsValidColumn(dr, "SaveTemplatesToServer") Then .SaveTemplatesToServer = (dr("SaveTemplatesToServer") = 1 Or dr("SaveTemplatesToServer") = True)
                If IsValidColumn(dr, "DisplayIndexingQueueDocs") Then .DisplayIndexingQueueDocs = dr("DisplayIndexingQueueDocs")
                If IsValidColumn(dr, "GroupAdmin") Then .GroupAdmin = dr("GroupAdmin")
                ' The data column is named Locking but fills the LockingRights property.
                If IsValidColumn(dr, "Locking") Then .LockingRights = dr("Locking")
                If IsValidColumn(dr, "DocumentShareExternally") Then .DocumentShareExternally = dr("DocumentShareExternally")
                If IsValidColumn(dr, "FileShareExternally") Then .FileShareExternally = dr("FileShareExternally")

                ' Set after every column assignment, so each loaded group ends with SyncFlag None.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None

            End With
        Next



        ' The base Populate runs only after all rows are loaded; its result does not change the
        ' returned count.
        MyBase.Populate(ds)
        Return count
    End Function

    Public Function FindGroup(ByVal Name As String) As Group
        Dim objGroup As Group
        Dim oEnum As IEnumerator
        oEnum = Me.GetEnumerator()
        While oEnum.MoveNext()
            objGroup = CType(oEnum.Current, JalneVan.Group)
            ' Matching trims and upper-cases both sides, so " admin " finds a group named "Admin".
            ' The first match in list order wins.
            If UCase(Trim(objGroup.Name)) = UCase(Trim(Name)) Then
                Return objGroup
            End If
        End While
        Return Nothing
    End Function

    Public Function FindGroup(ByVal GroupID As Long) As Group
        Dim objGroup As Group
        Dim oEnum As IEnumerator
        oEnum = Me.GetEnumerator()
        While oEnum.MoveNext()
            objGroup = CType(oEnum.Current, JalneVan.Group)
            ' Returns the first group with this GroupID, or Nothing if none matches.
            If objGroup.GroupID = GroupID Then
                Return objGroup
            End If
        End While
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        ' The parameterless Sort orders by the Name property through the base Sort(String).
        Me.Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        ' Only the nearest Base or Business ancestor chooses the branch. A BaseBusiness parent
        ' sets no filter field, so the base Fill runs unfiltered by parent.
        Dim objParent As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf objParent Is Project Then
            Me.m_Filter.ProjectID = CType(objParent, Project).m_ObjectID
        ElseIf TypeOf objParent Is User Then
            Me.m_Filter.UserID = CType(objParent, User).m_ObjectID
        ElseIf TypeOf objParent Is JalneVan.Business.BaseBusiness Then
        ElseIf TypeOf objParent Is Plugin Then
            Me.m_Filter.PluginID = CType(objParent, Plugin).m_ObjectID
        ElseIf TypeOf objParent Is Widget Then
            Me.m_Filter.WidgetID = CType(objParent, Widget).m_ObjectID
        ElseIf TypeOf objParent Is Eform Then
            Me.m_Filter.EFormID = CType(objParent, Eform).m_ObjectID
        ElseIf TypeOf objParent Is Report Then
            Me.m_Filter.ReportID = CType(objParent, Report).m_ObjectID
        ElseIf TypeOf objParent Is FileRelation Then
            Me.m_Filter.FileRelationID = CType(objParent, FileRelation).m_ObjectID
        ElseIf TypeOf objParent Is RouteStep Then
            ' fill the route step's groups with the items from business

            Dim objBusiness As JalneVan.Business.BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
            If objBusiness Is Nothing Then
                ' A RouteStep must have a business object above it, because groups are resolved
                ' through GetObjectItem.
                Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object Not In Parent Tree"), objBusiness)
            End If
            Dim objRoutestep As RouteStep = CType(objParent, RouteStep)
            Dim strUserList, strItem As String
            Dim arrItems() As String
            Dim strID As String
            Dim lngID As Long
            Dim intCount As Integer = 0
            strUserList = objRoutestep.UserList
            ' Groups is cleared before parsing, so an empty UserList leaves it empty and Exit
            ' Function returns 0.
            objRoutestep.Groups.Clear()
            If strUserList = String.Empty Then
                Exit Function
            End If
            ' UserList is comma-separated, and only entries starting with "G" are group IDs;
            ' "G12,U5,G7" looks up 12 and 7 and ignores U5.
            arrItems = strUserList.Split(New Char() {","c})
            Dim objGroup As Group
            For Each strItem In arrItems
                If strItem <> String.Empty Then
                    If strItem.StartsWith("G") Then
                        ' Replace removes every "G" in the entry, not just the prefix.
                        strID = strItem.Replace("G", String.Empty)
                        ' This conversion sits outside the Try, so a non-numeric ID after the G
                        ' propagates an exception.
                        lngID = Convert.ToInt64(strID)
                        objGroup = Nothing
                        ' Lookup failures are swallowed, and the ID is simply skipped.
                        Try
                            objGroup = CType(objBusiness.GetObjectItem(FBEnumerations.ObjectType.Group, lngID), Group)
                        Catch ex As Exception
                        End Try
                        If objGroup IsNot Nothing Then
                            ' Groups go into the route step's own Groups collection. The returned
                            ' count covers only IDs that resolved.
                            objRoutestep.Groups.Add(objGroup)
                            intCount = intCount + 1
                        End If
                    End If
                End If
            Next
            ' The RouteStep branch returns here and never calls the base Fill or the ClearOnFill
            ' reset.
            Return intCount
        End If

        ' The base Fill runs with whatever parent ID was written into m_Filter above.
        Dim intRecordCount As Long = MyBase.Fill()

        If Me.Filter.ClearOnFill = True Then
            ' With ClearOnFill set, the filter is replaced after the fill, so the next Fill does
            ' not reuse the IDs set this time.
            Me.Filter = New JalneVan.Filter.GroupFilter()
        End If
        Return intRecordCount

    End Function

    Public Sub New()
        ' These type codes identify the collection and its children for the base class.
        m_ObjectType = FBEnumerations.ObjectType.GroupCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Group
    End Sub

End Class
