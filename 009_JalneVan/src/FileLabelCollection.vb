' Keeps the print records of labels for a file, each holding which user printed it and when. Fill
' copies the file ID from a parent File into the filter, and Populate turns rows of the first
' DataSet table into FileLabel items through Add. Add and AddNew raise ItemAdded so a handler can
' veto an item. Unlike the other two collections, adding does not set m_DataSetDirty, the
' collection is transactional, and FileLabel refuses Delete.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class FileLabelCollection
    Inherits BaseCollection

    ''' <summary>
    ''' A handler may set Cancel to True to stop the label from being wired and added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ' our filter object
    Private m_Filter As JalneVan.Filter.FileLabelFilter = New Filter.FileLabelFilter

    Public Shadows Property Filter() As JalneVan.Filter.FileLabelFilter
        Get
            Filter = m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.FileLabelFilter)
            m_Filter = Value
        End Set
    End Property

    ' Add object to collection
    Public Overloads Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Non-FileLabel objects throw before the event is raised. An accepted item is wired only when
    ''' Rewire is True, and it is appended without marking the data set dirty.
    ''' </summary>
    Public Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is FileLabel Then
            RaiseEvent ItemAdded(NewItem, Cancel)           ' raise add event
            If Cancel = False Then
                If Rewire Then WireChild(CType(NewItem, Base))  ' wire this object in to our tree
                List.Add(NewItem)                               ' add it to the inner list of objects
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add a new object to the collection
    Public Function AddNew() As FileLabel
        ' The new label is always wired into the tree; callers get Nothing back when a handler
        ' cancels.
        Dim Cancel As Boolean = False
        Dim NewFileLabel As FileLabel = New FileLabel

        RaiseEvent ItemAdded(NewFileLabel, Cancel)      ' raise our add event
        If Cancel = False Then
            WireChild(NewFileLabel)                             ' wire into our tree
            List.Add(NewFileLabel)                              ' add to our inner list
            AddNew = NewFileLabel
        Else
            AddNew = Nothing
        End If
    End Function

    ' Return object at Index
    Default Public ReadOnly Property Item(ByVal index As Integer) As FileLabel
        Get
            ' An index past the end returns Nothing; with two labels, index 2 gives Nothing.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), FileLabel)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Populate object property's
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim Result As Long
        Dim Row As DataRow
        Dim tmpFileLabel As FileLabel

        ' A missing DataSet returns -1, while an empty table returns 0.
        If ds Is Nothing Then Return -1

        Result = 0
        For Each Row In ds.Tables(0).Rows
            Result += 1
            ' Keeps its own reference to the new label so the check below can tell whether Add
            ' kept it.
            tmpFileLabel = New FileLabel
            Add(tmpFileLabel)
            ' If a handler cancelled the add, the list is empty or its last item is another
            ' object, and the row is skipped even though Result already counted it.
            If Count = 0 OrElse Item(Count - 1) IsNot tmpFileLabel Then Continue For
            With tmpFileLabel
                ' Columns are copied only when IsValidColumn accepts them, so missing ones keep
                ' the defaults.
                If FBFunctions.IsValidColumn(Row, "FileID") Then .FileID = CType(Row.Item("FileID"), Long)
                If FBFunctions.IsValidColumn(Row, "FileLabelID") Then .FileLabelID = CType(Row.Item("FileLabelID"), Long)
                If FBFunctions.IsValidColumn(Row, "UserID") Then .UserID = CType(Row.Item("UserID"), Long)
                If FBFunctions.IsValidColumn(Row, "DatePrinted") Then .DatePrinted = CType(Row.Item("DatePrinted"), Date)
                ' Reset after the setters have turned the flag to Edit, so a loaded label counts
                ' as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return Result
    End Function

    Public Function FindFileLabel(ByVal FileLabelID As Long) As FileLabel
        Dim tmpFileLabel As FileLabel

        FindFileLabel = Nothing

        For Each tmpFileLabel In Me
            ' IDs are compared as trimmed, upper-cased strings, which matches when the two numbers
            ' are equal. The first match is returned, or Nothing if none matches.
            If UCase(Trim(CType(tmpFileLabel.FileLabelID, String))) = UCase(Trim(CType(FileLabelID, String))) Then
                FindFileLabel = tmpFileLabel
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
        Dim obj As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim result As Long

        If TypeOf (obj) Is File Then
            Dim File As File = CType(obj, File)
            m_Filter.FileID = File.m_ObjectID

            ' A FilePtr that converts to True overrides the file's own ID; with ID 5 and FilePtr 9
            ' the filter gets 9.
            If File.FilePtr Then
                m_Filter.FileID = File.FilePtr
            End If
        End If

        result = MyBase.Fill()

        If Me.Filter.ClearOnFill Then
            ' Make sure we create a new filter so we don't pick up the ID from the parent obj
            Me.Filter = New JalneVan.Filter.FileLabelFilter
        End If

        Return result
    End Function

    ' prepare new collection
    Public Sub New()
        ' Marks the collection as data-bearing and transactional, the only one of these three
        ' collections set that way.
        MyBase.m_ObjectType = FBEnumerations.ObjectType.FileLabelCollection
        MyBase.m_ChildObjectType = FBEnumerations.ObjectType.FileLabel
        MyBase.m_IsData = True
        MyBase.m_IsTransactional = True
    End Sub

End Class

<Serializable()> _
Public Class FileLabel
    Inherits Base


    ' Wire up collections
    Friend Overloads Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Private m_FileID As Long = 0
    Private m_UserID As Long = 0
    ''' <summary>
    ''' A placeholder print date applies until a row or a setter supplies one.
    ''' </summary>
    Private m_DatePrinted As Date = CType("1990/01/01", Date)

    Public Property FileID() As Long
        Get
            FileID = m_FileID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange turns into Edit; other flags stay as they are in every setter here.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileID = Value
        End Set
    End Property

    ''' <summary>
    ''' The label's ID lives in the base m_ObjectID, so the two always agree.
    ''' </summary>
    Public Property FileLabelID() As Long
        Get
            FileLabelID = m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            UserID = m_UserID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property

    Public Property DatePrinted() As Date
        Get
            DatePrinted = m_DatePrinted
        End Get
        Set(ByVal Value As Date)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DatePrinted = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileLabel
        WireCollections()
    End Sub

    Public Overloads Overrides Function ToString() As String
        ' CStr formats the user ID and the date in the current culture; user 7 gives "7; "
        ' followed by the date text.
        ToString = CStr(m_UserID) & "; " & CStr(m_DatePrinted)
    End Function

    Public Overloads Overrides Function Delete() As Boolean
        ' Returns False without calling the base Delete, so a label is never removed through this
        ' method.
        Return False
    End Function

    ''' <summary>
    ''' Left empty, as FileLabel wires no child collections of its own.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
