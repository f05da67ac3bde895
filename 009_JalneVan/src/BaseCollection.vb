' Provides the abstract base for collections of Base-derived objects: it keeps the items in a
' CollectionBase list, tracks each item's SyncFlag, and routes the children's save, delete, sync,
' search and data calls through delegate fields that the collection itself holds. WireChild points
' each child's delegates at this collection's forwarding methods, so a child's call runs whichever
' delegate the collection holds at the moment of the call. Sync walks the items and saves or
' deletes each one by its flag, then Clean resets the flags and drops deleted items. A DataSet
' view of the items is built lazily by reflection over the child type's properties. Every insert,
' remove or replace marks that view dirty, so the next Dataset read rebuilds it. Search and Fill
' wrap the search delegate in before and after events, and Populate takes in a result set with its
' total count.
Imports System.Xml.Serialization
Imports System.IO
Imports JalneVan.Filter

<Serializable()> Public MustInherit Class BaseCollection
    Inherits CollectionBase
    Implements IDisposable

#Region "Fields"
    Dim m_Filter As Filter.BaseFilter
    Friend m_Parent As Object
    ''' <summary>
    ''' Type code of this collection, exposed through the ObjectType property.
    ''' </summary>
    Friend m_ObjectType As Integer
    ''' <summary>
    ''' Type code of the items; GetChildProperties uses it to choose which class to inspect, and the
    ''' batch Sync overload sends it with BatchCommand.
    ''' </summary>
    Friend m_ChildObjectType As Integer
    Friend m_PrivateTag As Object = Nothing
    ''' <summary>
    ''' Starts True so the first read of Dataset builds the table; every list change sets it again
    ''' and only a completed GetDataset clears it.
    ''' </summary>
    Protected m_DataSetDirty As Boolean = True
    Protected m_DataSet As New DataSet("Items")

    ''' <summary>
    ''' Count reported by the result set's TotalCount table in Populate, so it can be larger than
    ''' Count when only part of the results is loaded.
    ''' </summary>
    Protected m_TotalCount As Long = 0
    Protected m_IsData As Boolean = False
    Protected m_IsTransactional As Boolean = False

#End Region

#Region "Constructor"

    Protected Sub New()

    End Sub

#End Region

#Region "Abstract Methods"

    Public MustOverride Overloads Sub Add(ByVal NewItem As Object)
    Public MustOverride Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
#End Region


#Region "Events"

    Public Event ItemRemoved(RemovedItem As Base)
    Public Event ItemBeforeCollectionSearch(Collection As Object, ByRef Cancel As Boolean)
    Public Event ItemAfterCollectionSearch(Collection As Object)

    Friend Event BatchCommand(ChildType As FBEnumerations.ObjectType, SyncAction As FBEnumerations.BatchSyncType, ObjectIDs As ArrayList)
#End Region

#Region "Internal Delegate Properties"

    'Return of Data ID, 
    Friend Delegate Function FB_SaveInternal(Sender As Object) As Long
    ''' <summary>
    ''' Set by whatever owns this collection; each forwarding method below reads the field at call
    ''' time, so if it is unset the child's call throws instead of failing silently.
    ''' </summary>
    Friend FB_Save As FB_SaveInternal

    ''' <summary>
    ''' Target given to each child by WireChild. A child's save goes through here to the delegate
    ''' the collection holds now, so replacing FB_Save later also affects children that are already
    ''' wired.
    ''' </summary>
    Friend Function FB_SaveToParent(Sender As Object) As Long
        Return Me.FB_Save(Sender)
    End Function


    Friend Delegate Function FB_DeleteInternal(Sender As Object) As Boolean
    Friend FB_Delete As FB_DeleteInternal

    Friend Function FB_DeleteFromParent(Sender As Object) As Boolean
        Return Me.FB_Delete(Sender)
    End Function


    'Returns the Total Count of Items
    Friend Delegate Function FB_SearchInternal(Collection As Object) As Long
    Friend FB_Search As FB_SearchInternal

    ''' <summary>
    ''' The count returned by the delegate becomes the return value of Search.
    ''' </summary>
    Friend Function FB_SearchFromParent(Collection As Object) As Long
        Return Me.FB_Search(Collection)

    End Function


    Friend Delegate Function FB_SyncInternal(Collection As BaseCollection, ParentObject As Object, SyncType As FBEnumerations.SyncType) As Boolean
    Friend FB_Sync As FB_SyncInternal

    Friend Function FB_SyncToParent(Collection As BaseCollection, ParentObject As Object, SyncType As FBEnumerations.SyncType) As Boolean
        Return Me.FB_Sync(Collection, ParentObject, SyncType)
    End Function


    'Gets an object by Type and ID
    Friend Delegate Function FB_GetObjectInternal(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object
    Friend FB_GetObject As FB_GetObjectInternal

    Friend Function FB_GetObjectFromParent(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object
        Return Me.FB_GetObject(ObjectType, ObjectID)
    End Function

    Friend Delegate Function FB_GetObjectDataInternal(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()
    Friend FB_GetObjectData As FB_GetObjectDataInternal

    ''' <summary>
    ''' Shorter overload that always asks for the log entry to be written, by passing skipLogEntry
    ''' as False.
    ''' </summary>
    Friend Function FB_GetObjectDataFromParent(Obj As Object, ByteOffset As Long, ByteCount As Long) As Byte()
        Return Me.FB_GetObjectDataFromParent(Obj, ByteOffset, ByteCount, False)
    End Function

    Friend Function FB_GetObjectDataFromParent(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()
        Return Me.FB_GetObjectData(Obj, ByteOffset, ByteCount, skipLogEntry)
    End Function

    'Saves an object's data bytes
    Friend Delegate Function FB_SaveObjectDataInternal(Obj As Object, Bytes As Byte(), ByteOffset As Long) As Long
    Friend FB_SaveObjectData As FB_SaveObjectDataInternal

    Friend Function FB_SaveObjectDataToParent(Obj As Object, Bytes As Byte(), ByteOffset As Long) As Long
        Return Me.FB_SaveObjectData(Obj, Bytes, ByteOffset)
    End Function
#End Region


    Public Property Tag As Object
        Get
            Return m_Tag
        End Get
        Set(ByVal value As Object)
            m_Tag = value

        End Set
    End Property
    ''' <summary>
    ''' Backing field for Tag, which this class only stores and returns.
    ''' </summary>
    Dim m_Tag As Object = Nothing
    ''' <summary>
    ''' Set True by inserts, removals, Fill and SetFilled(True); only Clear and SetFilled(False)
    ''' reset it.
    ''' </summary>
    Dim m_Filled As Boolean = False

    'Counts the number of items not marked for deletion
    Public Function CountActive() As Long
        ' Items are read late-bound, so an item that has no SyncFlag member throws inside the Try
        ' and is still counted. For example, five items with two flagged Delete give 3.
        Dim cnt As Long = 0
        For Each itm In Me
            Dim include As Boolean = True
            Try
                If itm.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete Then include = False
            Catch ex As Exception
                include = True
            End Try
            If include Then
                cnt += 1
            End If
        Next
        Return cnt
    End Function

