''' <summary>
''' Holds DevKeyMonitoring log entries and the collection that loads them. Each entry ties entity
''' type, entity and action IDs to a record count, a filter string, a logged date and a traffic
''' header. Unlike DataType and DevKey, every setter on an entry moves the sync flag from NoChange
''' to Edit, so Populate resets the flag only after copying all columns. The collection raises
''' ItemAdded with a ByRef cancel flag before wiring and appending, and refuses other types with an
''' FBException. It sorts by default on DevKeyMonitoringID descending and may replace its filter
''' after Fill.
''' </summary>
<Serializable()>
Public Class DevKeyMonitoringCollection
    Inherits BaseCollection


    ''' <summary>
    ''' Typed filter object for the collection, separate from the Filter string each
    ''' DevKeyMonitoring entry carries.
    ''' </summary>
    Private _filter As New Filter.DevKeyMonitoringFilter
    Public Event ItemAdded(newItem As JalneVan.Base, ByRef cancel As Boolean)

    Public Overrides Sub Add(ByVal newItem As Object)
        Add(newItem, True)
    End Sub

    Public Overrides Sub Add(ByVal newItem As Object, ByVal rewire As Boolean)
        Dim cancel As Boolean = False

        If TypeOf newItem Is DevKeyMonitoring Then

            ' Handlers receive the entry as Base and can set cancel to True. The entry is then
            ' neither wired nor appended, and no error is raised.
            RaiseEvent ItemAdded(DirectCast(newItem, DevKeyMonitoring), cancel)

            If cancel = False Then

                If rewire = True Then
                    Me.WireChild(DirectCast(newItem, JalneVan.Base))
                End If

                Me.List.Add(newItem)
            End If

        Else
            ' Objects that are not DevKeyMonitoring are rejected with an FBException whose code is
            ' Error_None.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As DevKeyMonitoring
        Dim cancel As Boolean = False
        Dim newDevKeyMonitoring As New DevKeyMonitoring

        RaiseEvent ItemAdded(newDevKeyMonitoring, cancel)

        If Not cancel Then
            Me.WireChild(newDevKeyMonitoring)
            Me.List.Add(newDevKeyMonitoring)
            Return newDevKeyMonitoring
        Else
            ' Returned when a handler vetoes the new entry, so callers must test for Nothing.
            Return Nothing
        End If
    End Function

    Public Shadows Property Filter As Filter.DevKeyMonitoringFilter
        Get
            Return Me._filter
        End Get

        Set
            Me._filter = Value
        End Set
    End Property

    Default Overloads ReadOnly Property Item(index As Integer) As DevKeyMonitoring
        Get
            ' An index equal to Count or beyond returns Nothing; for example, 2 on a two-item
            ' list. A negative index passes this test and reaches the list's own bounds check.
            If index > Me.List.Count - 1 Then
                Return Nothing
            Else
                Return DirectCast(Me.List(index), DevKeyMonitoring)
            End If
        End Get
    End Property

    'populates the collection from a dataset after a stored proc returns
    Public Overrides Function Populate(ds As DataSet) As Long
        If ds Is Nothing Then
            ' -1 separates a missing DataSet from an empty first table, which returns 0.
            Return -1
        End If

        'loop through the data set and add objects into list
        Dim rowCounter As Long
        Dim row As DataRow

        rowCounter = 0
        For Each row In ds.Tables(0).Rows
            rowCounter = rowCounter + 1

            ' Held in a local variable so the columns are copied into this entry whatever the
            ' ItemAdded handlers decided.
            Dim newDevKeyMonitoring As New DevKeyMonitoring
            Me.Add(newDevKeyMonitoring)
            With newDevKeyMonitoring
                ' Each column is copied only if IsValidColumn accepts it, and a skipped column
                ' keeps the constructor's default, such as 0 or an empty string. Each assignment
                ' goes through a setter that can move the flag to Edit.
                If FBFunctions.IsValidColumn(row, "DevKeyMonitoringID") Then .DevKeyMonitoringID = CType(row("DevKeyMonitoringID"), Long)
                If FBFunctions.IsValidColumn(row, "EntityTypeID") Then .EntityTypeID = CType(row("EntityTypeID"), Long)
                If FBFunctions.IsValidColumn(row, "EntityID") Then .EntityID = CType(row("EntityID"), Long)
                If FBFunctions.IsValidColumn(row, "ActionID") Then .ActionID = CType(row("ActionID"), Long)
                If FBFunctions.IsValidColumn(row, "RecordsReturned") Then .RecordsReturned = CType(row("RecordsReturned"), Long)
                ' This fills the entry's Filter string from its column, not the collection's
                ' filter object.
                If FBFunctions.IsValidColumn(row, "Filter") Then .Filter = CType(row("Filter"), String)
                If FBFunctions.IsValidColumn(row, "DateLogged") Then .DateLogged = CType(row("DateLogged"), Date)
                If FBFunctions.IsValidColumn(row, "TrafficHeader") Then .TrafficHeader = CType(row("TrafficHeader"), String)
                ' Must stay after the assignments. The setters above turn NoChange into Edit, so
                ' resetting earlier would leave every loaded entry marked as edited.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)

        ' Rows seen, e.g. 4 for a four-row table, whether or not every entry was kept.
        Return rowCounter
    End Function

    Public Overloads Sub Sort()
        ' Without arguments, the collection orders by DevKeyMonitoringID descending, highest ID
        ' first, through the Sort overload that takes a sort expression.
        Sort("DevKeyMonitoringID desc")
    End Sub

    Public Overrides Function Fill() As Long
        Dim retVal As Long = MyBase.Fill()

        ' Checked after the base fill, so that fill runs with the caller's filter. The fresh
        ' filter applies from the next call.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.DevKeyMonitoringFilter
        End If

        Return retVal
    End Function

    Public Sub New()
        MyBase.New()
        ' The child type must match the m_ObjectType that DevKeyMonitoring sets for itself.
        Me.m_ObjectType = FBEnumerations.ObjectType.DevKeyMonitoringCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.DevKeyMonitoring
    End Sub
End Class

<Serializable()>
Public Class DevKeyMonitoring
    Inherits Base

    Private _devKeyMonitoringId As Long
    Private _entityTypeId As Long
    Private _entityId As Long
    Private _actionId As Long
    Private _recordsReturned As Long
    Private _filter As String
    Private _dateLogged As Date
    Private _trafficHeader As String

    Public Property DevKeyMonitoringID As Long
        Get
            Return Me._devKeyMonitoringId
        End Get
        Set
            ' Only NoChange becomes Edit, and other flag values are kept. Every setter in this
            ' class applies the same rule.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._devKeyMonitoringId = Value
        End Set
    End Property

    Public Property EntityTypeID As Long
        Get
            Return Me._entityTypeId
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._entityTypeId = Value
        End Set
    End Property

    Public Property EntityID As Long
        Get
            Return Me._entityId
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._entityId = Value
        End Set
    End Property

    Public Property ActionID As Long
        Get
            Return Me._actionId
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._actionId = Value
        End Set
    End Property

    Public Property RecordsReturned As Long
        Get
            Return Me._recordsReturned
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._recordsReturned = Value
        End Set
    End Property

    Public Property Filter As String
        Get
            Return Me._filter
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._filter = Value
        End Set
    End Property

    Public Property DateLogged As Date
        Get
            Return Me._dateLogged
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._dateLogged = Value
        End Set
    End Property

    Public Property TrafficHeader As String
        Get
            Return Me._trafficHeader
        End Get
        Set
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            Me._trafficHeader = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()
        ' These assignments write the fields directly, so unlike the setters they leave the sync
        ' flag alone.
        Me._devKeyMonitoringId = 0
        Me._entityTypeId = 0
        Me._entityId = 0
        Me._actionId = 0
        Me._recordsReturned = 0
        ' Strings start as String.Empty, so a new entry returns empty text rather than Nothing.
        Me._filter = String.Empty
        ' New Date gives the default Date value, which stays if no DateLogged column is loaded.
        Me._dateLogged = New Date
        Me._trafficHeader = String.Empty

        ' The collection expects this as its child type.
        Me.m_ObjectType = FBEnumerations.ObjectType.DevKeyMonitoring
        Me.WireCollections()
    End Sub

    Public Overrides Sub UpdateChildIDs()
    End Sub

End Class
