' Runs the filtered list queries for reports, requests and the route-related collections, and
' returns each result as a DataSet. Every method follows the same path: it creates a
' stored-procedure SqlCommand on the shared MDataConn connection and MCommandTimeout value, and
' copies properties of the collection's Filter into named input parameters. It then joins
' Filter.MultiIDs into one comma-terminated string and passes the command to FillDataSet_Int with
' a table name, a per-method number and a resource error message. The methods keep no state of
' their own beyond those shared fields, so the shown code does not require them to be called in
' any order.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models
Imports JalneVan.iExtension
Imports JalneVan.Interfaces
Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable
    Implements iGetAppliedGroup

#Region " Class Level "

#Region " Variables "

    'Variable to hold the Connection

#End Region

#End Region

#Region " Collection Methods "

    ''' <summary>
    ''' Lists reports matching the collection's filter through FB_Report_List: report, group, name,
    ''' type, standard report type, level, category and an optional set of IDs. The result is
    ''' whatever FillDataSet_Int builds from the command.
    ''' </summary>
    Public Overrides Function GetCollection_Reports(ByVal reports As ReportCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        ' Name under which the result table is requested from FillDataSet_Int; callers reading the
        ' DataSet look the table up by this name.
        Const TableName As String = "Reports"

        ' Using disposes the command once FillDataSet_Int has returned or thrown, so the Return
        ' inside the block still runs the call before disposal.
        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_Report_List"
            ' 3. Parameters
            'ReportID
            Cmd.Parameters.Add("ReportID", SqlDbType.Int)
            ' Input is already the SqlParameter default direction, so this line and its twins in
            ' every block change nothing if removed; the stored procedure binds these parameters
            ' by name.
            Cmd.Parameters("ReportID").Direction = ParameterDirection.Input
            ' Filter values are assigned as they stand, with no conversion to DBNull here;
            ' whatever the filter property holds is what the procedure receives.
            Cmd.Parameters("ReportID").Value = reports.Filter.ReportID
            'GroupID
            Cmd.Parameters.Add("GroupID", SqlDbType.Int)
            Cmd.Parameters("GroupID").Direction = ParameterDirection.Input
            Cmd.Parameters("GroupID").Value = reports.Filter.GroupID
            'Name
            Cmd.Parameters.Add("Name", SqlDbType.VarChar)
            Cmd.Parameters("Name").Direction = ParameterDirection.Input
            ' Name is declared VarChar without a size, so SqlClient sizes the parameter from the
            ' string actually assigned.
            Cmd.Parameters("Name").Value = reports.Filter.Name
            'Type
            Cmd.Parameters.Add("Type", SqlDbType.Int)
            Cmd.Parameters("Type").Direction = ParameterDirection.Input
            Cmd.Parameters("Type").Value = reports.Filter.Type
            'StandardReportType
            Cmd.Parameters.Add("StandardReportType", SqlDbType.Int)
            Cmd.Parameters("StandardReportType").Direction = ParameterDirection.Input
            Cmd.Parameters("StandardReportType").Value = reports.Filter.StandardReportType
            'Level
            Cmd.Parameters.Add("Level", SqlDbType.Int)
            Cmd.Parameters("Level").Direction = ParameterDirection.Input
            Cmd.Parameters("Level").Value = reports.Filter.Level
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            ' Each ID is followed by a comma, so MultiIDs {5, 12} becomes "5,12," with a trailing
            ' comma, and an empty list leaves the string empty. The stored procedure's parsing of
            ' the list must accept that format.
            For I As Integer = 0 To reports.Filter.MultiIDs.Count - 1
                KeysString &= reports.Filter.MultiIDs(I) & ","
            Next
            ' The joined list is assigned only after the loop, so the parameter never holds a
            ' partial string.
            Cmd.Parameters("MultiID").Value = KeysString
            'ReportCategoryID
            Cmd.Parameters.Add("ReportCategoryID", SqlDbType.Int)
            Cmd.Parameters("ReportCategoryID").Direction = ParameterDirection.Input
            Cmd.Parameters("ReportCategoryID").Value = reports.Filter.ReportCategoryID
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, reports.Filter, TableName, 57001, My.Resources.ErrorMsgs_SQL.Populating_Reports)
        End Using
    End Function
    ''' <summary>
    ''' Lists report parameters through FB_ReportParm_List, filtered by parameter ID, owning report
    ''' ID, name and an optional ID list. It follows the same build-and-fill sequence as the reports
    ''' query.
    ''' </summary>
    Public Overrides Function GetCollection_ReportParms(ByVal reportParms As ReportParmCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "ReportParms"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_ReportParm_List"
            ' 3. Parameters
            'ReportParmID
            Cmd.Parameters.Add("ReportParmID", SqlDbType.Int)
            ' Direction is set explicitly here as in every other block, matching the other
            ' queries.
            Cmd.Parameters("ReportParmID").Direction = ParameterDirection.Input
            Cmd.Parameters("ReportParmID").Value = reportParms.Filter.ReportParmID
            'ReportID
            Cmd.Parameters.Add("ReportID", SqlDbType.Int)
            Cmd.Parameters("ReportID").Direction = ParameterDirection.Input
            Cmd.Parameters("ReportID").Value = reportParms.Filter.ReportID
            'Name
            Cmd.Parameters.Add("Name", SqlDbType.VarChar)
            Cmd.Parameters("Name").Direction = ParameterDirection.Input
            ' Name has no declared size here either, so its length follows the assigned value.
            Cmd.Parameters("Name").Value = reportParms.Filter.Name
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            ' The IDs are joined with a trailing comma, as in every other query, e.g. {7} gives
            ' "7,".
            For I As Integer = 0 To reportParms.Filter.MultiIDs.Count - 1
                KeysString &= reportParms.Filter.MultiIDs(I) & ","
            Next
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, reportParms.Filter, TableName, 58001, My.Resources.ErrorMsgs_SQL.Populating_ReportParms)
        End Using
    End Function
    ''' <summary>
    ''' Lists report sort entries through FB_ReportSort_List, filtered by sort ID, report ID and an
    ''' optional ID list.
    ''' </summary>
    Public Overrides Function GetCollection_ReportSorts(ByVal reportSorts As ReportSortCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "ReportSorts"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_ReportSort_List"
            ' 3. Parameters
            'ReportSortID
            Cmd.Parameters.Add("ReportSortID", SqlDbType.Int)
            Cmd.Parameters("ReportSortID").Direction = ParameterDirection.Input
            ' The sort entry's own ID is the first filter; the report ID below narrows the list to
            ' one report.
            Cmd.Parameters("ReportSortID").Value = reportSorts.Filter.ReportSortID
            'ReportID
            Cmd.Parameters.Add("ReportID", SqlDbType.Int)
            Cmd.Parameters("ReportID").Direction = ParameterDirection.Input
            Cmd.Parameters("ReportID").Value = reportSorts.Filter.ReportID
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To reportSorts.Filter.MultiIDs.Count - 1
                ' String concatenation in the loop rebuilds the string on every pass; the
                ' 4000-character parameter limit bounds how long the result usefully gets.
                KeysString &= reportSorts.Filter.MultiIDs(I) & ","
            Next
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, reportSorts.Filter, TableName, 64001, My.Resources.ErrorMsgs_SQL.Populating_ReportSorts)
        End Using
    End Function
    ''' <summary>
    ''' Lists requests through FB_Request_List, filtered by request, project, file and user IDs and
    ''' an ID list. It also passes a RangeBegin/RangeLength window and a sort expression, which the
    ''' procedure interprets.
    ''' </summary>
    Public Overrides Function GetCollection_Requests(ByVal requests As RequestCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "Requests"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_Request_List"
            ' 3. Parameters
            'RequestID
            Cmd.Parameters.Add("RequestID", SqlDbType.Int)
            Cmd.Parameters("RequestID").Direction = ParameterDirection.Input
            ' Each ID filter is passed as an Int; which values the procedure treats as "no filter"
            ' is decided there, not here.
            Cmd.Parameters("RequestID").Value = requests.Filter.RequestID
            'ProjectID
            Cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            Cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            Cmd.Parameters("ProjectID").Value = requests.Filter.ProjectID
            'FileID
            Cmd.Parameters.Add("FileID", SqlDbType.Int)
            Cmd.Parameters("FileID").Direction = ParameterDirection.Input
            Cmd.Parameters("FileID").Value = requests.Filter.FileID
            'UserID
            Cmd.Parameters.Add("UserID", SqlDbType.Int)
            Cmd.Parameters("UserID").Direction = ParameterDirection.Input
            Cmd.Parameters("UserID").Value = requests.Filter.UserID
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To requests.Filter.MultiIDs.Count - 1
                KeysString &= requests.Filter.MultiIDs(I) & ","
            Next
            ' MultiID is assigned before the range and sort parameters, but because the procedure
            ' binds by name the order of Add calls does not decide the binding.
            Cmd.Parameters("MultiID").Value = KeysString
            'RangeBegin
            Cmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            Cmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            ' The range values are passed through unchanged; nothing here checks that they are
            ' non-negative or that their sum stays within Int range.
            Cmd.Parameters("RangeBegin").Value = requests.Filter.RangeBegin
            'RangeLength
            Cmd.Parameters.Add("RangeLength", SqlDbType.Int)
            Cmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            ' RangeLength together with RangeBegin selects a window of the result rows, e.g. 1 and
            ' 50 for the first fifty, if the procedure reads them that way.
            Cmd.Parameters("RangeLength").Value = requests.Filter.RangeLength
            'Sort
            Cmd.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
            ' The sort text goes through unchanged here and is capped at 1000 characters by the
            ' declared size; the routed-items query instead uppercases its sort first.
            Cmd.Parameters("Sort").Direction = ParameterDirection.Input
            Cmd.Parameters("Sort").Value = requests.Filter.Sort
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, requests.Filter, TableName, 47001, My.Resources.ErrorMsgs_SQL.Populating_Requests)
        End Using
    End Function
    ''' <summary>
    ''' Lists routes through FB_Route_List, filtered by project, route ID, name, hidden flag, type,
    ''' display name and an ID list.
    ''' </summary>
    Public Overrides Function GetCollection_Routes(ByVal routes As RouteCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "Routes"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_Route_List"
            ' 3. Parameters
            'ProjectID
            Cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            Cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            Cmd.Parameters("ProjectID").Value = routes.Filter.ProjectID
            'RouteID
            Cmd.Parameters.Add("RouteID", SqlDbType.Int)
            Cmd.Parameters("RouteID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteID").Value = routes.Filter.RouteID
            'Name
            Cmd.Parameters.Add("Name", SqlDbType.VarChar, 255)
            ' Name and DisplayName are sized at 255 characters, so longer filter text is cut to
            ' that length when sent.
            Cmd.Parameters("Name").Direction = ParameterDirection.Input
            Cmd.Parameters("Name").Value = routes.Filter.Name
            'Hidden
            Cmd.Parameters.Add("Hidden", SqlDbType.Int)
            Cmd.Parameters("Hidden").Direction = ParameterDirection.Input
            ' Hidden is sent as an Int rather than a Bit, so the procedure receives the filter's
            ' numeric value rather than a true/false flag.
            Cmd.Parameters("Hidden").Value = routes.Filter.Hidden
            'Type
            Cmd.Parameters.Add("Type", SqlDbType.Int)
            Cmd.Parameters("Type").Direction = ParameterDirection.Input
            Cmd.Parameters("Type").Value = routes.Filter.Type
            'DisplayName
            Cmd.Parameters.Add("DisplayName", SqlDbType.VarChar, 255)
            Cmd.Parameters("DisplayName").Direction = ParameterDirection.Input
            Cmd.Parameters("DisplayName").Value = routes.Filter.DisplayName
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To routes.Filter.MultiIDs.Count - 1
                KeysString &= routes.Filter.MultiIDs(I) & ","
            Next
            ' As elsewhere, an empty MultiIDs list sends an empty string rather than DBNull.
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routes.Filter, TableName, 36001, My.Resources.ErrorMsgs_SQL.Populating_Routes)
        End Using
    End Function
    ''' <summary>
    ''' Lists route steps through FB_Routestep_List, filtered by route, step ID, step ID code,
    ''' whether hidden steps are shown, and an ID list.
    ''' </summary>
    Public Overrides Function GetCollection_Routesteps(ByVal routeSteps As RouteStepCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "Routesteps"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_Routestep_List"
            ' 3. Parameters
            'RouteID
            Cmd.Parameters.Add("RouteID", SqlDbType.Int)
            Cmd.Parameters("RouteID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteID").Value = routeSteps.Filter.RouteID
            'RouteStepID
            Cmd.Parameters.Add("RouteStepID", SqlDbType.Int)
            Cmd.Parameters("RouteStepID").Direction = ParameterDirection.Input
            ' RouteStepID is added after RouteID; both are optional filters in the sense that the
            ' procedure receives whatever values the filter holds.
            Cmd.Parameters("RouteStepID").Value = routeSteps.Filter.RouteStepID
            'RouteStepIDCode
            Cmd.Parameters.Add("RouteStepIDCode", SqlDbType.VarChar, 250)
            Cmd.Parameters("RouteStepIDCode").Direction = ParameterDirection.Input
            ' The procedure parameter RouteStepIDCode is fed from the filter's IDCode property;
            ' the two names differ, so a rename on either side must be matched by hand.
            Cmd.Parameters("RouteStepIDCode").Value = routeSteps.Filter.IDCode
            'ShowHidden
            Cmd.Parameters.Add("ShowHidden", SqlDbType.Bit)
            Cmd.Parameters("ShowHidden").Direction = ParameterDirection.Input
            ' ShowHidden is declared Bit, so the filter's ShowHiddenSteps value is sent as a
            ' true/false flag, unlike the Int Hidden filter on routes.
            Cmd.Parameters("ShowHidden").Value = routeSteps.Filter.ShowHiddenSteps
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To routeSteps.Filter.MultiIDs.Count - 1
                KeysString &= routeSteps.Filter.MultiIDs(I) & ","
            Next
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routeSteps.Filter, TableName, 37001, My.Resources.ErrorMsgs_SQL.Populating_RouteSteps)
        End Using
    End Function
    ''' <summary>
    ''' Lists route paths through FB_RoutePath_List, filtered by path ID, document ID and an ID
    ''' list, and passes the same RangeBegin/RangeLength window used by the requests query.
    ''' </summary>
    Public Overrides Function GetCollection_RoutePaths(ByVal routePaths As RoutePathCollection) As DataSet
        ' Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "RoutePaths"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_RoutePath_List"
            ' 3. Parameters
            'RoutePathID
            Cmd.Parameters.Add("RoutePathID", SqlDbType.Int)
            Cmd.Parameters("RoutePathID").Direction = ParameterDirection.Input
            ' The path ID and document ID are independent filters; both are always sent.
            Cmd.Parameters("RoutePathID").Value = routePaths.Filter.RoutePathID
            'DocumentID
            Cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            Cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            Cmd.Parameters("DocumentID").Value = routePaths.Filter.DocumentID
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To routePaths.Filter.MultiIDs.Count - 1
                KeysString &= routePaths.Filter.MultiIDs(I) & ","
            Next
            ' The joined ID string is assigned before the range parameters are added.
            Cmd.Parameters("MultiID").Value = KeysString
            'RangeBegin
            Cmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            Cmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            Cmd.Parameters("RangeBegin").Value = routePaths.Filter.RangeBegin
            'RangeLength
            Cmd.Parameters.Add("RangeLength", SqlDbType.Int)
            Cmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            ' The range values come straight from the filter with no bounds check here.
            Cmd.Parameters("RangeLength").Value = routePaths.Filter.RangeLength
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routePaths.Filter, TableName, 37001, My.Resources.ErrorMsgs_SQL.Populating_RouteSteps)
        End Using
    End Function
    ''' <summary>
    ''' Lists checklist entries for route steps through FB_RoutestepChecklist_List, filtered by
    ''' checklist ID, route step, routed item, route step task and an ID list.
    ''' </summary>
    Public Overrides Function GetCollection_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklistCollection) As DataSet
        ' Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "RouteStepChecklist"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_RoutestepChecklist_List"
            ' 3. Parameters
            'RouteStepChecklistID
            Cmd.Parameters.Add("RouteStepChecklistID", SqlDbType.Int)
            Cmd.Parameters("RouteStepChecklistID").Direction = ParameterDirection.Input
            ' The checklist's own ID is sent first; the three following IDs tie the entry to a
            ' step, a routed item and a task.
            Cmd.Parameters("RouteStepChecklistID").Value = routeStepChecklist.Filter.RouteStepChecklistID
            'RouteStepID
            Cmd.Parameters.Add("RouteStepID", SqlDbType.Int)
            Cmd.Parameters("RouteStepID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteStepID").Value = routeStepChecklist.Filter.RouteStepID
            'RoutedItemID
            Cmd.Parameters.Add("RoutedItemID", SqlDbType.Int)
            Cmd.Parameters("RoutedItemID").Direction = ParameterDirection.Input
            ' RoutedItemID lets the checklist be narrowed to one item travelling the route,
            ' alongside the step and task filters.
            Cmd.Parameters("RoutedItemID").Value = routeStepChecklist.Filter.RoutedItemID
            'RouteStepTaskID
            Cmd.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
            Cmd.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteStepTaskID").Value = routeStepChecklist.Filter.RouteStepTaskID
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To routeStepChecklist.Filter.MultiIDs.Count - 1
                KeysString &= routeStepChecklist.Filter.MultiIDs(I) & ","
            Next
            ' An empty MultiIDs list sends an empty string here as well.
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routeStepChecklist.Filter, TableName, 67001, My.Resources.ErrorMsgs_SQL.Populating_RouteStepChecklist)
        End Using
    End Function
    ''' <summary>
    ''' Lists tasks on route steps through FB_RoutestepTask_List, filtered by task ID, owning step
    ''' ID and an ID list.
    ''' </summary>
    Public Overrides Function GetCollection_RoutestepTasks(ByVal routeStepTasks As RouteStepTaskCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "RoutestepTasks"

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_RoutestepTask_List"
            ' 3. Parameters
            'RouteStepTaskID
            Cmd.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
            Cmd.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteStepTaskID").Value = routeStepTasks.Filter.RouteStepTaskID
            'RouteStepID
            Cmd.Parameters.Add("RouteStepID", SqlDbType.Int)
            Cmd.Parameters("RouteStepID").Direction = ParameterDirection.Input
            ' RouteStepID narrows the tasks to one step; the task ID above picks a single task.
            Cmd.Parameters("RouteStepID").Value = routeStepTasks.Filter.RouteStepID
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            For I As Integer = 0 To routeStepTasks.Filter.MultiIDs.Count - 1
                KeysString &= routeStepTasks.Filter.MultiIDs(I) & ","
            Next
            ' The comma-terminated ID list is assigned after the loop finishes.
            Cmd.Parameters("MultiID").Value = KeysString
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routeStepTasks.Filter, TableName, 38001, My.Resources.ErrorMsgs_SQL.Populating_RouteStepTasks)
        End Using
    End Function
    ''' <summary>
    ''' Lists routed items through FB_RoutedItem_List with the widest filter in this class. It
    ''' covers item and object identity, project, route, path and step, item relations, user,
    ''' direction, status flags, an ID list and an uppercased sort. It also sends twenty pairs of
    ''' field-range values, a row window and an assignment-management flag.
    ''' </summary>
    Public Overrides Function GetCollection_RoutedItems(ByVal routedItems As RoutedItemCollection) As DataSet
        'Declare Local Variables
        Dim KeysString As String
        Const TableName As String = "RoutedItems"
        ' The sort text is uppercased before the command is built, so a Nothing Sort throws
        ' NullReferenceException here and no command is created. For example "name asc" is sent as
        ' "NAME ASC".
        Dim SortString As String = routedItems.Filter.Sort.ToUpper
        Dim I As Integer

        Using Cmd As New SqlCommand()
            'Assign Connection
            Cmd.Connection = MDataConn
            'Increase the Command Timeout
            Cmd.CommandTimeout = MCommandTimeout
            'Six Parts for the Command Object
            ' 1. CommandType
            Cmd.CommandType = CommandType.StoredProcedure
            ' 2. CommandText
            Cmd.CommandText = "FB_RoutedItem_List"
            ' 3. Parameters
            'RoutedItemID
            Cmd.Parameters.Add("RoutedItemID", SqlDbType.Int)
            Cmd.Parameters("RoutedItemID").Direction = ParameterDirection.Input
            Cmd.Parameters("RoutedItemID").Value = routedItems.Filter.RoutedItemID
            'ItemType
            Cmd.Parameters.Add("ItemType", SqlDbType.Int)
            Cmd.Parameters("ItemType").Direction = ParameterDirection.Input
            ' ItemType is fed from RoutedObjectType and ObjectID from RoutedObjectID; the
            ' procedure and filter names differ, so renames must be matched on both sides.
            Cmd.Parameters("ItemType").Value = routedItems.Filter.RoutedObjectType
            'ObjectID
            Cmd.Parameters.Add("ObjectID", SqlDbType.Int)
            Cmd.Parameters("ObjectID").Direction = ParameterDirection.Input
            Cmd.Parameters("ObjectID").Value = routedItems.Filter.RoutedObjectID
            'ProjectID
            Cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            Cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            Cmd.Parameters("ProjectID").Value = routedItems.Filter.ProjectID
            'RouteID
            Cmd.Parameters.Add("RouteID", SqlDbType.Int)
            Cmd.Parameters("RouteID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteID").Value = routedItems.Filter.RouteID
            'RoutePathID
            Cmd.Parameters.Add("RoutePathID", SqlDbType.Int)
            Cmd.Parameters("RoutePathID").Direction = ParameterDirection.Input
            Cmd.Parameters("RoutePathID").Value = routedItems.Filter.RoutePathID
            'RouteStepID
            Cmd.Parameters.Add("RouteStepID", SqlDbType.Int)
            Cmd.Parameters("RouteStepID").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteStepID").Value = routedItems.Filter.RouteStepID
            'RouteName
            Cmd.Parameters.Add("RouteName", SqlDbType.VarChar, 250)
            Cmd.Parameters("RouteName").Direction = ParameterDirection.Input
            ' RouteName and RouteStepName are sized at 250 characters, so longer filter text is
            ' cut to that length when sent.
            Cmd.Parameters("RouteName").Value = routedItems.Filter.RouteName
            'RouteStepName
            Cmd.Parameters.Add("RouteStepName", SqlDbType.VarChar, 250)
            Cmd.Parameters("RouteStepName").Direction = ParameterDirection.Input
            Cmd.Parameters("RouteStepName").Value = routedItems.Filter.RouteStepName
            'UserID
            Cmd.Parameters.Add("UserID", SqlDbType.Int)
            Cmd.Parameters("UserID").Direction = ParameterDirection.Input
            Cmd.Parameters("UserID").Value = routedItems.Filter.UserID
            'Direction
            Cmd.Parameters.Add("Direction", SqlDbType.Int)
            Cmd.Parameters("Direction").Direction = ParameterDirection.Input
            Cmd.Parameters("Direction").Value = routedItems.Filter.Direction
            'ParentRoutedItemID
            Cmd.Parameters.Add("ParentRoutedItemID", SqlDbType.Int)
            Cmd.Parameters("ParentRoutedItemID").Direction = ParameterDirection.Input
            ' The parent, calling and sibling routed item IDs let the procedure select items by
            ' their relation to another routed item.
            Cmd.Parameters("ParentRoutedItemID").Value = routedItems.Filter.ParentRoutedItemID
            'CallingRoutedItemID
            Cmd.Parameters.Add("CallingRoutedItemID", SqlDbType.Int)
            Cmd.Parameters("CallingRoutedItemID").Direction = ParameterDirection.Input
            Cmd.Parameters("CallingRoutedItemID").Value = routedItems.Filter.CallingRoutedItemID
            'SiblingRoutedItemID
            Cmd.Parameters.Add("SiblingRoutedItemID", SqlDbType.Int)
            Cmd.Parameters("SiblingRoutedItemID").Direction = ParameterDirection.Input
            Cmd.Parameters("SiblingRoutedItemID").Value = routedItems.Filter.SiblingRoutedItemID
            'Status
            Cmd.Parameters.Add("Status", SqlDbType.Int)
            Cmd.Parameters("Status").Direction = ParameterDirection.Input
            Cmd.Parameters("Status").Value = routedItems.Filter.Status
            'Overdue
            Cmd.Parameters.Add("Overdue", SqlDbType.Int)
            Cmd.Parameters("Overdue").Direction = ParameterDirection.Input
            ' Overdue is converted with CLng before assignment, so a non-numeric filter value
            ' fails here rather than in the database. The Int parameter then receives a Long
            ' value, which must fit in Int range when sent.
            Cmd.Parameters("Overdue").Value = CLng(routedItems.Filter.Overdue)
            'LocalTreeOnly
            Cmd.Parameters.Add("LocalTreeOnly", SqlDbType.Int)
            Cmd.Parameters("LocalTreeOnly").Direction = ParameterDirection.Input
            ' LocalTreeOnly and QueuedItems are converted with CInt, so the procedure receives
            ' numeric values whatever type the filter properties hold.
            Cmd.Parameters("LocalTreeOnly").Value = CInt(routedItems.Filter.LocalTreeOnly)
            'QueuedItems
            Cmd.Parameters.Add("QueuedItems", SqlDbType.Int)
            Cmd.Parameters("QueuedItems").Direction = ParameterDirection.Input
            Cmd.Parameters("QueuedItems").Value = CInt(routedItems.Filter.QueuedItems)
            'ParentRouteId
            Cmd.Parameters.Add("ParentRouteId", SqlDbType.Int)
            Cmd.Parameters("ParentRouteId").Direction = ParameterDirection.Input
            ' ParentRouteId is the last identity filter before the ID list and sort.
            Cmd.Parameters("ParentRouteId").Value = routedItems.Filter.ParentRouteId
            'MultiID
            Cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            Cmd.Parameters("MultiID").Direction = ParameterDirection.Input
            'Loop Through the Values
            KeysString = String.Empty
            ' Uses the method-level I; the joined result follows the same "a,b," format as every
            ' other query.
            For I = 0 To routedItems.Filter.MultiIDs.Count - 1
                KeysString &= routedItems.Filter.MultiIDs(I) & ","
            Next
            Cmd.Parameters("MultiID").Value = KeysString
            ' Sort
            Cmd.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
            Cmd.Parameters("Sort").Direction = ParameterDirection.Input
            ' The uppercased copy from the start of the method is sent, capped at 2000 characters.
            Cmd.Parameters("Sort").Value = SortString

            ' Populate searchable fields
            For FieldIndex As Integer = 1 To 20
                ' Twenty iterations add forty parameters. FieldIndex 3, for example, adds Field3
                ' from Filter.Field(3) and Field3To from Filter.FieldTo(3), so the filter must
                ' accept indexes 1 through 20.
                Cmd.Parameters.Add("Field" & FieldIndex.ToString, SqlDbType.VarChar, 250)
                Cmd.Parameters("Field" & FieldIndex.ToString).Direction = ParameterDirection.Input
                ' Each searchable field value is capped at 250 characters by the declared size.
                Cmd.Parameters("Field" & FieldIndex.ToString).Value = routedItems.Filter.Field(FieldIndex)

                ' The matching "To" parameter carries the upper value of the range for the same
                ' field index, added immediately after its lower value.
                Cmd.Parameters.Add("Field" & FieldIndex.ToString & "To", SqlDbType.VarChar, 250)
                Cmd.Parameters("Field" & FieldIndex.ToString & "To").Direction = ParameterDirection.Input
                Cmd.Parameters("Field" & FieldIndex.ToString & "To").Value = routedItems.Filter.FieldTo(FieldIndex)
            Next

            'RangeBegin
            Cmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            Cmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            ' The row window for routed items is passed unchanged, as in the requests and route
            ' paths queries.
            Cmd.Parameters("RangeBegin").Value = routedItems.Filter.RangeBegin
            'RangeLength
            Cmd.Parameters.Add("RangeLength", SqlDbType.Int)
            Cmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            Cmd.Parameters("RangeLength").Value = routedItems.Filter.RangeLength
            'AssignmentManagement
            Cmd.Parameters.Add("AssignmentManagement", SqlDbType.Bit)
            Cmd.Parameters("AssignmentManagement").Direction = ParameterDirection.Input
            ' AssignmentManagement is declared Bit, so the filter value is sent as a true/false
            ' flag. It is the last parameter added before the command is handed to
            ' FillDataSet_Int.
            Cmd.Parameters("AssignmentManagement").Value = routedItems.Filter.AssignmentManagement
            'Create and Fill the DataSet
            Return FillDataSet_Int(Cmd, routedItems.Filter, TableName, 48001, My.Resources.ErrorMsgs_SQL.Populating_RouteItems)
        End Using
    End Function

#End Region

End Class
End Namespace
