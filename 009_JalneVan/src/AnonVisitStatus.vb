' Holds the list of visit status entries, each a numeric ID and display text, and loads them from
' a data set. AnonVisitStatusCollection accepts only AnonVisitStatus items, lets ItemAdded
' handlers veto each addition, and wires each accepted child before storing it. The entry setters
' move the sync flag from NoChange to Edit, and Populate sets it back to NoChange once a row has
' been copied in. Fill defers to the base fill and can replace the filter afterwards.
Imports JalneVan.FBEnumerations
<Serializable()> _
Public Class AnonVisitStatusCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' A wrong type throws an FBException, a cancelled item is dropped without error, and Rewire
    ''' False skips WireChild.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf (NewItem) Is AnonVisitStatus Then
            RaiseEvent ItemAdded(DirectCast(NewItem, AnonVisitStatus), cancel)
            If Not cancel Then
                If Rewire Then Me.WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, otherwise the entry after it has been wired and
    ''' appended.
    ''' </summary>
    Public Function AddNew() As AnonVisitStatus
        Dim NewItem As New AnonVisitStatus, cancel As Boolean = False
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
    ''' An index past the end yields Nothing; for example, index 5 on a five-item list.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As AnonVisitStatus
        Get
            If index > List.Count - 1 Then Return Nothing
            Return DirectCast(List.Item(index), AnonVisitStatus)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 with no data set, otherwise the row count of table 0. It reads only the columns
    ''' for which IsValidColumn is true.
    ''' </summary>
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        Dim dr As DataRow, l As Long
        If ds Is Nothing Then
            Return -1
        End If
        l = 0
        For Each dr In ds.Tables(0).Rows
            l = l + 1
            Me.Add(New AnonVisitStatus)
            With Me.Item(Me.Count - 1)
                If IsValidColumn(dr, "AnonVisitStatusID") Then .AnonVisitStatusID = CType(dr("AnonVisitStatusID"), Long)
                If IsValidColumn(dr, "StatusText") Then .StatusText = CType(dr("StatusText"), String)
                ' Undoes the Edit flag the setters just raised, so the entry is recorded as loaded
                ' rather than edited.
                .SyncFlag = ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return l
    End Function

    Public Function FindAnonVisitStatus(ByVal AnonVisitStatusID As Long) As AnonVisitStatus
        Dim tg As AnonVisitStatus
        For Each tg In Me
            ' Both Long IDs go through text form, so this matches exactly when the numbers are
            ' equal; returns Nothing if no entry matches.
            If UCase(Trim(CStr(tg.AnonVisitStatusID))) = UCase(Trim(CStr(AnonVisitStatusID))) Then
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
        ' ClearOnFill swaps in a fresh filter after the base fill.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonVisitStatusFilter
        Return cnt
    End Function

    Private m_Filter As New Filter.AnonVisitStatusFilter
    Public Shadows Property Filter() As Filter.AnonVisitStatusFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.AnonVisitStatusFilter)
            m_Filter = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonVisitStatusCollection
        m_ChildObjectType = FBEnumerations.ObjectType.AnonVisitStatus
        m_IsData = True
        m_IsTransactional = True
    End Sub
End Class

<Serializable()>
Public Class AnonVisitStatus
    Inherits Base

    Private m_AnonVisitStatusID As Long = 0
    Public Property AnonVisitStatusID() As Long
        Get
            Return m_AnonVisitStatusID
        End Get
        Set(ByVal Value As Long)
            ' Only an unchanged entry becomes Edit; other flags stay as they are.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_AnonVisitStatusID = Value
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

    ''' <summary>
    ''' This type has no child collections of its own, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' WireCollections is called from the constructor, so every new entry gets the base wiring when
    ''' it is created.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonVisitStatus
        WireCollections()
    End Sub

    ''' <summary>
    ''' Displays the entry by its status text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_StatusText
    End Function

    ''' <summary>
    ''' Reports False and removes nothing.
    ''' </summary>
    Public Overrides Function [Delete]() As Boolean
        Return False
    End Function

    Public Overrides Sub UpdateChildIDs()
        ' Since the parent object is the first tier child, there is nothing to update 
    End Sub

End Class
