''' <summary>
''' Keeps a typed list of FileCopyRelationshipMapping objects and loads it from the first table of a
''' DataSet. Every add goes through the ItemAdded event, whose ByRef flag lets a handler refuse the
''' item before it is wired to this collection and appended. Fill copies the ID of a
''' FileCopyRelationship parent into the filter before the base query runs. It then resets the
''' filter when ClearOnFill is set. Populate builds one object per row and puts each back to
''' NoChange, so freshly loaded data is not seen as pending edits.
''' </summary>
<Serializable()> _
Public Class FileCopyRelationshipMappingCollection
    Inherits BaseCollection

    ''' <summary>
    ''' A handler sets Cancel to True to keep the item out of the list; the caller gets no error.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.FileCopyRelationshipMappingFilter

    Public Shadows Property Filter() As Filter.FileCopyRelationshipMappingFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FileCopyRelationshipMappingFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Plain Add always wires the new child to this collection.
        Add(NewItem, True)
    End Sub
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        ' Adds the item to the list of items in this collection
        Dim bCancel As Boolean = False
        If TypeOf (NewItem) Is FileCopyRelationshipMapping Then
            RaiseEvent ItemAdded(NewItem, bCancel)
            If bCancel = False Then
                ' Passing Rewire False appends the item without calling WireChild.
                If Rewire = True Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            ' Any object that is not a mapping is rejected, even one of a related type.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As FileCopyRelationshipMapping
        Dim bCancel As Boolean = False
        Dim NewItem As New FileCopyRelationshipMapping

        RaiseEvent ItemAdded(NewItem, bCancel)

        If bCancel = False Then
            ' Adds a new item and returns it

            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            ' A cancelled AddNew returns Nothing, so callers must check the result before using
            ' it.
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FileCopyRelationshipMapping
        Get
            ' Returns the index'th item from the collection
            If index > List.Count - 1 Then
                ' Only an index past the end is turned into Nothing here; any other index goes
                ' straight to the list.
                Return Nothing
            Else
                Return CType(List(index), FileCopyRelationshipMapping)
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing DataSet gives -1, while an empty table gives 0.
        If ds Is Nothing Then Return -1

        Dim iRecordCount As Long = 0
        For Each row As DataRow In ds.Tables(0).Rows
            ' Every row is counted, including one whose add was cancelled. For example, three rows
            ' with one refused return 3 while the list grows by 2.
            iRecordCount += 1

            ' The row fills the object offered to Add; one a handler cancels stays out of the list.
            Dim mapping As New FileCopyRelationshipMapping
            Add(mapping)

            With mapping
                ' A column that fails IsValidColumn leaves its field at its default of 0.
                If IsValidColumn(row, "FileCopyRelationshipMappingID") Then .FileCopyRelationshipMappingID = CType(row("FileCopyRelationshipMappingID"), Long)
                If IsValidColumn(row, "FileCopyRelationshipID") Then .FileCopyRelationshipID = CType(row("FileCopyRelationshipID"), Long)
                If IsValidColumn(row, "MatchedProjectFieldID") Then .MatchedProjectFieldID = CType(row("MatchedProjectFieldID"), Long)
                If IsValidColumn(row, "ParentProjectFieldID") Then .ParentProjectFieldID = CType(row("ParentProjectFieldID"), Long)
                If IsValidColumn(row, "ParentRelatedProjectID") Then .ParentRelatedProjectID = CType(row("ParentRelatedProjectID"), Long)

                ' The setters above have just moved the flag to Edit, so this must come last to
                ' mark the row as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        ' Let the base collection populate also
        Call MyBase.Populate(ds)

        Return iRecordCount
    End Function

    Public Function FindFileCopyRelationshipMapping(ByVal FileCopyRelationshipMappingID As Long) As FileCopyRelationshipMapping
        ' Returns the object with the ID specified
        For Each Obj As FileCopyRelationshipMapping In Me
            ' Both IDs are compared as trimmed, upper-cased text. For Longs this gives the same
            ' result as numeric equality, and the first match wins.
            If UCase(Trim(Obj.FileCopyRelationshipMappingID)) = UCase(Trim(FileCopyRelationshipMappingID)) Then Return Obj
        Next
        ' Not found.
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls the base Sort with "Name" as the key.
    ''' </summary>
    Public Overloads Sub Sort()
        ' Sorts the collection by the object name

        Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        ' The parent is searched for through FindParent with the AnyBase_Or_Business type.
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only a FileCopyRelationship parent sets the filter; any other parent leaves the filter
        ' as the caller set it.
        If TypeOf (p) Is FileCopyRelationship Then m_Filter.FileCopyRelationshipID = CType(p, FileCopyRelationship).FileCopyRelationshipID

        Dim l As Long = MyBase.Fill()

        ' A fresh filter also drops the parent ID copied above, so the next Fill sets it again
        ' from the parent.
        If Filter.ClearOnFill Then Filter = New Filter.FileCopyRelationshipMappingFilter
        Return l
    End Function

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMappingCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMapping
        ' Both flags are set True here, while SecurityHeaderCollection leaves them at the base
        ' defaults.
        m_IsData = True
        m_IsTransactional = True
    End Sub


End Class