#Region "Methods"


    'This is most basic collection level method for wiring a child class to communicate back to FB server, or collectiona nd data cache
    'custom methods may overload This method to provide further specificity such as records Of record notification
    Protected Overridable Sub WireChild(NewObject As Base)
        ' Points all of the child's callbacks at this collection's forwarding methods, so the
        ' child reaches the owner only through the collection.
        NewObject.FB_GetObjectData = AddressOf FB_GetObjectDataFromParent
        NewObject.FB_SaveObjectData = AddressOf FB_SaveObjectDataToParent
        NewObject.FB_GetObject = AddressOf FB_GetObjectFromParent

        NewObject.FB_Save = AddressOf FB_SaveToParent
        NewObject.FB_Delete = AddressOf FB_DeleteFromParent
        NewObject.FB_Sync = AddressOf FB_SyncToParent
        NewObject.FB_Search = AddressOf FB_SearchFromParent
        NewObject.m_Parent = Me

        ' Gives each child an identifier the first time it is wired, and keeps any it already has,
        ' so wiring a child again leaves its GUID unchanged.
        If NewObject.m_GUID = String.Empty Then
            NewObject.m_GUID = System.Guid.NewGuid.ToString
        End If

        ' Runs after m_Parent and the delegates are set, so the child's own collections are wired
        ' against a child that is already connected.
        NewObject.WireCollections()

    End Sub

    'Assigns the collection's Save Method to a base object
    Friend Overridable Sub WireChildren()

        ' Re-wires every item, for example after the items were added without rewiring or came
        ' from deserialization.
        For Each FBObj As Base In Me
            WireChild(FBObj)

        Next
    End Sub

    'Reads the total count and dataset, and marks all items unchanged
    Public Overridable Function Populate(ds As DataSet) As Long

        ' Only a table named exactly TotalCount is used, and only its first cell; if that table is
        ' empty the total is 0, and if it is absent the total is left as it was.
        For Each tb As DataTable In ds.Tables
            If tb.TableName = "TotalCount" Then
                If tb.Rows.Count > 0 Then
                    Me.m_TotalCount = CLng(tb.Rows(0)(0))
                Else
                    Me.m_TotalCount = 0
                End If
            End If
        Next
        ' The given DataSet becomes the cached one, but m_DataSetDirty is not reset here, so if it
        ' is True the next Dataset read runs GetDataset, which clears these tables and puts the
        ' rebuilt base table in their place.
        Me.m_DataSet = ds
        For Each obj As Base In Me
            ' Items that have just been loaded match the server, so their flags are reset and a
            ' later Sync will neither save nor delete them.
            obj.SyncFlag = FBEnumerations.ObjectSyncFlag.UnChanged

        Next
    End Function

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        ' Any insert counts as filled and makes the cached DataSet stale.
        Me.m_Filled = True
        m_DataSetDirty = True
        MyBase.OnInsertComplete(index, value)
    End Sub

    Protected Overrides Sub OnClear()
        Me.m_Filled = False
        If Me.m_DataSet IsNot Nothing Then
            ' The old DataSet is disposed and a fresh empty one replaces it, so Dataset never
            ' returns Nothing after a Clear.
            Me.m_DataSet.Dispose()
        End If
        Me.m_DataSet = Nothing
        Me.m_DataSet = New DataSet("Items")
        m_DataSetDirty = True
        MyBase.OnClear()
    End Sub

    Public ReadOnly Property Filled As Boolean
        Get
            Return m_Filled
        End Get
    End Property
    Friend Sub SetFilled(b As Boolean)
        m_Filled = b
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        ' A removal also marks the collection as filled, in the same way as an insert.
        Me.m_Filled = True
        m_DataSetDirty = True
        MyBase.OnRemoveComplete(index, value)
    End Sub


    Protected Overrides Sub OnSetComplete(ByVal index As Integer, oldValue As Object, ByVal newValue As Object)
        ' Replacing an item by index changes a row of the DataSet view, so it is rebuilt on the
        ' next read.
        m_DataSetDirty = True
        MyBase.OnSetComplete(index, oldValue, newValue)
    End Sub

    'Removes the passed object from the collection (by passing the the object)
    Public Overridable Overloads Sub Remove(Obj As Object)
        ' The event fires before removal, whether or not the object is in the list, and any
        ' exception from the removal itself is ignored.
        RaiseEvent ItemRemoved(Obj)
        Try
            MyBase.List.Remove(Obj)
        Catch ex As Exception

        End Try
    End Sub

    'Removes the passed object from the collection (by index)
    Public Overridable Overloads Sub Remove(index As Integer)
        ' Handlers receive the item before it leaves the list.
        RaiseEvent ItemRemoved(MyBase.List(index))
        If index > Count - 1 Or index < 0 Then

        Else
            Try
                MyBase.List.RemoveAt(index)
            Catch ex As Exception

            End Try
        End If

    End Sub

