''' <summary>
''' Holds DataType records (an ID, a name and a description) and the typed collection that loads
''' them from the first table of a DataSet. Items enter through Add or AddNew. Both raise ItemAdded
''' so a handler can veto the item through a ByRef Cancel flag, and both wire the child to the
''' collection before appending it. Populate builds one DataType per row, copies the columns that
''' pass IsValidColumn and marks each item unchanged. Fill runs the base fill and then may reset the
''' filter.
''' </summary>
<Serializable>
Public Class DataTypeCollection
    Inherits BaseCollection
    Dim m_Filter As New Filter.DataTypeFilter

    ''' <summary>
    ''' Cancel is ByRef, so any handler that sets it to True stops the item from being wired or
    ''' added, and no exception tells the caller.
    ''' </summary>
    Public Event ItemAdded(ByVal newItem As Base, ByRef Cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Defaults to rewiring, so an ordinary Add attaches the child to this collection.
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is DataType Then

            RaiseEvent ItemAdded(DirectCast(NewItem, DataType), Cancel)

            If Cancel = False Then

                If Rewire = True Then

                    Me.WireChild(DirectCast(NewItem, JalneVan.Base))

                End If

                Me.List.Add(NewItem)
            End If

        Else
            ' Any object that is not a DataType is refused with an FBException instead of being
            ' added. Its code is Error_None and the inner exception carries the message.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As JalneVan.DataType
        Dim Cancel As Boolean = False
        Dim NewDataType As New JalneVan.DataType

        RaiseEvent ItemAdded(NewDataType, Cancel)
        If Not Cancel Then
            Me.WireChild(NewDataType)
            Me.List.Add(NewDataType)
            Return NewDataType

        Else
            ' A vetoed new item is discarded and Nothing comes back, so callers must check the
            ' result before using it.
            Return Nothing
        End If

    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As JalneVan.DataType
        Get

            ' An index past the end yields Nothing instead of an error; for example, index 3 on a
            ' two-item list. A negative index passes this test and goes straight to the list.
            If index > Me.List.Count - 1 Then
                Return Nothing
            Else
                Return DirectCast(Me.List.Item(index), JalneVan.DataType)

            End If
        End Get
    End Property

    'populates the collection from a dataset after a stored proc returns
    Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            ' A missing DataSet is reported as -1, distinct from the 0 an empty first table gives.
            Return -1
        End If

        'loop through the data set and add objects into list
        Dim rowCounter As Long
        Dim row As System.Data.DataRow

        rowCounter = 0
        For Each row In ds.Tables(0).Rows
            rowCounter = rowCounter + 1
            ' The new item is read back below as the last element, which relies on this Add having
            ' appended it.
            Me.Add(New DataType)
            With Me(Me.Count - 1)
                ' A column that fails IsValidColumn is skipped, leaving that property at its
                ' default.
                If FBFunctions.IsValidColumn(row, "DataTypeID") Then .DataTypeID = CLng(row("DataTypeID"))
                If FBFunctions.IsValidColumn(row, "Name") Then .Name = row("Name").ToString
                If FBFunctions.IsValidColumn(row, "Description") Then .Description = CStr(row("Description"))
                ' Set after the fields are copied so the loaded item starts out unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange

            End With
        Next

        MyBase.Populate(ds)

        ' Counts rows read, not items kept: three rows return 3 even if a handler vetoed one.
        Return rowCounter
    End Function

    Public Sub New()
        MyBase.New()
        ' The child type must match the m_ObjectType set in the DataType constructor.
        Me.m_ObjectType = FBEnumerations.ObjectType.DataTypeCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.DataType

    End Sub


    Public Overrides Function Fill() As Long

        Dim retVal As Long = MyBase.Fill()

        ' The reset runs only after the base fill returns, so that call sees the filter the caller
        ' set. The next Fill then starts from a fresh DataTypeFilter.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.DataTypeFilter
        End If


        Return retVal
    End Function

    ''' <summary>
    ''' Shadows hides the base member by name, so code holding this collection as a BaseCollection
    ''' reaches the base Filter, not this DataTypeFilter.
    ''' </summary>
    Public Shadows Property Filter() As Filter.DataTypeFilter
        Get
            Return Me.m_Filter
        End Get

        Set(ByVal Value As Filter.DataTypeFilter)
            Me.m_Filter = Value
        End Set
    End Property
End Class

<Serializable>
Public Class DataType
    Inherits Base

    Private _dataTypeID As Long
    Private _name As String
    Private _description As String

    ''' <summary>
    ''' Unlike AnonVisit, these setters leave the sync flag untouched, so changing a DataType does
    ''' not mark it edited.
    ''' </summary>
    Property DataTypeID() As Long
        Get
            Return Me._dataTypeID
        End Get

        Set(ByVal value As Long)
            Me._dataTypeID = value
        End Set
    End Property

    Property Name() As String
        Get
            Return Me._name
        End Get

        Set(ByVal value As String)
            Me._name = value
        End Set
    End Property

    Property Description() As String
        Get
            Return Me._description
        End Get

        Set(ByVal value As String)
            Me._description = value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub


    Public Sub New()
        MyBase.New()
        Me.m_ObjectType = FBEnumerations.ObjectType.DataType

        Me.WireCollections()
    End Sub

    Overrides Sub UpdateChildIDs()
    End Sub

End Class
