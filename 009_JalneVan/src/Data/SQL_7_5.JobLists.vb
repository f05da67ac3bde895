' Lists rows for visual reports, widgets, words, route-step field updates, scheduled jobs and
' their executions, templates, regex patterns, and per-user grid and general settings by calling
' one SQL Server stored procedure per entity. Every method follows the same path: it creates a
' SqlCommand bound to the inherited MDataConn connection, copies fields of the collection's Filter
' into typed input parameters, and hands the command to the inherited FillDataSet_Int together
' with a result table name, a fixed number and a message from the ErrorMsgs_SQL resources. Eight
' of the ten methods flatten Filter.MultiIDs into one comma-terminated string, and six of them
' also pass Sort, RangeBegin and RangeLength. The shown methods only read inherited members and
' write no shared state, so they need no particular calling order.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports JalneVan.Core
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models
Imports JalneVan.ProjectLink
Imports JalneVan.Interfaces
Imports CyreRa
Imports System.Data.Entity
Imports Core.Extensions

Namespace Data

	Partial Public Class SQL_7_5
		Inherits BaseData
		Implements ISerializable
		Implements iGetAppliedGroup


#Region " Module Level Data Members "
#End Region


		''' <summary>
		''' Builds the FB_VisualReport_List call from visualReports.Filter and returns the DataSet
		''' filled under the table name "VisualReports". Unlike the other nine methods here, it does
		''' not assign MCommandTimeout, so this command runs with the SqlCommand default timeout.
		''' </summary>
		Public Overrides Function GetCollection_VisualReports(ByVal visualReports As VisualReportCollection) As DataSet
			' The Using block disposes the command when the method returns or throws. Disposing a
			' SqlCommand does not close its connection, so MDataConn stays usable for the next
			' call.
			Using objCommand As New SqlCommand

				objCommand.Connection = MDataConn
				' With CommandType.StoredProcedure, CommandText is read as a procedure name and
				' SqlClient sends the parameters by name. The order they are added in therefore
				' does not have to match the procedure's declaration, which is why Sort and the
				' range parameters appear in different orders across these methods.
				objCommand.CommandType = CommandType.StoredProcedure

				objCommand.CommandText = "FB_VisualReport_List"

				' Each parameter is added, marked Input and then given its value by looking it up
				' again by name. Renaming one of the three lines without the others makes the
				' lookup fail.
				objCommand.Parameters.Add("VisualReportID", SqlDbType.Int)
				objCommand.Parameters("VisualReportID").Direction = ParameterDirection.Input
				objCommand.Parameters("VisualReportID").Value = visualReports.Filter.VisualReportID

				objCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				objCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				objCommand.Parameters("ProjectID").Value = visualReports.Filter.ProjectID

				' ReportName is declared VarChar(250). SqlClient truncates a longer string to the
				' declared Size when sending, so a longer Filter.Name reaches the procedure as its
				' first 250 characters.
				objCommand.Parameters.Add("ReportName", SqlDbType.VarChar, 250)
				objCommand.Parameters("ReportName").Direction = ParameterDirection.Input
				objCommand.Parameters("ReportName").Value = visualReports.Filter.Name

				objCommand.Parameters.Add("ReportType", SqlDbType.Int)
				objCommand.Parameters("ReportType").Direction = ParameterDirection.Input
				objCommand.Parameters("ReportType").Value = visualReports.Filter.Type

				objCommand.Parameters.Add("Published", SqlDbType.Int)
				objCommand.Parameters("Published").Direction = ParameterDirection.Input
				objCommand.Parameters("Published").Value = visualReports.Filter.Published
				' EformID is sent as an Int filter next to the project and report ids.
				objCommand.Parameters.Add("EformID", SqlDbType.Int)
				objCommand.Parameters("EformID").Direction = ParameterDirection.Input
				objCommand.Parameters("EformID").Value = visualReports.Filter.EformID

				' MultiID carries a whole list of ids as a single VarChar(4000) string rather than
				' as one parameter per id.
				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Each id is followed by a comma, including the last. For example, MultiIDs {3,
				' 17, 42} gives "3,17,42,", and an empty list leaves the empty string. The &
				' operator uses each element's string form. Text beyond 4000 characters is cut off
				' when sent, which can split the final id.
				Dim id As String = ""
				' Count - 1 is -1 for an empty list, so the loop body never runs. MultiIDs itself
				' must not be Nothing, or reading Count throws a NullReferenceException.
				For i As Integer = 0 To visualReports.Filter.MultiIDs.Count - 1
					id &= visualReports.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				' RangeBegin and RangeLength are passed straight from the filter; this method does
				' no paging of its own.
				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = visualReports.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = visualReports.Filter.RangeLength

				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = visualReports.Filter.Sort

				' FillDataSet_Int receives the filter as well as the command, the name
				' "VisualReports" for the result table, the number 86001 and the
				' Populating_VisualReports message. The DataSet it returns goes back to the caller
				' as is.
				Return FillDataSet_Int(objCommand, visualReports.Filter,
									   "VisualReports", 86001, My.Resources.ErrorMsgs_SQL.Populating_VisualReports)
			End Using
		End Function

		''' <summary>
		''' Lists widgets through FB_Widget_List, filtering by id, name, rights, active flag and
		''' MultiIDs, with Sort and a RangeBegin/RangeLength window, and returns them in a "Widgets"
		''' table.
		''' </summary>
		Public Overrides Function GetCollection_Widgets(ByVal widgets As WidgetCollection) As DataSet
			Using objCommand As New SqlCommand

				objCommand.Connection = MDataConn
				' MCommandTimeout is the inherited timeout value. Assigning it replaces the
				' SqlCommand default for this call.
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure

				objCommand.CommandText = "FB_Widget_List"

				objCommand.Parameters.Add("WidgetID", SqlDbType.Int)
				objCommand.Parameters("WidgetID").Direction = ParameterDirection.Input
				objCommand.Parameters("WidgetID").Value = widgets.Filter.WidgetID

				' WidgetName is VarChar(100), so a longer Filter.Name is truncated to 100
				' characters when sent.
				objCommand.Parameters.Add("WidgetName", SqlDbType.VarChar, 100)
				objCommand.Parameters("WidgetName").Direction = ParameterDirection.Input
				objCommand.Parameters("WidgetName").Value = widgets.Filter.Name

				objCommand.Parameters.Add("Rights", SqlDbType.Int)
				objCommand.Parameters("Rights").Direction = ParameterDirection.Input
				objCommand.Parameters("Rights").Value = widgets.Filter.Rights

				objCommand.Parameters.Add("IsActive", SqlDbType.Int)
				objCommand.Parameters("IsActive").Direction = ParameterDirection.Input
				' Filter.Active is bound to a parameter named IsActive, sent as Int.
				objCommand.Parameters("IsActive").Value = widgets.Filter.Active

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Uses the same comma-terminated join as GetCollection_VisualReports; a single id
				' 5 becomes "5,".
				Dim id As String = String.Empty
				For i As Integer = 0 To widgets.Filter.MultiIDs.Count - 1
					id &= widgets.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id


				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = widgets.Filter.Sort

				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = widgets.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = widgets.Filter.RangeLength

				' Fills the result under table name "Widgets" with the number 69001.
				Return FillDataSet_Int(objCommand, widgets.Filter,
									   "Widgets", 69001, My.Resources.ErrorMsgs_SQL.Populating_Widgets)
			End Using
		End Function

		''' <summary>
		''' Looks up words by WordID, DocumentID or a MultiID list through FB_Word_List. No Sort or
		''' range parameters are sent, so any ordering or limit comes from the procedure itself.
		''' </summary>
		Public Overrides Function GetCollection_Words(ByVal words As WordCollection) As DataSet
			Using objCommand As New SqlCommand

				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure

				objCommand.CommandText = "FB_Word_List"

				objCommand.Parameters.Add("WordID", SqlDbType.Int)
				objCommand.Parameters("WordID").Direction = ParameterDirection.Input
				objCommand.Parameters("WordID").Value = words.Filter.WordID

				objCommand.Parameters.Add("DocumentID", SqlDbType.Int)
				objCommand.Parameters("DocumentID").Direction = ParameterDirection.Input
				objCommand.Parameters("DocumentID").Value = words.Filter.DocumentID

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the comma-terminated MultiID string, "" when the list is empty.
				Dim id As String = String.Empty
				For i As Integer = 0 To words.Filter.MultiIDs.Count - 1
					id &= words.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				' Passes the table name "Words" and the number 8001 to FillDataSet_Int.
				Return FillDataSet_Int(objCommand, words.Filter,
									   "Words", 8001, My.Resources.ErrorMsgs_SQL.Populating_Users)
			End Using
		End Function

		''' <summary>
		''' Lists route-step field updates through FB_RoutestepFieldUpdate_List, by their own id, by
		''' RouteStepID or by a MultiID list. The result table is named "RouteStepFieldUpdate".
		''' </summary>
		Public Overrides Function GetCollection_RoutestepFieldUpdates(ByVal routeStepFieldUpdates As RouteStepFieldUpdateCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_RoutestepFieldUpdate_List"

				' The parameter name is spelled RoutestepFieldUpdateID while the filter property
				' is RouteStepFieldUpdateID. The parameter's spelling is what the procedure
				' receives.
				objCommand.Parameters.Add("RoutestepFieldUpdateID", SqlDbType.Int)
				objCommand.Parameters("RoutestepFieldUpdateID").Direction = ParameterDirection.Input
				objCommand.Parameters("RoutestepFieldUpdateID").Value = routeStepFieldUpdates.Filter.RouteStepFieldUpdateID

				objCommand.Parameters.Add("RouteStepID", SqlDbType.Int)
				objCommand.Parameters("RouteStepID").Direction = ParameterDirection.Input
				objCommand.Parameters("RouteStepID").Value = routeStepFieldUpdates.Filter.RouteStepID

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the same comma-terminated id list as the other methods.
				Dim id As String = String.Empty
				For i As Integer = 0 To routeStepFieldUpdates.Filter.MultiIDs.Count - 1
					id &= routeStepFieldUpdates.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				' Passes the table name "RouteStepFieldUpdate" and the number 65001.
				Return FillDataSet_Int(objCommand, routeStepFieldUpdates.Filter, _
										"RouteStepFieldUpdate", 65001, My.Resources.ErrorMsgs_SQL.Populating_RouteStepFieldUpdates)
			End Using
		End Function


		''' <summary>
		''' Lists scheduled jobs through FB_ScheduledJob_List. It filters by id, name, machine,
		''' enterprise service, process, routed item, recurrence count and status, plus MultiIDs,
		''' Sort and a range window.
		''' </summary>
		Public Overrides Function GetCollection_ScheduledJobs(ByVal scheduledJobs As ScheduledJobCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_ScheduledJob_List"

				objCommand.Parameters.Add("ScheduledJobID", SqlDbType.Int)
				objCommand.Parameters("ScheduledJobID").Direction = ParameterDirection.Input
				objCommand.Parameters("ScheduledJobID").Value = scheduledJobs.Filter.ScheduledJobID

				' ScheduledJobName is VarChar(250). Longer filter text is truncated to that size
				' when sent.
				objCommand.Parameters.Add("ScheduledJobName", SqlDbType.VarChar, 250)
				objCommand.Parameters("ScheduledJobName").Direction = ParameterDirection.Input
				objCommand.Parameters("ScheduledJobName").Value = scheduledJobs.Filter.ScheduledJobName

				' MachineName is VarChar(100) and EnterpriseService VarChar(50); longer filter
				' values are cut to these sizes when sent.
				objCommand.Parameters.Add("MachineName", SqlDbType.VarChar, 100)
				objCommand.Parameters("MachineName").Direction = ParameterDirection.Input
				objCommand.Parameters("MachineName").Value = scheduledJobs.Filter.MachineName

				objCommand.Parameters.Add("EnterpriseService", SqlDbType.VarChar, 50)
				objCommand.Parameters("EnterpriseService").Direction = ParameterDirection.Input
				objCommand.Parameters("EnterpriseService").Value = scheduledJobs.Filter.EnterpriseService

				objCommand.Parameters.Add("ProcessID", SqlDbType.Int)
				objCommand.Parameters("ProcessID").Direction = ParameterDirection.Input
				objCommand.Parameters("ProcessID").Value = scheduledJobs.Filter.ProcessID

				objCommand.Parameters.Add("RoutedItemID", SqlDbType.Int)
				objCommand.Parameters("RoutedItemID").Direction = ParameterDirection.Input
				objCommand.Parameters("RoutedItemID").Value = scheduledJobs.Filter.RoutedItemID

				' RecurrenceCount and Status are sent as Int filters in the same way as the id
				' fields.
				objCommand.Parameters.Add("RecurrenceCount", SqlDbType.Int)
				objCommand.Parameters("RecurrenceCount").Direction = ParameterDirection.Input
				objCommand.Parameters("RecurrenceCount").Value = scheduledJobs.Filter.RecurrenceCount

				objCommand.Parameters.Add("Status", SqlDbType.Int)
				objCommand.Parameters("Status").Direction = ParameterDirection.Input
				objCommand.Parameters("Status").Value = scheduledJobs.Filter.Status

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the comma-terminated id list; {8, 9} becomes "8,9,".
				Dim id As String = String.Empty
				For i As Integer = 0 To scheduledJobs.Filter.MultiIDs.Count - 1
					id &= scheduledJobs.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = scheduledJobs.Filter.Sort

				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = scheduledJobs.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = scheduledJobs.Filter.RangeLength

				' Passes the table name "ScheduledJobs" and the number 71001.
				Return FillDataSet_Int(objCommand, scheduledJobs.Filter, _
										"ScheduledJobs", 71001, My.Resources.ErrorMsgs_SQL.Populating_ScheduledJobs)
			End Using
		End Function

		''' <summary>
		''' Lists scheduled-job execution rows through FB_ScheduledJobExec_List. It sends four
		''' DateTime bounds that bracket start and end times, plus ScheduledJobID, Status, MultiIDs,
		''' Sort and range.
		''' </summary>
		Public Overrides Function GetCollection_ScheduledJobExecs(ByVal scheduledJobExecs As ScheduledJobExecCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_ScheduledJobExec_List"

				objCommand.Parameters.Add("ScheduledJobExecID", SqlDbType.Int)
				objCommand.Parameters("ScheduledJobExecID").Direction = ParameterDirection.Input
				' The filter property is ScheduledJobExecsID (plural), while the parameter is
				' ScheduledJobExecID.
				objCommand.Parameters("ScheduledJobExecID").Value = scheduledJobExecs.Filter.ScheduledJobExecsID


				' Start and end times each get a lower and an upper bound, sent as
				' SqlDbType.DateTime. How an unset bound is treated is left to the procedure.
				objCommand.Parameters.Add("StartTime_LowerBound", SqlDbType.DateTime)
				objCommand.Parameters("StartTime_LowerBound").Direction = ParameterDirection.Input
				objCommand.Parameters("StartTime_LowerBound").Value = scheduledJobExecs.Filter.StartTime_LowerBound

				objCommand.Parameters.Add("StartTime_UpperBound", SqlDbType.DateTime)
				objCommand.Parameters("StartTime_UpperBound").Direction = ParameterDirection.Input
				objCommand.Parameters("StartTime_UpperBound").Value = scheduledJobExecs.Filter.StartTime_UpperBound

				objCommand.Parameters.Add("EndTime_LowerBound", SqlDbType.DateTime)
				objCommand.Parameters("EndTime_LowerBound").Direction = ParameterDirection.Input
				objCommand.Parameters("EndTime_LowerBound").Value = scheduledJobExecs.Filter.EndTime_LowerBound

				objCommand.Parameters.Add("EndTime_UpperBound", SqlDbType.DateTime)
				objCommand.Parameters("EndTime_UpperBound").Direction = ParameterDirection.Input
				objCommand.Parameters("EndTime_UpperBound").Value = scheduledJobExecs.Filter.EndTime_UpperBound


				objCommand.Parameters.Add("ScheduledJobID", SqlDbType.Int)
				objCommand.Parameters("ScheduledJobID").Direction = ParameterDirection.Input
				objCommand.Parameters("ScheduledJobID").Value = scheduledJobExecs.Filter.ScheduledJobID

				objCommand.Parameters.Add("Status", SqlDbType.Int)
				objCommand.Parameters("Status").Direction = ParameterDirection.Input
				objCommand.Parameters("Status").Value = scheduledJobExecs.Filter.Status

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the same comma-terminated MultiID string.
				Dim id As String = String.Empty
				For i As Integer = 0 To scheduledJobExecs.Filter.MultiIDs.Count - 1
					id &= scheduledJobExecs.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = scheduledJobExecs.Filter.Sort

				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = scheduledJobExecs.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = scheduledJobExecs.Filter.RangeLength

				' Passes the table name "ScheduledJobExecs" and the number 72001.
				Return FillDataSet_Int(objCommand, scheduledJobExecs.Filter, _
										"ScheduledJobExecs", 72001, My.Resources.ErrorMsgs_SQL.Populating_ScheduledJobExecs)
			End Using
		End Function

		''' <summary>
		''' Lists templates through FB_Template_List. Besides id, project, name, MultiIDs, status,
		''' range and Sort filters, it sends two Bit parameters, LoadTemplateMap and IsDocumentType,
		''' taken from the filter.
		''' </summary>
		Public Overrides Function GetCollection_Templates(ByVal templates As TemplateCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_Template_List"

				objCommand.Parameters.Add("TemplateID", SqlDbType.Int)
				objCommand.Parameters("TemplateID").Direction = ParameterDirection.Input
				objCommand.Parameters("TemplateID").Value = templates.Filter.TemplateID

				objCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				objCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				objCommand.Parameters("ProjectID").Value = templates.Filter.ProjectID

				' TemplateName is VarChar(250), so longer filter text is truncated when sent.
				objCommand.Parameters.Add("TemplateName", SqlDbType.VarChar, 250)
				objCommand.Parameters("TemplateName").Direction = ParameterDirection.Input
				objCommand.Parameters("TemplateName").Value = templates.Filter.TemplateName

				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the comma-terminated id list, "" when there are no ids.
				Dim id As String = String.Empty
				For i As Integer = 0 To templates.Filter.MultiIDs.Count - 1
					id &= templates.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				objCommand.Parameters.Add("Status", SqlDbType.Int)
				objCommand.Parameters("Status").Direction = ParameterDirection.Input
				objCommand.Parameters("Status").Value = templates.Filter.Status

				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = templates.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = templates.Filter.RangeLength

				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = templates.Filter.Sort

				' LoadTemplateMap and IsDocumentType are declared SqlDbType.Bit rather than Int
				' like the other flags in this file.
				objCommand.Parameters.Add("LoadTemplateMap", SqlDbType.Bit)
				objCommand.Parameters("LoadTemplateMap").Direction = ParameterDirection.Input
				objCommand.Parameters("LoadTemplateMap").Value = templates.Filter.LoadTemplateMap

				objCommand.Parameters.Add("IsDocumentType", SqlDbType.Bit)
				objCommand.Parameters("IsDocumentType").Direction = ParameterDirection.Input
				objCommand.Parameters("IsDocumentType").Value = templates.Filter.IsDocumentType

				' Passes the table name "Templates" and the number 75023.
				Return FillDataSet_Int(objCommand, templates.Filter, _
										"Templates", 75023, My.Resources.ErrorMsgs_SQL.Populating_Templates)
			End Using
		End Function

		''' <summary>
		''' Lists regex patterns through FB_RegexPattern_List. It filters by created and modified
		''' date ranges, creator and modifier user ids, status and pattern type, in addition to id,
		''' project, name, text, MultiIDs, range and Sort.
		''' </summary>
		Public Overrides Function GetCollection_FBRegexPatterns(ByVal regexPatterns As FBRegexPatternCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_RegexPattern_List"

				objCommand.Parameters.Add("PatternID", SqlDbType.Int)
				objCommand.Parameters("PatternID").Direction = ParameterDirection.Input
				objCommand.Parameters("PatternID").Value = regexPatterns.Filter.PatternID

				objCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				objCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				objCommand.Parameters("ProjectID").Value = regexPatterns.Filter.ProjectID

				objCommand.Parameters.Add("PatternName", SqlDbType.VarChar, 250)
				objCommand.Parameters("PatternName").Direction = ParameterDirection.Input
				objCommand.Parameters("PatternName").Value = regexPatterns.Filter.PatternName

				' PatternText is VarChar(250) like PatternName, so a longer pattern reaches the
				' procedure truncated to 250 characters.
				objCommand.Parameters.Add("PatternText", SqlDbType.VarChar, 250)
				objCommand.Parameters("PatternText").Direction = ParameterDirection.Input
				objCommand.Parameters("PatternText").Value = regexPatterns.Filter.PatternText

				' The created and modified dates each have a From and a To bound, sent as
				' SqlDbType.DateTime.
				objCommand.Parameters.Add("CreatedDateFrom", SqlDbType.DateTime)
				objCommand.Parameters("CreatedDateFrom").Direction = ParameterDirection.Input
				objCommand.Parameters("CreatedDateFrom").Value = regexPatterns.Filter.CreatedDateFrom

				objCommand.Parameters.Add("CreatedDateTo", SqlDbType.DateTime)
				objCommand.Parameters("CreatedDateTo").Direction = ParameterDirection.Input
				objCommand.Parameters("CreatedDateTo").Value = regexPatterns.Filter.CreatedDateTo

				objCommand.Parameters.Add("ModifiedDateFrom", SqlDbType.DateTime)
				objCommand.Parameters("ModifiedDateFrom").Direction = ParameterDirection.Input
				objCommand.Parameters("ModifiedDateFrom").Value = regexPatterns.Filter.ModifiedDateFrom

				objCommand.Parameters.Add("ModifiedDateTo", SqlDbType.DateTime)
				objCommand.Parameters("ModifiedDateTo").Direction = ParameterDirection.Input
				objCommand.Parameters("ModifiedDateTo").Value = regexPatterns.Filter.ModifiedDateTo

				' Filter.CreatedBy and Filter.ModifiedBy are bound to parameters named UserCreated
				' and UserModified.
				objCommand.Parameters.Add("UserCreated", SqlDbType.Int)
				objCommand.Parameters("UserCreated").Direction = ParameterDirection.Input
				objCommand.Parameters("UserCreated").Value = regexPatterns.Filter.CreatedBy

				objCommand.Parameters.Add("UserModified", SqlDbType.Int)
				objCommand.Parameters("UserModified").Direction = ParameterDirection.Input
				objCommand.Parameters("UserModified").Value = regexPatterns.Filter.ModifiedBy


				objCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				objCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Builds the same comma-terminated MultiID string.
				Dim id As String = String.Empty
				For i As Integer = 0 To regexPatterns.Filter.MultiIDs.Count - 1
					id &= regexPatterns.Filter.MultiIDs(i) & ","
				Next
				objCommand.Parameters("MultiID").Value = id

				objCommand.Parameters.Add("Status", SqlDbType.Int)
				objCommand.Parameters("Status").Direction = ParameterDirection.Input
				objCommand.Parameters("Status").Value = regexPatterns.Filter.Status

				objCommand.Parameters.Add("RegexPatternType", SqlDbType.Int)
				objCommand.Parameters("RegexPatternType").Direction = ParameterDirection.Input
				' Filter.PatternType is bound to the RegexPatternType parameter.
				objCommand.Parameters("RegexPatternType").Value = regexPatterns.Filter.PatternType

				objCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				objCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeBegin").Value = regexPatterns.Filter.RangeBegin

				objCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				objCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				objCommand.Parameters("RangeLength").Value = regexPatterns.Filter.RangeLength

				objCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				objCommand.Parameters("Sort").Direction = ParameterDirection.Input
				objCommand.Parameters("Sort").Value = regexPatterns.Filter.Sort

				' Passes the table name "RegexPatterns" and the number 75037.
				Return FillDataSet_Int(objCommand, regexPatterns.Filter, _
										"RegexPatterns", 75037, My.Resources.ErrorMsgs_SQL.Populating_RegexPatterns)
			End Using
		End Function

		''' <summary>
		''' Reads stored grid settings through FB_UserGridSettings_List, narrowed by setting id,
		''' user, project, KeyGroup and PropertyKey. It sends no MultiID, Sort or range parameters.
		''' </summary>
		Public Overrides Function GetCollection_UserGridSettings(ByVal userGridSettings As UserGridSettingsCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_UserGridSettings_List"

				objCommand.Parameters.Add("UserGridSettingID", SqlDbType.Int)
				objCommand.Parameters("UserGridSettingID").Direction = ParameterDirection.Input
				' The filter property is UserGridSettingsID, while the parameter is
				' UserGridSettingID.
				objCommand.Parameters("UserGridSettingID").Value = userGridSettings.Filter.UserGridSettingsID

				objCommand.Parameters.Add("UserID", SqlDbType.Int)
				objCommand.Parameters("UserID").Direction = ParameterDirection.Input
				objCommand.Parameters("UserID").Value = userGridSettings.Filter.UserID

				objCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				objCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				objCommand.Parameters("ProjectID").Value = userGridSettings.Filter.ProjectID

				' KeyGroup accepts up to 1000 characters and PropertyKey up to 255; longer values
				' are truncated when sent.
				objCommand.Parameters.Add("KeyGroup", SqlDbType.VarChar, 1000)
				objCommand.Parameters("KeyGroup").Direction = ParameterDirection.Input
				objCommand.Parameters("KeyGroup").Value = userGridSettings.Filter.KeyGroup

				objCommand.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
				objCommand.Parameters("PropertyKey").Direction = ParameterDirection.Input
				objCommand.Parameters("PropertyKey").Value = userGridSettings.Filter.PropertyKey

				' The filled DataSet is held in dsReturn and returned unchanged under table name
				' "UserGridSettings", with the number 76001.
				Dim dsReturn As DataSet = FillDataSet_Int(objCommand, userGridSettings.Filter, _
										"UserGridSettings", 76001, My.Resources.ErrorMsgs_SQL.Populating_UserGridSettings)

				Return dsReturn
			End Using
		End Function

		''' <summary>
		''' Reads general user settings through FB_UserSettings_List by setting id, user and
		''' PropertyKey. Like the grid settings, it sends no paging, sorting or MultiID list.
		''' </summary>
		Public Overrides Function GetCollection_UserSettings(ByVal userSettings As UserSettingsCollection) As DataSet
			Using objCommand As New SqlCommand
				objCommand.Connection = MDataConn
				objCommand.CommandTimeout = MCommandTimeout
				objCommand.CommandType = CommandType.StoredProcedure
				objCommand.CommandText = "FB_UserSettings_List"

				objCommand.Parameters.Add("UserSettingID", SqlDbType.Int)
				objCommand.Parameters("UserSettingID").Direction = ParameterDirection.Input
				objCommand.Parameters("UserSettingID").Value = userSettings.Filter.UserSettingID

				objCommand.Parameters.Add("UserID", SqlDbType.Int)
				objCommand.Parameters("UserID").Direction = ParameterDirection.Input
				objCommand.Parameters("UserID").Value = userSettings.Filter.UserID

				' PropertyKey is VarChar(255), matching the size used for grid settings.
				objCommand.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
				objCommand.Parameters("PropertyKey").Direction = ParameterDirection.Input
				objCommand.Parameters("PropertyKey").Value = userSettings.Filter.PropertyKey

				' Fills the result under table name "UserSettings" with the number 80001 and
				' returns it through dsReturn.
				Dim dsReturn As DataSet = FillDataSet_Int(objCommand, userSettings.Filter, _
										"UserSettings", 80001, My.Resources.ErrorMsgs_SQL.Populating_UserSettings)

				Return dsReturn
			End Using
		End Function

	End Class

End Namespace
