''' <summary>
''' Holds Report objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class ReportCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers can set Cancel to True to keep the new report out of the list; Add and AddNew raise
    ''' it before anything is wired or stored.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.ReportFilter
    Public Shadows Property Filter() As Filter.ReportFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.ReportFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Report instances are accepted; any other type throws. A cancelled item is neither wired
    ''' by WireChild nor added to List. Rewire False skips WireChild for a report that is already
    ''' wired.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is Report Then
            RaiseEvent ItemAdded(CType(NewItem, Report), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result before using it.
    ''' </summary>
    Public Function AddNew() As Report
        Dim Cancel As Boolean = False
        Dim NewInstance As Report = New Report()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An index past the last item returns Nothing instead of throwing, e.g. index 3 on a
    ''' three-item list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Report
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), Report)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a null dataset, otherwise the number of rows read from the first table. Each
    ''' row becomes a new Report through Add, so ItemAdded fires once per row. A column that is
    ''' absent or fails IsValidColumn leaves that property at its Report default.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New Report)
            ' The report just appended is the last item, at Count - 1.
            With Item(Me.Count - 1)

                If FBFunctions.IsValidColumn(dr, "ReportID") Then .ReportID = CLng(dr("ReportID"))
                If FBFunctions.IsValidColumn(dr, "ItemLink") Then .ItemLink = CStr(dr("ItemLink"))
                If FBFunctions.IsValidColumn(dr, "Level") Then .Level = CType(CInt(dr("Level")), FBEnumerations.ReportLevel)
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CStr(dr("Name"))
                If FBFunctions.IsValidColumn(dr, "Source") Then .Source = CStr(dr("Source"))
                If FBFunctions.IsValidColumn(dr, "StandardReportType") Then .StandardReportType = CType(CInt(dr("StandardReportType")), FBEnumerations.ReportStandard)
                If FBFunctions.IsValidColumn(dr, "Type") Then .Type = CType(CInt(dr("Type")), CommandType)
                If FBFunctions.IsValidColumn(dr, "Sort") Then .Sort = CStr(dr("Sort"))
                If FBFunctions.IsValidColumn(dr, "RangeBegin") Then .RangeBegin = CLng(dr("RangeBegin"))
                If FBFunctions.IsValidColumn(dr, "RangeLength") Then .RangeLength = CLng(dr("RangeLength"))
                If FBFunctions.IsValidColumn(dr, "ReportCategoryID") Then .ReportCategoryID = CInt(dr("ReportCategoryID"))
                ' Freshly loaded reports match the data source, so they are marked unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function

    Public Function FindReport(ByVal ReportID As Long) As Report
        For Each o As Report In Me
            If o.ReportID = ReportID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Both names are trimmed and upper-cased, so " sales " matches "SALES". The first match in
    ''' list order wins.
    ''' </summary>
    Public Function FindReport(ByVal Name As String) As Report
        For Each o As Report In Me
            If UCase(Trim(o.Name)) = UCase(Trim(Name)) Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' When the nearest parent is a Group, the filter is limited to that group's ID before the base
    ''' Fill runs. If ClearOnFill is set, the filter is replaced afterwards, so the next Fill starts
    ''' from a fresh ReportFilter.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Group Then
            m_Filter.GroupID = CType(p, Group).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New Filter.ReportFilter
        Return c
    End Function


    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ReportCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Report
    End Sub

End Class
