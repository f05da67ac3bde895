''' <summary>
''' Keeps a typed list of FileCopyRelationshipMatch objects, loaded from the first table of a
''' DataSet. Add, and AddNew, raise ItemAdded first so a handler can refuse the item. An accepted
''' item is wired to this collection and appended; an item of any other type raises an FBException.
''' Fill copies a FileCopyRelationship parent's ID into the filter, runs the base query, and then
''' may replace the filter. Populate copies each row's valid columns into a new match and then
''' resets its sync flag to NoChange.
''' </summary>
<Serializable()>
Public Class FileCopyRelationshipMatchCollection
    Inherits BaseCollection

    ''' <summary>
    ''' The Cancel argument is ByRef, so a handler's True travels back and stops the append.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.FileCopyRelationshipMatchFilter

    ''' <summary>
    ''' Shadows hides the base Filter with this typed filter, which is created together with the
    ''' collection.
    ''' </summary>
    Public Shadows Property Filter() As Filter.FileCopyRelationshipMatchFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FileCopyRelationshipMatchFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Default path: the item is always wired before it is added.
        Add(NewItem, True)
    End Sub
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        ' Adds the item to the list of items in this collection
        Dim bCancel As Boolean = False
        If TypeOf (NewItem) Is FileCopyRelationshipMatch Then
            RaiseEvent ItemAdded(NewItem, bCancel)
            If bCancel = False Then
                ' With Rewire False the item keeps whatever wiring it already had.
                If Rewire = True Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            ' The error code passed is Error_None; the message tells the caller that the type is
            ' unsupported.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As FileCopyRelationshipMatch
        Dim bCancel As Boolean = False
        Dim NewItem As New FileCopyRelationshipMatch

        RaiseEvent ItemAdded(NewItem, bCancel)

        If bCancel = False Then
            ' Adds a new item and returns it

            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            ' A refused AddNew gives Nothing rather than the unadded object.
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FileCopyRelationshipMatch
        Get
            ' Returns the index'th item from the collection
            If index > List.Count - 1 Then
                ' An index beyond the last item yields Nothing instead of raising.
                Return Nothing
            Else
                Return CType(List(index), FileCopyRelationshipMatch)
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' -1 marks a missing DataSet, as distinct from an empty result of 0.
        If ds Is Nothing Then Return -1

        Dim iRecordCount As Long = 0
        For Each row As DataRow In ds.Tables(0).Rows
            ' The count is of rows read, not of items kept. If two rows are read and one add is
            ' cancelled, the result is still 2.
            iRecordCount += 1

            ' The new object is held locally, so a cancelled add leaves other items untouched.
            Dim NewItem As New FileCopyRelationshipMatch
            Add(NewItem)

            With NewItem
                ' Each column is copied only if IsValidColumn accepts it; otherwise the field
                ' stays 0.
                If IsValidColumn(row, "FileCopyRelationshipMatchID") Then .FileCopyRelationshipMatchID = CType(row("FileCopyRelationshipMatchID"), Long)
                If IsValidColumn(row, "FileCopyRelationshipID") Then .FileCopyRelationshipID = CType(row("FileCopyRelationshipID"), Long)
                If IsValidColumn(row, "ParentProjectFieldID") Then .ParentProjectFieldID = CType(row("ParentProjectFieldID"), Long)
                If IsValidColumn(row, "MatchedProjectFieldID") Then .MatchedProjectFieldID = CType(row("MatchedProjectFieldID"), Long)
                ' Reset after the setters, which flagged the new object as edited while it was
                ' being filled.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        ' Let the base collection populate also
        Call MyBase.Populate(ds)

        Return iRecordCount
    End Function

    Public Function FindFileCopyRelationshipMatch(ByVal FileCopyRelationshipMatchID As Long) As FileCopyRelationshipMatch
        ' Returns the object with the ID specified
        For Each Obj As FileCopyRelationshipMatch In Me
            ' The comparison uses the text form of both Longs after Trim and UCase. This matches
            ' numerically equal IDs and returns the first one found.
            If UCase(Trim(Obj.FileCopyRelationshipMatchID)) = UCase(Trim(FileCopyRelationshipMatchID)) Then Return Obj
        Next
        ' Not found.
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls the base Sort with the "Name" key.
    ''' </summary>
    Public Overloads Sub Sort()
        ' Sorts the collection by the object name

        Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' The filter picks up the relationship ID only when the nearest business parent is a
        ' FileCopyRelationship.
        If TypeOf (p) Is FileCopyRelationship Then m_Filter.FileCopyRelationshipID = CType(p, FileCopyRelationship).FileCopyRelationshipID

        Dim l As Long = MyBase.Fill

        ' With ClearOnFill the filter is discarded after the query, including the parent ID copied
        ' in above.
        If Filter.ClearOnFill Then Filter = New Filter.FileCopyRelationshipMatchFilter
        Return l
    End Function
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMatchCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMatch
        ' Both flags are set True for this collection.
        m_IsData = True
        m_IsTransactional = True
    End Sub


End Class
