' Holds anonymous visit records and loads them from a data set. AnonVisitCollection accepts only
' AnonVisit items, raises ItemAdded so a handler can cancel an addition, and wires each accepted
' child before storing it. Populate maps the columns present in each row onto a new AnonVisit and
' then marks it unchanged.
Imports JalneVan.FBEnumerations
<Serializable()>
Public Class AnonVisitCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Objects that are not AnonVisit throw an FBException. Rewire False stores the item without
    ''' calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf (NewItem) Is AnonVisit Then
            RaiseEvent ItemAdded(DirectCast(NewItem, AnonVisit), cancel)
            If Not cancel Then
                If Rewire Then Me.WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must test the result.
    ''' </summary>
    Public Function AddNew() As AnonVisit
        Dim NewItem As New AnonVisit, cancel As Boolean = False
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
    ''' An index past the end gives Nothing rather than an error.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As AnonVisit
        Get
            If index > List.Count - 1 Then Return Nothing
            Return DirectCast(List.Item(index), AnonVisit)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing data set, otherwise the number of rows read from table 0; an empty
    ''' table returns 0 and adds nothing.
    ''' </summary>
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        Dim dr As DataRow, l As Long
        If ds Is Nothing Then
            Return -1
        End If
        l = 0
        For Each dr In ds.Tables(0).Rows
            l = l + 1
            Me.Add(New AnonVisit)
            With Me.Item(Me.Count - 1)
                ' AnonVisitID is a string, so the column is converted with ToString whatever its
                ' stored type.
                If IsValidColumn(dr, "AnonVisitID") Then .AnonVisitID = dr("AnonVisitID").ToString
                If IsValidColumn(dr, "Email") Then .Email = CType(dr("Email"), String)
                If IsValidColumn(dr, "HashPassword") Then .HashPassword = CType(dr("HashPassword"), String)
                If IsValidColumn(dr, "Type") Then .Type = CType(dr("Type"), Long)
                If IsValidColumn(dr, "FileID") Then .FileID = CType(dr("FileID"), Long)
                If IsValidColumn(dr, "RoutePathID") Then .RoutePathID = CType(dr("RoutePathID"), Long)
                If IsValidColumn(dr, "Status") Then .Status = CType(dr("Status"), Long)
                If IsValidColumn(dr, "DateStarted") Then .DateStarted = CType(dr("DateStarted"), DateTime)
                ' Reset after the setters run, so loaded visits count as unchanged.
                .SyncFlag = ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return l
    End Function

    ''' <summary>
    ''' The Long argument is turned into text and compared with the trimmed, upper-cased string ID.
    ''' For example, 17 matches a stored ID of " 17 ".
    ''' </summary>
    Public Function FindAnonVisit(ByVal AnonVisitID As Long) As AnonVisit
        Dim tg As AnonVisit
        For Each tg In Me
            If UCase(Trim(tg.AnonVisitID)) = UCase(Trim(CStr(AnonVisitID))) Then
                Return tg
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        ' Orders visits by e-mail address.
        MyBase.Sort("Email")
    End Sub

    ''' <summary>
    ''' Runs the base fill, then swaps in a fresh filter when ClearOnFill is set.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim cnt As Long
        Dim parentObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        cnt = MyBase.Fill
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonVisitFilter
        Return cnt
    End Function

    Private m_Filter As New Filter.AnonVisitFilter
    Public Shadows Property Filter() As Filter.AnonVisitFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.AnonVisitFilter)
            m_Filter = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonVisitCollection
        m_ChildObjectType = FBEnumerations.ObjectType.AnonVisit
        m_IsData = True
        m_IsTransactional = True
    End Sub
End Class
