' Keeps a typed list of SecurityHeader objects and loads it from the first table of a DataSet. Add
' and AddNew raise ItemAdded with a cancel flag before wiring and appending an item. Populate
' appends a header per row, fills it through the last list index, and then resets its sync flag to
' NoChange. Fill runs the base query with the filter as set by the caller, with no parent lookup,
' and replaces the filter afterward when ClearOnFill is set. The filter is created on first read.
Imports JalneVan.Filter
Imports JalneVan.Business
Imports JalneVan.Helpers

<Serializable()> _
Public Class SecurityHeaderCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal newItem As Base, ByRef cancel As Boolean)
    Dim _filter As SecurityHeaderFilter
    ''' <summary>
    ''' Reading Filter always gives an object, because it is created lazily. Setting it to Nothing
    ''' means the next read returns a new, empty filter.
    ''' </summary>
    Public Shadows Property Filter() As SecurityHeaderFilter
        Get
            If _filter Is Nothing Then
                _filter = New SecurityHeaderFilter
            End If
            Return _filter
        End Get
        Set(ByVal value As SecurityHeaderFilter)
            _filter = value
        End Set
    End Property

#Region "List Management"

    Public Overrides Sub Add(ByVal newItem As Object)
        ' Adds the item to the list of items in this collection

        Add(newItem, True)
    End Sub

    Public Overrides Sub Add(ByVal newItem As Object, ByVal rewire As Boolean)
        ' Adds the item to the list of items in this collection

        Dim cancel As Boolean = False
        If TypeOf newItem Is SecurityHeader Then
            RaiseEvent ItemAdded(newItem, cancel)
            If cancel = False Then
                ' With rewire False the header is appended as it is, without WireChild.
                If rewire = True Then WireChild(newItem)
                List.Add(newItem)
            End If
        Else
            ' Anything other than a SecurityHeader raises an FBException with Error_None.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As SecurityHeader
        Dim cancel As Boolean = False

        Dim newItem As New SecurityHeader
        RaiseEvent ItemAdded(newItem, cancel)
        If cancel = False Then
            ' Adds a new item and returns it
            WireChild(newItem)
            List.Add(newItem)
            Return newItem
        Else
            ' A cancelled AddNew gives Nothing.
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As SecurityHeader
        Get
            ' Returns the index'th item from the collection
            If index > (List.Count - 1) Then
                ' An index past the end gives Nothing.
                Return Nothing
            Else
                Return CType(List(index), SecurityHeader)
            End If
        End Get
    End Property

#End Region

#Region "Data Access"

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' Populates the collection from the datastore's dataset

        If ds Is Nothing Then Return -1

        Dim recordCount As Long = 0

        For Each row As DataRow In ds.Tables(0).Rows
            ' The count covers every row read.
            recordCount += 1

            Add(New SecurityHeader)
            ' When Add appended the new header, that header is the last item, and Count - 1
            ' addresses it.
            With Item(Count - 1)

                If IsValidColumn(row, "SecurityHeaderID") Then .SecurityHeaderID = CType(row("SecurityHeaderID"), Long)
                If IsValidColumn(row, "Name") Then .Name = CType(row("Name"), String)
                If IsValidColumn(row, "Value") Then .Value = CType(row("Value"), String)
                ' Type is read as an Integer and converted implicitly to SecurityHeaderType.
                If IsValidColumn(row, "Type") Then .Type = CType(row("Type"), Integer)
                If IsValidColumn(row, "DateCreated") Then .DateCreated = CType(row("DateCreated"), Date)
                If IsValidColumn(row, "DateModified") Then .DateModified = CType(row("DateModified"), Date)

                ' Resetting after the setters keeps loaded headers from being seen as edits.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        ' Let the base collection populate also
        Call MyBase.Populate(ds)

        Return recordCount

    End Function
#End Region


    Public Overloads Sub Sort()
        ' Sorts the collection
        Sort("SecurityHeaderID desc")
    End Sub

#Region "Data Access"
    Public Overrides Function Fill() As Long
        ' Do query
        Dim retVal As Long = MyBase.Fill()

        ' ClearOnFill swaps in a fresh filter once the query has run.
        If Filter.ClearOnFill Then Filter = New SecurityHeaderFilter
        Return retVal
    End Function
#End Region

#Region " New "
    Public Sub New()
        ' Create a new instance of this collection
        MyBase.New()
        ' m_IsData and m_IsTransactional are not set here, so they keep the base defaults.
        m_ObjectType = FBEnumerations.ObjectType.SecurityHeaderCollection
        m_ChildObjectType = FBEnumerations.ObjectType.SecurityHeader
    End Sub
#End Region

End Class
