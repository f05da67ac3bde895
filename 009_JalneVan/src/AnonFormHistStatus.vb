' Holds the list of form-history status entries, each a numeric ID with display text, and loads
' them from a data set. The collection accepts only AnonFormHistStatus items, raises ItemAdded so
' handlers can veto an addition, and wires each accepted child before storing it. Populate copies
' the ID and StatusText columns where they are present and marks each loaded entry as unchanged.
' Fill defers to the base fill and then resets the filter when ClearOnFill is set.
Imports JalneVan.FBEnumerations
<Serializable()> _
Public Class AnonFormHistStatusCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Anything other than AnonFormHistStatus throws an FBException. A cancelled addition is
    ''' dropped without error, and Rewire False skips WireChild.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf (NewItem) Is AnonFormHistStatus Then
            RaiseEvent ItemAdded(DirectCast(NewItem, AnonFormHistStatus), cancel)
            If Not cancel Then
                If Rewire Then Me.WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the form-history collection, no parent lookup happens here; a cancelled addition
    ''' returns Nothing.
    ''' </summary>
    Public Function AddNew() As AnonFormHistStatus
        Dim NewItem As New AnonFormHistStatus, cancel As Boolean = False
        RaiseEvent ItemAdded(NewItem, cancel)
        If Not cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing only when the index is past the last item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As AnonFormHistStatus
        Get
            If index > List.Count - 1 Then Return Nothing
            Return DirectCast(List.Item(index), AnonFormHistStatus)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when no data set is given, otherwise the count of rows in its first table; an
    ''' empty table returns 0 and adds nothing.
    ''' </summary>
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        Dim dr As DataRow, l As Long
        If ds Is Nothing Then
            Return -1
        End If
        l = 0
        For Each dr In ds.Tables(0).Rows
            l = l + 1
            Me.Add(New AnonFormHistStatus)
            With Me.Item(Me.Count - 1)
                If IsValidColumn(dr, "AnonFormHistStatusID") Then .AnonFormHistStatusID = CType(dr("AnonFormHistStatusID"), Long)
                If IsValidColumn(dr, "StatusText") Then .StatusText = CType(dr("StatusText"), String)
                ' Clears the Edit flag that the two setters raised, so freshly loaded entries read
                ' as unchanged.
                .SyncFlag = ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return l
    End Function

    Public Function FindAnonFormHistStatus(ByVal AnonFormHistStatusID As Long) As AnonFormHistStatus
        Dim tg As AnonFormHistStatus
        For Each tg In Me
            ' Compares two Long values in text form, so it matches exactly when the numbers are
            ' equal.
            If UCase(Trim(CStr(tg.AnonFormHistStatusID))) = UCase(Trim(CStr(AnonFormHistStatusID))) Then
                Return tg
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        ' Orders entries by their display text.
        MyBase.Sort("StatusText")
    End Sub

    Public Overrides Function Fill() As Long
        Dim cnt As Long
        cnt = MyBase.Fill
        ' When ClearOnFill is set, the filter is replaced after each fill, so the next fill starts
        ' from a fresh one.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonFormHistStatusFilter
        Return cnt
    End Function

    Private m_Filter As New Filter.AnonFormHistStatusFilter
    Public Shadows Property Filter() As Filter.AnonFormHistStatusFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.AnonFormHistStatusFilter)
            m_Filter = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonFormHistStatusCollection
        m_ChildObjectType = FBEnumerations.ObjectType.AnonFormHistStatus
        m_IsData = True
        m_IsTransactional = True
    End Sub
End Class

<Serializable()>
Public Class AnonFormHistStatus
    Inherits Base

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonFormHistStatus
        WireCollections()
    End Sub

    Private m_AnonFormHistStatusID As Long = 0
    Public Property AnonFormHistStatusID() As Long
        Get
            Return m_AnonFormHistStatusID
        End Get
        Set(ByVal Value As Long)
            ' Marks the entry as edited only if it was unchanged, keeping any other flag that is
            ' already set.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_AnonFormHistStatusID = Value
        End Set
    End Property

    Private m_StatusText As String = ""
    Public Property StatusText() As String
        Get
            Return m_StatusText
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_StatusText = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Displays the entry by its status text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_StatusText
    End Function

    ''' <summary>
    ''' Reports False without removing anything.
    ''' </summary>
    Public Overrides Function [Delete]() As Boolean
        Return False
    End Function

    Public Overrides Sub UpdateChildIDs()
        ' Since the parent object is the first tier child, there is nothing to update 
    End Sub

End Class
