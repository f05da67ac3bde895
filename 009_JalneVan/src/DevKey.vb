''' <summary>
''' Holds DevKey records and the collection that loads them. Each record is an ID, a Guid key, and
''' Monitor and Required flags. The collection raises ItemAdded with a ByRef cancel flag, and it
''' wires and appends only an item no handler vetoed. Populate reads the first table of a DataSet
''' row by row into new keys and parses the Key column as a Guid. It marks each key unchanged. Fill
''' may swap in a fresh DevKeyFilter after the base fill has run.
''' </summary>
<Serializable()>
Public Class DevKeyCollection
    Inherits BaseCollection
    Dim m_Filter As New Filter.DevKeyFilter

    ''' <summary>
    ''' A handler that sets cancel to True blocks both wiring and appending, and nothing tells the
    ''' caller of Add that the item was dropped.
    ''' </summary>
    Public Event ItemAdded(newItem As JalneVan.Base, ByRef cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is DevKey Then

            RaiseEvent ItemAdded(DirectCast(NewItem, DevKey), Cancel)

            If Cancel = False Then

                If Rewire = True Then

                    Me.WireChild(DirectCast(NewItem, JalneVan.Base))

                End If

                Me.List.Add(NewItem)
            End If

        Else
            ' Anything other than a DevKey is refused with an FBException carrying Error_None.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As DevKey
        Dim Cancel As Boolean = False
        Dim newDevKey As New DevKey

        RaiseEvent ItemAdded(newDevKey, Cancel)
        If Not Cancel Then
            Me.WireChild(newDevKey)
            Me.List.Add(newDevKey)
            Return newDevKey
        Else
            ' A vetoed key is never attached, and Nothing is returned, so callers must test the
            ' result.
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As DevKey
        Get

            ' A past-the-end index, such as 5 on a five-item list, returns Nothing. A negative
            ' index is left to the list itself.
            If index > Me.List.Count - 1 Then
                Return Nothing
            Else
                Return DirectCast(Me.List(index), DevKey)
            End If
        End Get
    End Property

    'populates the collection from a dataset after a stored proc returns
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            ' -1 marks a missing DataSet, while an empty first table gives 0.
            Return -1
        End If

        'loop through the data set and add objects into list

        Dim rowCounter As Long
        Dim row As System.Data.DataRow

        rowCounter = 0
        For Each row In ds.Tables(0).Rows
            rowCounter = rowCounter + 1
            ' The key is kept in a local variable, so the fields below land on this object even if
            ' a handler vetoed the Add. In that case the filled key is not in the list.
            Dim newKey As New DevKey
            Me.Add(newKey)
            With newKey
                If FBFunctions.IsValidColumn(row, "DevKeyID") Then .DevKeyId = CType(row("DevKeyID"), Long)
                ' The column is turned into text and parsed as a Guid. Text that is not in a Guid
                ' format makes the Guid constructor throw, which ends the load part-way with the
                ' earlier rows already added.
                If FBFunctions.IsValidColumn(row, "Key") Then .Key = New Guid(row("Key").ToString())
                ' CType needs a stored value that converts to Boolean, such as a bit column.
                If FBFunctions.IsValidColumn(row, "Monitor") Then .Monitor = CType(row("Monitor"), Boolean)
                If FBFunctions.IsValidColumn(row, "Required") Then .Required = CType(row("Required"), Boolean)
                ' Reset last so each loaded key starts out unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)

        ' Returns rows read, not keys kept: four rows give 4 even if one was vetoed.
        Return rowCounter
    End Function

    Public Sub New()
        MyBase.New()
        ' The child type must match the m_ObjectType set in the DevKey constructor.
        Me.m_ObjectType = FBEnumerations.ObjectType.DevKeyCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.DevKey
    End Sub

    Public Overrides Function Fill() As Long

        Dim retVal As Long = MyBase.Fill()

        ' Cleared only after the base fill, so that call runs with whatever filter the caller
        ' configured. The next call starts fresh.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.DevKeyFilter
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Shadows hides the base Filter by name, so a BaseCollection reference still reaches the base
    ''' member.
    ''' </summary>
    Public Shadows Property Filter As JalneVan.Filter.DevKeyFilter
        Get
            Return Me.m_Filter
        End Get
        Set
            Me.m_Filter = Value
        End Set
    End Property
End Class

<Serializable()>
Public Class DevKey
    Inherits Base

    Private _devKeyId As Long
    Private _key As Guid
    Private _monitor As Boolean
    Private _required As Boolean

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' These setters leave the sync flag alone, so edits to a DevKey are not flagged the way
    ''' AnonVisit edits are.
    ''' </summary>
    Public Property DevKeyId As Long
        Get

            Return _devKeyId
        End Get

        Set
            _devKeyId = Value
        End Set
    End Property

    Public Property Key As Guid
        Get
            Return _key
        End Get

        Set
            _key = Value
        End Set
    End Property

    Public Property Monitor As Boolean
        Get
            Return _monitor
        End Get

        Set
            _monitor = Value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Return _required
        End Get

        Set
            _required = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.m_ObjectType = FBEnumerations.ObjectType.DevKey

        Me.WireCollections()
    End Sub

    Public Overrides Sub UpdateChildIDs()
    End Sub

End Class