#Region "New Data Related Routines"
    Public Overridable ReadOnly Property Parent As Object
        Get
            Return Me.m_Parent

        End Get

    End Property


    Public ReadOnly Property Items As BaseCollection
        Get
            ' CollectionBase.List returns the collection itself, so this gives back the same
            ' instance cast to BaseCollection.
            Return MyBase.List
        End Get
    End Property

    Default Public ReadOnly Property BaseItem(index As Integer) As Base
        Get
            Return MyBase.List(index)
        End Get
    End Property

    Public ReadOnly Property TotalCount As Long
        Get
            Return Me.m_TotalCount
        End Get
    End Property

    Public ReadOnly Property IsData As Boolean
        Get
            Return Me.m_IsData
        End Get
    End Property

    Public ReadOnly Property IsTransactional As Boolean
        Get
            Return Me.m_IsTransactional
        End Get
    End Property

    'Searches for a parent object based on passed collection object Type

    Public Overridable Function FindParent(ByVal ObjType As FBEnumerations.ObjectType) As Object
        Return FBFunctions.FindParent(Me, ObjType)
    End Function

    'SAVES/DELETES ALL COLLECTION ITEMS
    Public Overridable Function Sync() As Boolean
        Return Me.Sync(True)

    End Function

    Public Overridable Function Sync(ByVal CleanCollection As Boolean) As Boolean
        For Each obj As Base In MyBase.List
            ' Pumps the Windows message queue once per item so that a UI thread stays responsive
            ' while each item makes its own save or delete call.
            System.Windows.Forms.Application.DoEvents()
            If obj.SyncFlag = FBEnumerations.ObjectSyncFlag.Added OrElse obj.SyncFlag = _
            FBEnumerations.ObjectSyncFlag.Modified Then
                ' Added and Modified items are saved and Delete items are deleted; UnChanged items
                ' are not touched.
                obj.Save()
            ElseIf obj.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete Then
                obj.Delete()
            End If
        Next
        If CleanCollection Then
            ' Without the clean step, saved items would keep their Added or Modified flags and
            ' deleted items would stay in the list, and the next Sync would send them again.
            Me.Clean()
        End If
        Return True

    End Function
    'SAVES/Deletes ALL COLLECTION ITEMS Based on the parameters passed.


    Public Overridable Function Sync(SyncAction As FBEnumerations.BatchSyncType, ObjectIDs As ArrayList) As Boolean
        ' Does no work itself: whoever handles BatchCommand receives the child type, the action
        ' and the IDs, and carries out the batch.
        RaiseEvent BatchCommand(Me.m_ChildObjectType, SyncAction, ObjectIDs)

    End Function

    'Removes all deleted objects from the collection
    Public Overridable Function Clean() As Boolean
        ' Deleted items are gathered first and removed afterwards, because removing from the list
        ' while For Each walks it would break the enumerator.
        Dim au As New ArrayList
        For Each itm As Base In MyBase.List
            Select Case itm.SyncFlag
                Case FBEnumerations.ObjectSyncFlag.Added, FBEnumerations.ObjectSyncFlag.Modified
                    ' Added or Modified items are taken to be stored already, so they become
                    ' UnChanged.
                    itm.SyncFlag = FBEnumerations.ObjectSyncFlag.UnChanged
                Case FBEnumerations.ObjectSyncFlag.Delete   'Mark this item for deletion from the collection
                    au.Add(itm)
                Case FBEnumerations.ObjectSyncFlag.UnChanged

            End Select
        Next

        For i As Long = 0 To au.Count - 1
            ' Goes through the overridable Remove, so ItemRemoved is raised once for each deleted
            ' item.
            Me.Remove(au(i))
        Next

        Return True
    End Function

    Public ReadOnly Property Dataset As DataSet
        Get
            ' Lazy rebuild: the reflection-based GetDataset runs only after a change to the list,
            ' or on the first read.
            If Me.m_DataSetDirty Then
                GetDataset()
            End If
            Return Me.m_DataSet
        End Get
    End Property

