' Keeps a list of variable/value records that belong to a file, built from the first table of a
' DataSet and saved with a user and time stamp. Fill copies the file ID from the nearest parent
' File into the filter before the base fill runs. Populate turns each row into an ExtraData and
' adds it through Add, so it is wired into the object tree like any other item. Add and AddNew
' raise ItemAdded first so a handler can veto the item, and they mark the collection's data set
' dirty once it goes in. Each ExtraData setter moves the sync flag from NoChange to Edit, which is
' why Populate resets the flag after loading a row.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class ExtraDataCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Handlers get the candidate item and may set Cancel to True to keep it out of the list; in
    ''' that case nothing is wired or added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ' our filter object
    Private m_Filter As JalneVan.Filter.ExtraDataFilter = New Filter.ExtraDataFilter

    ''' <summary>
    ''' Shadows the base Filter so callers get the typed filter; Fill writes the file ID into it and
    ''' may swap it for a fresh one afterwards.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.ExtraDataFilter
        Get
            Filter = m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.ExtraDataFilter)
            m_Filter = Value
        End Set
    End Property

    ' Add object to collection
    Public Overloads Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Anything that is not an ExtraData throws an FBException before the event is raised. Rewire
    ''' is False when the caller has already attached the item to a tree; the single-argument
    ''' overload passes True.
    ''' </summary>
    Public Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is ExtraData Then
            RaiseEvent ItemAdded(NewItem, Cancel)           ' raise add event
            If Cancel = False Then
                If Rewire Then WireChild(CType(NewItem, Base))  ' wire this object in to our tree
                List.Add(NewItem)                               ' add it to the inner list of objects
                ' The data set is marked as changed only when the item was actually added, not
                ' when a handler cancelled it.
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add a new object to the collection
    Public Function AddNew() As ExtraData
        ' The new ExtraData is always wired into the tree; callers get Nothing back when a handler
        ' cancels, so they must check the result.
        Dim Cancel As Boolean = False
        Dim NewExtraData As ExtraData = New ExtraData

        RaiseEvent ItemAdded(NewExtraData, Cancel)      ' raise our add event
        If Cancel = False Then
            WireChild(NewExtraData)                             ' wire into our tree
            List.Add(NewExtraData)                              ' add to our inner list
            m_DataSetDirty = True
            AddNew = NewExtraData
        Else
            AddNew = Nothing
        End If
    End Function

    ' Return object at Index
    Default Public ReadOnly Property Item(ByVal index As Integer) As ExtraData
        Get
            ' An index past the end gives Nothing instead of an error; with three items, index 3
            ' returns Nothing.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), ExtraData)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Populate object property's
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim Result As Long
        Dim Row As DataRow
        Dim tmpExtraData As ExtraData

        ' A missing DataSet returns -1, which callers can tell apart from 0 for an empty first
        ' table.
        If ds Is Nothing Then Return -1

        Result = 0
        For Each Row In ds.Tables(0).Rows
            ' Result counts rows read, not items kept.
            Result += 1
            ' Adding through Add raises ItemAdded and wires the new item; it is then fetched back
            ' as the last element and filled in.
            Add(New ExtraData)
            tmpExtraData = Item(Count - 1)
            With tmpExtraData
                ' Each column is copied only if IsValidColumn accepts it for this row, so absent
                ' columns leave the field defaults in place.
                If FBFunctions.IsValidColumn(Row, "FileID") Then .FileID = CType(Row.Item("FileID"), Long)
                If FBFunctions.IsValidColumn(Row, "ExtraDataID") Then .ExtraDataID = CType(Row.Item("ExtraDataID"), Long)
                If FBFunctions.IsValidColumn(Row, "Variable") Then .Variable = CType(Row.Item("Variable"), String)
                If FBFunctions.IsValidColumn(Row, "Value") Then .Value = CType(Row.Item("Value"), String)
                If FBFunctions.IsValidColumn(Row, "DocumentID") Then .DocumentID = CType(Row.Item("DocumentID"), Long)
                If FBFunctions.IsValidColumn(Row, "LastUpdated") Then .LastUpdated = CType(Row.Item("LastUpdated"), Date)
                If FBFunctions.IsValidColumn(Row, "LastUpdatedBy") Then .LastUpdatedBy = CType(Row.Item("LastUpdatedBy"), Long)
                ' The setters above have flipped the flag to Edit, and resetting it marks a
                ' freshly loaded row as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        ' The base Populate runs only after every row has been turned into an item.
        MyBase.Populate(ds)
        Return Result
    End Function

    Public Function FindExtraData(ByVal ExtraDataID As Long) As ExtraData
        Dim tmpExtraData As ExtraData

        FindExtraData = Nothing

        For Each tmpExtraData In Me
            ' IDs are compared as trimmed, upper-cased strings, which for two Long values matches
            ' exactly when the numbers are equal. The first match wins, and Nothing is returned
            ' when none match.
            If UCase(Trim(CType(tmpExtraData.ExtraDataID, String))) = UCase(Trim(CType(ExtraDataID, String))) Then
                FindExtraData = tmpExtraData
                Exit For
            End If
        Next
    End Function

    ' Sort collection
    Public Overloads Sub Sort()
        ' Passes a fixed property name to the base Sort overload.
        Sort("CheckCode")
    End Sub

    Public Overloads Overrides Function Fill() As Long
        ' The nearest parent of any base or business type decides the filter, and only a File
        ' parent changes it.
        Dim obj As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim result As Long

        If TypeOf (obj) Is File Then
            Dim File As File = CType(obj, File)
            m_Filter.FileID = File.m_ObjectID

            ' When FilePtr converts to True, as a nonzero number does, its value replaces the
            ' file's own ID. With ID 12 and FilePtr 40 the filter gets 40; with FilePtr 0 it keeps
            ' 12.
            If File.FilePtr Then
                m_Filter.FileID = File.FilePtr
            End If
        End If

        result = MyBase.Fill()

        If Me.Filter.ClearOnFill Then
            ' Make sure we create a new filter so we don't pick up the ID from the parent obj
            Me.Filter = New JalneVan.Filter.ExtraDataFilter
        End If

        Return result
    End Function

    ' prepare new collection
    Public Sub New()
        ' Sets the base type markers for a data-bearing collection of ExtraData items; it is not
        ' transactional, unlike FileLabelCollection.
        MyBase.m_ObjectType = FBEnumerations.ObjectType.ExtraDataCollection
        MyBase.m_ChildObjectType = FBEnumerations.ObjectType.ExtraData
        MyBase.m_IsData = True
        MyBase.m_IsTransactional = False
    End Sub

End Class

<Serializable()> _
Public Class ExtraData
    Inherits Base


    ' Wire up collections
    Friend Overloads Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The backing fields hold zero, empty strings and a fixed placeholder stamp until they are
    ''' loaded or Save stamps them.
    ''' </summary>
    Private m_FileID As Long = 0
    Private m_Variable As String = String.Empty
    Private m_Value As String = String.Empty
    Private m_DocumentID As Long = 0
    Private m_LastUpdated As DateTime = "1/1/1990"
    Private m_LastUpdatedBy As Long = 0


    Public Property FileID() As Long
        Get
            FileID = m_FileID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange flag becomes Edit; any other flag is left as it is, and every setter
            ' in this class follows the same rule.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileID = Value
        End Set
    End Property

    ''' <summary>
    ''' The record's own ID is stored in the base m_ObjectID, so ExtraDataID and the base object ID
    ''' are always the same value.
    ''' </summary>
    Public Property ExtraDataID() As Long
        Get
            ExtraDataID = m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property Variable() As String
        Get
            Variable = m_Variable
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Variable = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Value = m_Value
        End Get
        Set(ByVal Value_ As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Value = Value_
        End Set
    End Property

    Public Property DocumentID() As Long
        Get
            DocumentID = m_DocumentID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    Public Property LastUpdated() As DateTime
        Get
            LastUpdated = m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_LastUpdated = Value
        End Set
    End Property

    Public Property LastUpdatedBy() As Long
        Get
            LastUpdatedBy = m_LastUpdatedBy
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_LastUpdatedBy = Value
        End Set
    End Property


    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ExtraData
        WireCollections()
    End Sub

    Public Overloads Overrides Function ToString() As String
        ' Joins the two text fields; for example, Variable "Color" and Value "Red" give "Color;
        ' Red".
        Return m_Variable & "; " & m_Value
    End Function


    ''' <summary>
    ''' Has no body, since WireCollections adds no child collections of its own here.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

    Public Overloads Overrides Function Save() As Long
        ' Save needs a Business ancestor to get the logged-in user; without one it throws before
        ' the base Save is reached.
        Dim Business As Business.BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

        If Business Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("ExtraData is not associated with a Business object"), Business)
        Else
            ' Writes the backing fields directly, so the stamp does not go through the setters or
            ' change the sync flag.
            Me.m_LastUpdated = Now
            Me.m_LastUpdatedBy = Business.LoggedInUser.UserID
        End If

        Return MyBase.Save()
    End Function

End Class
