' Holds routes loaded for a project or business tree and builds Route objects from a data set.
' Every add path raises ItemAdded first so a handler can veto the item, then wires it as a child
' and marks the data set dirty. Fill sets the filter's project ID from a Project parent before the
' base fill, and Populate copies each row's columns into a new route and marks it unchanged.
' Lookups by ID or by name return the first match.
Imports JalneVan.Filter

<Serializable()> _
Public Class RouteCollection
    Inherits BaseCollection

#Region " Events "
    ''' <summary>
    ''' Handlers set Cancel to True to stop the item from being wired and added.
    ''' </summary>
    Delegate Sub ItemAddedEventHandler(NewItem As Base, ByRef Cancel As Boolean)

    Public Event ItemAdded As ItemAddedEventHandler
#End Region

#Region " Properties "


    ''' <summary>
    ''' Shadows the base Filter with a route-specific filter; Fill writes ProjectID into it before
    ''' loading.
    ''' </summary>
    Private m_Filter As New RouteFilter
    Public Shadows Property Filter As RouteFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As RouteFilter)
            m_Filter = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    Overrides Sub Add(NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Route objects are accepted; anything else throws with code Error_None. Passing Rewire
    ''' as False adds the route without wiring it as a child.
    ''' </summary>
    Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is Route Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then Me.WireChild(NewItem)
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result.
    ''' </summary>
    Function AddNew() As Route
        Dim Cancel As Boolean = False
        Dim NewItem As New Route
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not Cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        End If
        Return Nothing
    End Function

    Default ReadOnly Property Item(ByVal index As Integer) As Route
        Get
            ' An index past the end returns Nothing instead of throwing; with 3 items, index 3
            ' gives Nothing.
            If index <= List.Count - 1 Then
                Return List(index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ds As DataSet) As Long
        ' A missing data set returns -1, distinct from 0 for an empty first table.
        If ds Is Nothing Then Return -1
        Dim RecordCount As Long = 0

        For Each r As DataRow In ds.Tables(0).Rows
            ' Every row of the first table is counted, including rows whose route a handler
            ' cancelled; 3 rows return 3.
            RecordCount += 1
            Dim NewRoute As New Route()
            Add(NewRoute)
            ' Fill the route just created, whether or not a handler kept it.
            With NewRoute
                Try

                    ' Each column is copied only when FBFunctions.IsValidColumn accepts it, so an
                    ' absent column leaves that property at its default.
                    If FBFunctions.IsValidColumn(r, "ProjectID") Then .ProjectID = CLng(r("ProjectID"))
                    If FBFunctions.IsValidColumn(r, "RouteID") Then .RouteID = CLng(r("RouteID"))
                    If FBFunctions.IsValidColumn(r, "Name") Then .Name = CStr(r("Name"))
                    If FBFunctions.IsValidColumn(r, "ProcessID") Then .ProcessID = CLng(r("ProcessID"))
                    If FBFunctions.IsValidColumn(r, "Hidden") Then .Hidden = CBool(r("Hidden"))
                    If FBFunctions.IsValidColumn(r, "RouteType") Then .RouteType = CInt(r("RouteType"))
                    If FBFunctions.IsValidColumn(r, "BusinessDays") Then .BusinessDays = CBool(r("BusinessDays"))
                    If FBFunctions.IsValidColumn(r, "DisplayName") Then .DisplayName = CStr(r("DisplayName"))
                    If FBFunctions.IsValidColumn(r, "Scheduled") Then .Scheduled = CBool(r("Scheduled"))
                    If FBFunctions.IsValidColumn(r, "NextRunDate") Then .NextRunDate = CStr(r("NextRunDate"))
                    If FBFunctions.IsValidColumn(r, "LastRunDate") Then .LastRunDate = CStr(r("LastRunDate"))
                    If FBFunctions.IsValidColumn(r, "ParentRouteID") Then .ParentRouteID = CLng(r("ParentRouteID"))
                    If FBFunctions.IsValidColumn(r, "ParentRouteName") Then .ParentRouteName = CStr(r("ParentRouteName"))
                    If FBFunctions.IsValidColumn(r, "ParentRouteType") Then .ParentRouteType = CInt(r("ParentRouteType"))
                    If FBFunctions.IsValidColumn(r, "ExceptionStepUserID") Then .ExceptionStepUserID = CLng(r("ExceptionStepUserID"))
                    If FBFunctions.IsValidColumn(r, "IsExceptionGroup") Then .IsExceptionGroup = CBool(r("IsExceptionGroup"))
                    If FBFunctions.IsValidColumn(r, "WorkflowFromEmail") Then .WorkflowFromEmail = CStr(r("WorkflowFromEmail"))
                    If FBFunctions.IsValidColumn(r, "Delegation") Then .Delegation = CBool(r("Delegation"))


                    ' Setters such as ProjectID and Name move the flag to Edit, so it is reset
                    ' here to mark the loaded route as unchanged.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
                Catch ex As Exception
                    ' A failed conversion skips the remaining columns, yet the partly filled route
                    ' stays in the collection marked unchanged.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

                End Try

            End With

        Next

        ' Runs only after every row has become a route, handing the same data set on to the base
        ' class.
        MyBase.Populate(ds)
        Return RecordCount
    End Function

    Function FindRoute(RouteID As Long) As Route
        For Each itm As Route In Me
            If itm.RouteID = RouteID Then
                Return itm
            End If
        Next
        Return Nothing
    End Function

    Function FindRoute(RouteName As String) As Route
        For Each itm As Route In Me
            ' Compares upper-cased names, so "invoices" finds "Invoices".
            If itm.Name.ToUpper = RouteName.ToUpper Then
                Return itm
            End If
        Next
        Return Nothing
    End Function

    Overloads Sub Sort()
        ' The parameterless sort orders by the Name column.
        Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        ' When the parent is not a Project, the filter keeps whatever ProjectID it already had.
        Dim oParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf oParent Is Project Then
            Dim p As Project = oParent
            m_Filter.ProjectID = p.m_ObjectID
        Else
            'This must be getting called by Business tree. Let it pass thru
        End If
        Dim RecordCount As Long = MyBase.Fill()
        ' With ClearOnFill set, a fresh filter replaces the used one so its criteria do not carry
        ' into the next fill.
        If Me.Filter.ClearOnFill Then Me.Filter = New RouteFilter()
        Return RecordCount
    End Function
    Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RouteCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Route
    End Sub
#End Region

#Region " Hidden Methods "

#End Region

End Class