#End Region

#Region "OPERATIONS"
    'Serializes the Collection to a byte array
    Public Function Serialize() As Byte()
        Return FBFunctions.Serialize(Me)

    End Function

    'Serializes the Collection to a file
    Public Function Serialize(ByVal FileName As String) As Boolean
        Return FBFunctions.Serialize(Me, FileName)

    End Function

    'Deserializes the collection
    Public Sub Deserialize(ByVal FileName As String)
        Dim o As New Object
        ' The value put in o here is replaced by the deserialized result.
        o = Me.GetType
        Dim xs As New XmlSerializer(Me.GetType())
        Dim r As New StreamReader(FileName)
        Try
            ' The XmlSerializer is built for the runtime type of this collection, so the file must
            ' hold that same derived type. The reader is closed in Finally even when reading
            ' fails.
            o = xs.Deserialize(r)
        Finally
            r.Close()
        End Try
        For Each obj In CType(o, IEnumerable)
            ' Items are appended through the derived class's Add, so items already in the
            ' collection stay and the new ones follow them.
            Me.Add(obj)
        Next
    End Sub

#End Region

#Region "Data Set Routines"


    Protected Overridable Sub GetDataset()

        ' By default the Parent property is left out of the table.
        GetDataset(",PARENT,")

    End Sub

    Public Overridable Sub GetDataset(ExceptionList As String)

        ' Names are wrapped in commas and upper-cased so each property can be matched as a whole
        ' token. For example, "Parent,Tag" becomes ",PARENT,TAG,", and property Tag is found as
        ' ",TAG,", while a property named Ta is not.
        If String.IsNullOrEmpty(ExceptionList) Then ExceptionList = ",PARENT,"
        ExceptionList = "," & ExceptionList & ","
        ExceptionList = ExceptionList.ToUpper
        Dim mDataTable As New DataTable("base")


        ' Properties come from a new instance of the child type, not from the items, so an empty
        ' collection still gets a full set of columns. An unknown child type throws here, before
        ' the Try.
        Dim p = GetChildProperties()

        Dim i As Integer = 0
        For Each q As System.Reflection.PropertyInfo In p
            ' Leaves out properties whose type derives from BaseCollection directly or through one
            ' middle class, so child collections never become columns.
            If q.PropertyType.BaseType Is Nothing OrElse _
            Not q.PropertyType.BaseType Is GetType(BaseCollection) Then
                If q.PropertyType.BaseType Is Nothing OrElse _
                q.PropertyType.BaseType.BaseType Is Nothing OrElse _
                Not q.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then
                    ' Nullable(Of T) properties are left out because DataColumn does not accept
                    ' nullable types.
                    If q.PropertyType.Name <> "Nullable`1" Then
                        If Not ExceptionList.Contains("," & q.Name.ToUpper & ",") Then
                            ' i counts the columns added; it sets the size of each row's value
                            ' array below.
                            i += 1
                            Dim sName As String = q.Name
                            Dim sType As Type = q.PropertyType

                            mDataTable.Columns.Add(New DataColumn(sName, sType))
                        End If
                    End If

                End If
            End If
        Next
        Try
            For Each obj As Base In Me
                Dim icol As Long = 0


                ' Each row must follow the same tests in the same order as the column loop above,
                ' so that value number icol lines up with column number icol.
                Dim objval(i - 1) As Object
                For Each prop As System.Reflection.PropertyInfo In p
                    'Properties in the exception list are ignored by not adding
                    'them to the datatable or object values...
                    If prop.Name.ToUpper.Trim = "EXTENDEDPROPERTY" Then
                        'We really shouldn't end up in here, but if we do let's not
                        'throw an exception...
                        objval(icol) = Nothing
                        icol += 1

                    Else

                        If prop.PropertyType.BaseType Is Nothing OrElse _
                        Not prop.PropertyType.BaseType Is GetType(BaseCollection) Then
                            If prop.PropertyType.BaseType Is Nothing OrElse _
                            prop.PropertyType.BaseType.BaseType Is Nothing OrElse _
                            Not prop.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then

                                If Not ExceptionList.Contains("," & prop.Name.ToUpper & ",") Then
                                    ' Each value is read by reflection from the live item.
                                    objval(icol) = prop.GetValue(obj, Nothing)
                                    If objval(icol) IsNot Nothing Then
                                        If objval(icol).GetType.ToString.ToLower.Contains("datetime") Then
                                            ' Any value whose type name contains datetime is
                                            ' parsed again from its string form, and only the
                                            ' exact midnight value checked on the next line is
                                            ' stored as Nothing.
                                            Dim dtValue As Date = Date.Parse(objval(icol).ToString)

                                            If dtValue.Day = 1 And dtValue.Month = 1 And dtValue.Year = 1990 And dtValue.Hour = 0 And dtValue.Minute = 0 And dtValue.Second = 0 Then
                                                'This is some sort of default value that isn't
                                                'necessarily good to stuff away.
                                                objval(icol) = Nothing
                                            End If
                                        End If
                                    End If
                                    icol += 1
                                End If

                            End If
                        End If
                    End If

                Next prop
                mDataTable.Rows.Add(objval)
            Next obj
            ' The old tables are removed only after every row has been built, so if any step
            ' throws, the previous tables stay in place and the dirty flag stays True, and the
            ' next read tries again.
            Me.m_DataSet.Tables.Clear()
            Me.m_DataSet.Tables.Add(mDataTable)

            Me.m_DataSetDirty = False


        Catch ex As Exception
        Finally
            mDataTable.Dispose()
            mDataTable = Nothing
        End Try
    End Sub

