''' <summary>
''' Holds Dashboard objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class DashboardCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Cancel is passed ByRef, so any handler can set it to True and stop the item from being
    ''' added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.DashboardFilter
    ''' <summary>
    ''' Shadows the base Filter, giving callers the Dashboard-specific filter type.
    ''' </summary>
    Public Shadows Property Filter() As Filter.DashboardFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.DashboardFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument overload always wires the new child.
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Anything other than a Dashboard throws FBException. A Dashboard whose add is cancelled is
    ''' dropped silently, with no error.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is Dashboard Then
            RaiseEvent ItemAdded(CType(NewItem, Dashboard), Cancel)
            If Not Cancel Then
                ' When Rewire is False the item goes into the list without WireChild.
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' AddNew raises the same ItemAdded veto as Add. It returns Nothing when cancelled, so callers
    ''' must check for Nothing before using the result.
    ''' </summary>
    Public Function AddNew() As Dashboard
        Dim Cancel As Boolean = False
        Dim NewInstance As Dashboard = New Dashboard()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An index past the end gives Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Dashboard
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), Dashboard)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A Nothing dataset returns -1. Only the first table is read. Each row appends a new Dashboard
    ''' and then fills the last item in the list through the With block.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Count counts rows read and is the value returned at the end.
            Count += 1
            Add(New Dashboard)
            With Item(Me.Count - 1)

                ' Each column is copied only when FBFunctions.IsValidColumn accepts it; otherwise
                ' the new Dashboard keeps its default for that property.
                If FBFunctions.IsValidColumn(dr, "DashboardID") Then .DashboardID = CLng(dr("DashboardID"))
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CStr(dr("Name"))
                If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = CInt(dr("UserID"))
                If FBFunctions.IsValidColumn(dr, "IsGlobal") Then .IsGlobal = CBool(dr("IsGlobal"))
                If FBFunctions.IsValidColumn(dr, "SortOrder") Then .SortOrder = CInt(dr("SortOrder"))
                If FBFunctions.IsValidColumn(dr, "Cell_1_1_WidgetID") Then .Cell_1_1_WidgetID = CStr(dr("Cell_1_1_WidgetID"))
                If FBFunctions.IsValidColumn(dr, "Cell_1_2_WidgetID") Then .Cell_1_2_WidgetID = CStr(dr("Cell_1_2_WidgetID"))
                If FBFunctions.IsValidColumn(dr, "Cell_2_1_WidgetID") Then .Cell_2_1_WidgetID = CStr(dr("Cell_2_1_WidgetID"))
                If FBFunctions.IsValidColumn(dr, "Cell_2_2_WidgetID") Then .Cell_2_2_WidgetID = CStr(dr("Cell_2_2_WidgetID"))
                ' These filter columns are converted with CBool, so a column that is present but
                ' cannot convert makes Populate throw.
                If FBFunctions.IsValidColumn(dr, "Filter306090") Then .Filter306090 = CBool(dr("Filter306090"))
                If FBFunctions.IsValidColumn(dr, "FilterProjectID") Then .FilterProjectID = CBool(dr("FilterProjectID"))
                If FBFunctions.IsValidColumn(dr, "FilterProcessID") Then .FilterProcessID = CBool(dr("FilterProcessID"))
                If FBFunctions.IsValidColumn(dr, "FilterFieldNumber") Then .FilterFieldNumber = CBool(dr("FilterFieldNumber"))
                If FBFunctions.IsValidColumn(dr, "FilterNumericFieldValue") Then .FilterNumericFieldValue = CBool(dr("FilterNumericFieldValue"))
                If FBFunctions.IsValidColumn(dr, "FilterFileIDForProcessID") Then .FilterFileIDForProcessID = CBool(dr("FilterFileIDForProcessID"))
                If FBFunctions.IsValidColumn(dr, "FilterTimePeriod") Then .FilterTimePeriod = CBool(dr("FilterTimePeriod"))
                If FBFunctions.IsValidColumn(dr, "FilterUserIDForProcessID") Then .FilterUserIDForProcessID = CBool(dr("FilterUserIDForProcessID"))
                If FBFunctions.IsValidColumn(dr, "FilterStepIDForProcessID") Then .FilterStepIDForProcessID = CBool(dr("FilterStepIDForProcessID"))
                If FBFunctions.IsValidColumn(dr, "FilterServerGroup") Then .FilterServerGroup = CBool(dr("FilterServerGroup"))
                If FBFunctions.IsValidColumn(dr, "FilterServer") Then .FilterServer = CBool(dr("FilterServer"))
                ' Set after all the property assignments, so each loaded item ends marked NoChange
                ' whatever the setters did.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate runs only after every row has been added.
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' This is a linear scan that returns the first Dashboard with the ID, or Nothing when none has
    ''' it.
    ''' </summary>
    Public Function FindDashboard(ByVal DashboardID As Long) As Dashboard
        For Each o As Dashboard In Me
            If o.DashboardID = DashboardID Then Return o
        Next
        Return Nothing
    End Function


    Public Sub New()
        ' These object types are set on every new collection, before any item is added.
        m_ObjectType = FBEnumerations.ObjectType.DashboardCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Dashboard
    End Sub

End Class