#End Region

#Region "Sort and Searching"
    Public Sub Sort(Expression As String)
        Dim bs As New CollectionSorter

        ' Sorts InnerList directly, which does not call the OnSet hooks, so the reorder does not
        ' mark the cached Dataset dirty.
        bs.Sort(Expression, MyBase.InnerList)
    End Sub

    Public Function IndexOf(obj As Object) As Integer
        Return MyBase.List.IndexOf(obj)
    End Function

    'Fills a collection with matching items
    Public Overridable Function Search(Collection As Object) As Long
        Dim cancel As Boolean = False
        ' Cancel is passed ByRef, so any handler can stop the search by setting it to True.
        RaiseEvent ItemBeforeCollectionSearch(Collection, cancel)
        If Not cancel Then
            Dim rc As Long = 0
            ' The delegate is called directly, so it must have been assigned before any search.
            rc = Me.FB_Search(Collection)
            RaiseEvent ItemAfterCollectionSearch(Collection)

            Return rc
        Else
            ' A cancelled search returns 0, the default Long value, and ItemAfterCollectionSearch
            ' is not raised.
            Exit Function
        End If
    End Function

    Public Overridable Function Fill() As Long
        ' Filled is set before the search runs, so it stays True even when the search is cancelled
        ' or finds nothing.
        Me.m_Filled = True
        ' The collection passes itself as the target, so the search delegate loads the results
        ' into this instance.
        Return Me.Search(Me)

    End Function


    'Only used in UserFilters due to back end limitations....
    Public Overridable Property Filter As Filter.BaseFilter
        Get
            Return Me.m_Filter
        End Get
        Set(value As Filter.BaseFilter)
            Me.m_Filter = value
        End Set
    End Property

#End Region


    Protected Function GetChildProperties() As System.Reflection.PropertyInfo()

        Dim o As Base

        ' Creates a throwaway instance of the item class only to read its public properties. A new
        ' child type must get a case here, or GetDataset and the Dataset property will throw for
        ' collections of that type.
        Select Case Me.m_ChildObjectType
            Case FBEnumerations.ObjectType.Annotation
                o = New Annotation
            Case FBEnumerations.ObjectType.AnonFormData
                o = New AnonFormData
            Case FBEnumerations.ObjectType.AnonFormHist
                o = New AnonFormHist
            Case FBEnumerations.ObjectType.AnonFormHistStatus
                o = New AnonFormHistStatus
            Case FBEnumerations.ObjectType.AnonResetPasswordToken
                o = New AnonResetPasswordToken
            Case FBEnumerations.ObjectType.AnonVisit
                o = New AnonVisit
            Case FBEnumerations.ObjectType.AnonVisitStatus
                o = New AnonVisitStatus
            Case FBEnumerations.ObjectType.Archive
                o = New Archive
            Case FBEnumerations.ObjectType.Audit
                o = New Audit
            Case FBEnumerations.ObjectType.AutomationEvent
                o = New AutomationEvent
            Case FBEnumerations.ObjectType.Batch
                o = New Batch
            Case FBEnumerations.ObjectType.Box
                o = New Box
            Case FBEnumerations.ObjectType.Car
                o = New CAR
            Case FBEnumerations.ObjectType.ChecklistDef
                o = New ChecklistDef
            Case FBEnumerations.ObjectType.ChecklistItem
                o = New ChecklistItem
            Case FBEnumerations.ObjectType.Checkout
                o = New Checkout
            Case FBEnumerations.ObjectType.Dashboard
                o = New Dashboard
            Case FBEnumerations.ObjectType.Divider
                o = New Divider
            Case FBEnumerations.ObjectType.DocLocation
                o = New DocLocation
            Case FBEnumerations.ObjectType.Document
                o = New Document
            Case FBEnumerations.ObjectType.SubDivider
                o = New SubDivider
            Case FBEnumerations.ObjectType.DocumentComment
                o = New DocumentComment
            Case FBEnumerations.ObjectType.DocumentRel
                o = New DocumentRel
            Case FBEnumerations.ObjectType.DocumentSec
                o = New DocumentSec
            Case FBEnumerations.ObjectType.DocumentSig
                o = New DocumentSig
            Case FBEnumerations.ObjectType.Eform
                o = New Eform
            Case FBEnumerations.ObjectType.EformData
                o = New EformData
            Case FBEnumerations.ObjectType.EformDetail
                o = New EformDetail
            Case FBEnumerations.ObjectType.EformGroup
                o = New EformGroup
            Case FBEnumerations.ObjectType.FormCategory
                o = New FormCategory
            Case FBEnumerations.ObjectType.EformProcess
                o = New EformProcess
            Case FBEnumerations.ObjectType.EformProcessStep
                o = New EformProcessStep
            Case FBEnumerations.ObjectType.ExtendedProperty
                o = New ExtendedProperty
            Case FBEnumerations.ObjectType.ExtraData
                o = New ExtraData
            Case FBEnumerations.ObjectType.ExternalDocument
                o = New ExternalDocument
            Case FBEnumerations.ObjectType.Field
                o = New Field
            Case FBEnumerations.ObjectType.FieldSecurity
                o = New FieldSecurity
            Case FBEnumerations.ObjectType.File
                o = New File
            Case FBEnumerations.ObjectType.FileComment
                o = New FileComment
            Case FBEnumerations.ObjectType.FileCopyRelationship
                o = New FileCopyRelationship
            Case FBEnumerations.ObjectType.FileCopyRelationshipMapping
                o = New FileCopyRelationshipMapping
            Case FBEnumerations.ObjectType.FileCopyRelationshipMatch
                o = New FileCopyRelationshipMatch
            Case FBEnumerations.ObjectType.FileLabel
                o = New FileLabel
            Case FBEnumerations.ObjectType.FileRelation
                o = New FileRelation
            Case FBEnumerations.ObjectType.FileSecurity
                o = New FileSecurity
            Case FBEnumerations.ObjectType.FormsReportStructure
                o = New FormsReportStructure
            Case FBEnumerations.ObjectType.FormsReportStructureConfig
                o = New FormsReportStructureConfig
            Case FBEnumerations.ObjectType.FormsReportStructureItem
                o = New FormsReportStructureItem
            Case FBEnumerations.ObjectType.FormToken
                o = New FormToken
            Case FBEnumerations.ObjectType.Group
                o = New Group
            Case FBEnumerations.ObjectType.Integration
                o = New JalneVan.Integration.Integration
            Case FBEnumerations.ObjectType.IntegrationParam
                o = New JalneVan.Integration.IntegrationParam
            Case FBEnumerations.ObjectType.IntegrationResource
                o = New JalneVan.Integration.IntegrationResource
            Case FBEnumerations.ObjectType.Label
                ' The Label type code is mapped to the ProjectLabel class.
                o = New ProjectLabel
            Case FBEnumerations.ObjectType.Monitor
                o = New Monitor
            Case FBEnumerations.ObjectType.Overlay
                o = New Overlay
            Case FBEnumerations.ObjectType.Page
                o = New Page
            Case FBEnumerations.ObjectType.Password
                o = New Password

            Case FBEnumerations.ObjectType.Plugin
                o = New Plugin
            Case FBEnumerations.ObjectType.Policy
                o = New Policy
            Case FBEnumerations.ObjectType.PolicyRule
                o = New PolicyRule
            Case FBEnumerations.ObjectType.ProcessRouteRevision
                o = New ProcessRouteRevision
            Case FBEnumerations.ObjectType.Project
                o = New Project
            Case FBEnumerations.ObjectType.Record
                o = New Record
            Case FBEnumerations.ObjectType.RecordNotification
                o = New RecordNotification

            Case FBEnumerations.ObjectType.Reason
                o = New Reason

            Case FBEnumerations.ObjectType.Report
                o = New Report

            Case FBEnumerations.ObjectType.ReportParm
                o = New ReportParm
            Case FBEnumerations.ObjectType.ReportSort
                o = New ReportSort
            Case FBEnumerations.ObjectType.Request
                o = New Request
            Case FBEnumerations.ObjectType.Route
                o = New Route
            Case FBEnumerations.ObjectType.RoutedItem
                o = New RoutedItem
            Case FBEnumerations.ObjectType.RouteStep
                o = New RouteStep
            Case FBEnumerations.ObjectType.RoutePath
                o = New RoutePath
            Case FBEnumerations.ObjectType.RouteStepTask
                o = New RouteStepTask
            Case FBEnumerations.ObjectType.RouteStepChecklist
                o = New RouteStepChecklist
            Case FBEnumerations.ObjectType.Scope
                o = New Scope
            Case FBEnumerations.ObjectType.SearchPortalAccessCode
                o = New SearchPortalAccessCode
            Case FBEnumerations.ObjectType.SearchPortalField
                o = New SearchPortalField
            Case FBEnumerations.ObjectType.Separator
                o = New Separator

            Case FBEnumerations.ObjectType.Server
                o = New Server
            Case FBEnumerations.ObjectType.ServerGroup
                o = New ServerGroup
            Case FBEnumerations.ObjectType.Setting
                o = New Setting
            Case FBEnumerations.ObjectType.Stamp
                o = New Stamp
            Case FBEnumerations.ObjectType.User
                o = New User
            Case FBEnumerations.ObjectType.UserGridSetting
                o = New UserGridSetting
            Case FBEnumerations.ObjectType.UserSetting
                o = New UserSetting
            Case FBEnumerations.ObjectType.Vendor
                o = New Vendor
            Case FBEnumerations.ObjectType.VisualReport
                o = New VisualReport
            Case FBEnumerations.ObjectType.Widget
                o = New Widget
            Case FBEnumerations.ObjectType.Word
                o = New Word
            Case FBEnumerations.ObjectType.RouteStepFieldUpdate
                o = New RouteStepFieldUpdate
            Case FBEnumerations.ObjectType.ScheduledJob
                o = New ScheduledJob
            Case FBEnumerations.ObjectType.ScheduledJobExec
                o = New ScheduledJobExec
            Case FBEnumerations.ObjectType.Template
                o = New Template
            Case FBEnumerations.ObjectType.FBRegexPattern
                o = New FBRegexPattern
            Case FBEnumerations.ObjectType.FBSamlConfiguration
                o = New FBSamlConfiguration

            Case FBEnumerations.ObjectType.DevKey
                o = New DevKey
            Case FBEnumerations.ObjectType.DevKeyMonitoring
                o = New DevKeyMonitoring
            Case FBEnumerations.ObjectType.SecurityHeader
                o = New SecurityHeader
            Case FBEnumerations.ObjectType.IPAddressRange
                o = New IPAddressRange
            Case FBEnumerations.ObjectType.DataType
                o = New DataType


            Case Else
                Throw New FBException(FBEnumerations.ErrorCodes.Error_Unknown, _
                New Exception("ChildObjectType not found in BaseCollection.GetChildProperties"), Nothing)
        End Select
        Return o.GetType.GetProperties
    End Function

    Public ReadOnly Property ObjectType As Integer
        Get
            Return Me.m_ObjectType
        End Get
    End Property

#Region "Disposal"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue is set on either path, so a second call, or the finalizer after an
        ' explicit Dispose, does nothing.
        If Not Me.disposedValue Then
            ' Managed members such as the DataSet, the parent link and the delegates are released
            ' only on the explicit Dispose path; the finalizer path does not touch them.
            If disposing Then
                If Me.m_DataSet IsNot Nothing Then
                    Me.m_DataSet.Dispose()
                End If
                Me.m_DataSet = Nothing
                Me.m_Parent = Nothing
                Me.m_PrivateTag = Nothing
                System.Delegate.RemoveAll(FB_SaveObjectData, FB_SaveObjectData)
                System.Delegate.RemoveAll(FB_GetObjectData, FB_GetObjectData)
                System.Delegate.RemoveAll(FB_GetObject, FB_GetObject)

                System.Delegate.RemoveAll(FB_Save, FB_Save)
                System.Delegate.RemoveAll(FB_Delete, FB_Delete)
                System.Delegate.RemoveAll(FB_Sync, FB_Sync)
                System.Delegate.RemoveAll(FB_Search, FB_Search)


            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run, so the finalizer is suppressed for this object.
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overrides Sub Finalize()
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(False)
        ' The finalizer passes False, so no other managed objects are touched during finalization.
        MyBase.Finalize()
    End Sub

#End Region

#End Region

End Class
