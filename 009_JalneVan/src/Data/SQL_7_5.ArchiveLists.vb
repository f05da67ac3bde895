' Builds the list queries for one SQL Server data layer: each GetCollection method turns the
' Filter of a model collection into a stored procedure call and returns the resulting DataSet.
' Every method follows the same path. It creates a SqlCommand on the shared MDataConn connection
' with the shared MCommandTimeout, adds typed input parameters read from the filter, and passes
' the command to FillDataSet_Int together with the same filter, a table name, a fixed number and a
' resource message. Lists of IDs travel as one comma-joined string in a MultiID parameter. The
' class is partial and overrides members of BaseData, so callers reach these methods through that
' base type.
Imports JalneVan.Core.Models
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports JalneVan.ClientApplication
Imports JalneVan.Core
Imports JalneVan.Core.DAL
Imports JalneVan.DocumentModule
Imports JalneVan.eSignature
Imports JalneVan.Interfaces

Namespace Data
	Partial Public Class SQL_7_5
		Inherits BaseData
		Implements ISerializable, iGetAppliedGroup

#Region "ADO Methods"

#Region "GetCollection Methods"
		''' <summary>
		''' Lists anonymous form data rows, narrowed by the filter's data ID and history ID; it
		''' sends no MultiID list and no range values.
		''' </summary>
		Public Overrides Function GetCollection_AnonFormData(ByVal anonFormData As AnonFormDataCollection) As DataSet
			' The Using block disposes the command once FillDataSet_Int has returned, so the
			' command must not be kept beyond this call. Disposing a SqlCommand does not close
			' MDataConn, and these methods neither open nor close that connection themselves.
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				' CommandTimeout is in seconds and this one value is shared by every list query
				' here; a value of 0 means the command waits without limit.
				selectCommand.CommandTimeout = MCommandTimeout
				' With CommandType.StoredProcedure, CommandText holds only the procedure name and
				' each parameter is sent by name. The names added below must therefore match the
				' procedure's own parameter names, and the order of the Add calls does not bind
				' them.
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_AnonFormData_List"
				selectCommand.Parameters.Add("AnonFormDataID", SqlDbType.Int)
				selectCommand.Parameters("AnonFormDataID").Direction = ParameterDirection.Input
				' If a filter property is Nothing rather than DBNull.Value, SqlClient leaves that
				' argument out, so the procedure's default applies instead of an explicit NULL.
				selectCommand.Parameters("AnonFormDataID").Value = anonFormData.Filter.AnonFormDataID
				selectCommand.Parameters.Add("AnonFormHistID", SqlDbType.Int)
				selectCommand.Parameters("AnonFormHistID").Direction = ParameterDirection.Input
				selectCommand.Parameters("AnonFormHistID").Value = anonFormData.Filter.AnonFormHistID
				' FillDataSet_Int receives the prepared command, the same filter object, the name
				' for the result table, a fixed number and the message for this list; the DataSet
				' it returns goes straight back to the caller.
				Return FillDataSet_Int(selectCommand, anonFormData.Filter, "AnonFormData", 104002, My.Resources.ErrorMsgs_SQL.Populating_AnonFormData)
			End Using
		End Function
		''' <summary>
		''' Looks up reset-password tokens either by row ID or by the token text itself.
		''' </summary>
		Public Overrides Function GetCollection_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordTokenCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_AnonResetPasswordToken_List"
				selectCommand.Parameters.Add("AnonResetPasswordTokenID", SqlDbType.Int)
				selectCommand.Parameters("AnonResetPasswordTokenID").Direction = ParameterDirection.Input
				selectCommand.Parameters("AnonResetPasswordTokenID").Value = anonResetPasswordToken.Filter.AnonResetPasswordTokenID
				' No size is given for this VarChar, so SqlClient infers it on each call from the
				' length of the token value.
				selectCommand.Parameters.Add("Token", SqlDbType.VarChar)
				selectCommand.Parameters("Token").Direction = ParameterDirection.Input
				selectCommand.Parameters("Token").Value = anonResetPasswordToken.Filter.Token
				' The result table is named "AnonVisitStatus" here, so code reading this DataSet
				' must look the table up under that name.
				Return FillDataSet_Int(selectCommand, anonResetPasswordToken.Filter, "AnonVisitStatus", 105002, My.Resources.ErrorMsgs_SQL.Populating_AnonResetPasswordToken)
			End Using
		End Function
		''' <summary>
		''' Lists archives filtered by project, ID, status, name, two offline-date bounds, two
		''' archive-date bounds and an optional explicit ID list.
		''' </summary>
		Public Overrides Function GetCollection_Archives(ByVal archives As ArchiveCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Archive_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				selectCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ProjectID").Value = archives.Filter.ProjectID
				selectCommand.Parameters.Add("ArchiveID", SqlDbType.Int)
				selectCommand.Parameters("ArchiveID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ArchiveID").Value = archives.Filter.ArchiveID
				selectCommand.Parameters.Add("Status", SqlDbType.Int)
				selectCommand.Parameters("Status").Direction = ParameterDirection.Input
				selectCommand.Parameters("Status").Value = archives.Filter.Status
				' Name is capped at 250 characters by the parameter size, and longer filter text
				' is cut to that length before it is sent.
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 250)
				selectCommand.Parameters("Name").Direction = ParameterDirection.Input
				selectCommand.Parameters("Name").Value = archives.Filter.Name
				' SqlDbType.DateTime accepts only dates from 1753 to 9999, so a DateTime.MinValue
				' bound raises an error when the command runs. Each bound is passed as given,
				' without any check that From precedes To.
				selectCommand.Parameters.Add("OfflineDateFrom", SqlDbType.DateTime)
				selectCommand.Parameters("OfflineDateFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("OfflineDateFrom").Value = archives.Filter.OfflineDateFrom
				selectCommand.Parameters.Add("OfflineDateTo", SqlDbType.DateTime)
				selectCommand.Parameters("OfflineDateTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("OfflineDateTo").Value = archives.Filter.OfflineDateTo
				selectCommand.Parameters.Add("ArchiveDateFrom", SqlDbType.DateTime)
				selectCommand.Parameters("ArchiveDateFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("ArchiveDateFrom").Value = archives.Filter.ArchiveDateFrom
				selectCommand.Parameters.Add("ArchiveDateTo", SqlDbType.DateTime)
				selectCommand.Parameters("ArchiveDateTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("ArchiveDateTo").Value = archives.Filter.ArchiveDateTo
				' MultiID carries several IDs in one string of up to 4000 characters, which is how
				' a whole ID list reaches the procedure through a single parameter.
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' Starting from an empty string means an empty MultiIDs list sends "" rather than
				' NULL or an omitted argument.
				Dim multiIDString As String = String.Empty
				' Each ID is followed by a comma, so IDs 12 and 45 become "12,45," with a trailing
				' comma. The procedure receives exactly this form, so any change here must keep
				' the two sides in step.
				For i As Integer = 0 To archives.Filter.MultiIDs.Count - 1
					multiIDString &= archives.Filter.MultiIDs(i) & ","
				Next
				' The joined text is bound to the size-4000 parameter, so a list whose text runs
				' longer than 4000 characters is cut at that length.
				selectCommand.Parameters("MultiID").Value = multiIDString
				' No RangeBegin or RangeLength is sent for archives, so this call requests no
				' window from the procedure.
				Return FillDataSet_Int(selectCommand, archives.Filter, "Archives", 4001, My.Resources.ErrorMsgs_SQL.Populating_Archives)
			End Using
		End Function
		''' <summary>
		''' Lists audit entries by project, audit ID, a single audit date, user and explicit IDs.
		''' </summary>
		Public Overrides Function GetCollection_Audits(ByVal audits As AuditCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Audit_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				selectCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ProjectID").Value = audits.Filter.ProjectID
				selectCommand.Parameters.Add("AuditID", SqlDbType.Int)
				selectCommand.Parameters("AuditID").Direction = ParameterDirection.Input
				selectCommand.Parameters("AuditID").Value = audits.Filter.AuditID
				' AuditDate is one DateTime value rather than a From/To pair, so the procedure
				' receives a single point in time to match against.
				selectCommand.Parameters.Add("AuditDate", SqlDbType.DateTime)
				selectCommand.Parameters("AuditDate").Direction = ParameterDirection.Input
				selectCommand.Parameters("AuditDate").Value = audits.Filter.AuditDate
				selectCommand.Parameters.Add("UserID", SqlDbType.Int)
				selectCommand.Parameters("UserID").Direction = ParameterDirection.Input
				selectCommand.Parameters("UserID").Value = audits.Filter.UserID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' The ID list uses the same comma-joined form as the other lists: three IDs 1, 2
				' and 3 give "1,2,3,".
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To audits.Filter.MultiIDs.Count - 1
					multiIDString &= audits.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				Return FillDataSet_Int(selectCommand, audits.Filter, "Audits", 25001, My.Resources.ErrorMsgs_SQL.Populating_Audits)
			End Using
		End Function
		''' <summary>
		''' Lists automation events through FB_AutomationEvent_Actions, the one procedure here whose
		''' name does not end in _List. Its filter is the widest in the file: IDs, server placement,
		''' three date ranges, status, action and parent links.
		''' </summary>
		Public Overrides Function GetCollection_AutomationEvents(ByVal automationEvents As AutomationEventCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_AutomationEvent_Actions"
				' AutomationEventID and the two parent IDs use BigInt and so accept 64-bit values,
				' while the routed item, step and server IDs are sent as 32-bit Int.
				selectCommand.Parameters.Add("AutomationEventID", SqlDbType.BigInt)
				selectCommand.Parameters("AutomationEventID").Direction = ParameterDirection.Input
				selectCommand.Parameters("AutomationEventID").Value = automationEvents.Filter.AutomationEventID
				selectCommand.Parameters.Add("RoutedItemID", SqlDbType.Int)
				selectCommand.Parameters("RoutedItemID").Direction = ParameterDirection.Input
				selectCommand.Parameters("RoutedItemID").Value = automationEvents.Filter.RoutedItemID
				selectCommand.Parameters.Add("RouteStepID", SqlDbType.Int)
				selectCommand.Parameters("RouteStepID").Direction = ParameterDirection.Input
				selectCommand.Parameters("RouteStepID").Value = automationEvents.Filter.RouteStepID
				selectCommand.Parameters.Add("ServerGroupID", SqlDbType.Int)
				selectCommand.Parameters("ServerGroupID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ServerGroupID").Value = automationEvents.Filter.ServerGroupID
				selectCommand.Parameters.Add("ServerID", SqlDbType.Int)
				selectCommand.Parameters("ServerID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ServerID").Value = automationEvents.Filter.ServerID
				selectCommand.Parameters.Add("ExpireDateFrom", SqlDbType.DateTime)
				selectCommand.Parameters("ExpireDateFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("ExpireDateFrom").Value = automationEvents.Filter.ExpireDateFrom
				selectCommand.Parameters.Add("ExpireDateTo", SqlDbType.DateTime)
				selectCommand.Parameters("ExpireDateTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("ExpireDateTo").Value = automationEvents.Filter.ExpireDateTo
				' Start and end times each have their own From/To pair, next to the expiry pair
				' above, and each bound is subject to the same DateTime range.
				selectCommand.Parameters.Add("StartTimeFrom", SqlDbType.DateTime)
				selectCommand.Parameters("StartTimeFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("StartTimeFrom").Value = automationEvents.Filter.StartTimeFrom
				selectCommand.Parameters.Add("StartTimeTo", SqlDbType.DateTime)
				selectCommand.Parameters("StartTimeTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("StartTimeTo").Value = automationEvents.Filter.StartTimeTo
				selectCommand.Parameters.Add("EndTimeFrom", SqlDbType.DateTime)
				selectCommand.Parameters("EndTimeFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("EndTimeFrom").Value = automationEvents.Filter.EndTimeFrom
				selectCommand.Parameters.Add("EndTimeTo", SqlDbType.DateTime)
				selectCommand.Parameters("EndTimeTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("EndTimeTo").Value = automationEvents.Filter.EndTimeTo
				selectCommand.Parameters.Add("Status", SqlDbType.Int)
				selectCommand.Parameters("Status").Direction = ParameterDirection.Input
				selectCommand.Parameters("Status").Value = automationEvents.Filter.Status
				' Action is limited to 20 characters by the parameter size.
				selectCommand.Parameters.Add("Action", SqlDbType.VarChar, 20)
				selectCommand.Parameters("Action").Direction = ParameterDirection.Input
				selectCommand.Parameters("Action").Value = automationEvents.Filter.Action
				selectCommand.Parameters.Add("ParentAutomationEventID", SqlDbType.BigInt)
				selectCommand.Parameters("ParentAutomationEventID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ParentAutomationEventID").Value = automationEvents.Filter.ParentAutomationEventID
				selectCommand.Parameters.Add("ParentRouteID", SqlDbType.BigInt)
				selectCommand.Parameters("ParentRouteID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ParentRouteID").Value = automationEvents.Filter.ParentRouteID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To automationEvents.Filter.MultiIDs.Count - 1
					multiIDString &= automationEvents.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				Return FillDataSet_Int(selectCommand, automationEvents.Filter, "AutomationEvents", 74001, My.Resources.ErrorMsgs_SQL.Populating_AutomationEvents)
			End Using
		End Function
		''' <summary>
		''' Lists batches by project, ID, date, name and status, and adds paging values after the ID
		''' list.
		''' </summary>
		Public Overrides Function GetCollection_Batches(ByVal batches As BatchCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Batch_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				selectCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ProjectID").Value = batches.Filter.ProjectID
				selectCommand.Parameters.Add("BatchID", SqlDbType.Int)
				selectCommand.Parameters("BatchID").Direction = ParameterDirection.Input
				selectCommand.Parameters("BatchID").Value = batches.Filter.BatchID
				selectCommand.Parameters.Add("BatchDate", SqlDbType.DateTime)
				selectCommand.Parameters("BatchDate").Direction = ParameterDirection.Input
				selectCommand.Parameters("BatchDate").Value = batches.Filter.BatchDate
				' BatchName and BatchStatus have no declared size, so SqlClient sizes each one
				' from its current value.
				selectCommand.Parameters.Add("BatchName", SqlDbType.VarChar)
				selectCommand.Parameters("BatchName").Direction = ParameterDirection.Input
				selectCommand.Parameters("BatchName").Value = batches.Filter.BatchName
				' The filter's Status property feeds the BatchStatus parameter, and it is sent as
				' VarChar here while the other lists send Status as Int. Renaming either side must
				' keep this pairing.
				selectCommand.Parameters.Add("BatchStatus", SqlDbType.VarChar)
				selectCommand.Parameters("BatchStatus").Direction = ParameterDirection.Input
				selectCommand.Parameters("BatchStatus").Value = batches.Filter.Status
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To batches.Filter.MultiIDs.Count - 1
					multiIDString &= batches.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				' RangeBegin and RangeLength are passed through unchanged, and this method does no
				' paging itself, so the window they select depends entirely on how the procedure
				' uses them.
				selectCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				selectCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeBegin").Value = batches.Filter.RangeBegin
				selectCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				selectCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeLength").Value = batches.Filter.RangeLength
				Return FillDataSet_Int(selectCommand, batches.Filter, "Batches", 23001, My.Resources.ErrorMsgs_SQL.Populating_Batches)
			End Using
		End Function
		''' <summary>
		''' Lists boxes by project, file, box ID, both box names, location, comments, year, status,
		''' explicit IDs and an optional range.
		''' </summary>
		Public Overrides Function GetCollection_Boxes(ByVal boxes As BoxCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Box_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				selectCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ProjectID").Value = boxes.Filter.ProjectID
				selectCommand.Parameters.Add("FileID", SqlDbType.Int)
				selectCommand.Parameters("FileID").Direction = ParameterDirection.Input
				selectCommand.Parameters("FileID").Value = boxes.Filter.FileID
				selectCommand.Parameters.Add("BoxID", SqlDbType.Int)
				selectCommand.Parameters("BoxID").Direction = ParameterDirection.Input
				selectCommand.Parameters("BoxID").Value = boxes.Filter.BoxID
				' BoxName, BoxNameAlt and Location are each capped at 20 characters and Comments
				' at 250, so longer filter text is cut to those lengths before it is sent.
				selectCommand.Parameters.Add("BoxName", SqlDbType.VarChar, 20)
				selectCommand.Parameters("BoxName").Direction = ParameterDirection.Input
				selectCommand.Parameters("BoxName").Value = boxes.Filter.BoxName
				' The filter property is NameAlt but the procedure parameter is BoxNameAlt; both
				' names must be kept when either one changes.
				selectCommand.Parameters.Add("BoxNameAlt", SqlDbType.VarChar, 20)
				selectCommand.Parameters("BoxNameAlt").Direction = ParameterDirection.Input
				selectCommand.Parameters("BoxNameAlt").Value = boxes.Filter.NameAlt
				selectCommand.Parameters.Add("Location", SqlDbType.VarChar, 20)
				selectCommand.Parameters("Location").Direction = ParameterDirection.Input
				selectCommand.Parameters("Location").Value = boxes.Filter.Location
				selectCommand.Parameters.Add("Comments", SqlDbType.VarChar, 250)
				selectCommand.Parameters("Comments").Direction = ParameterDirection.Input
				selectCommand.Parameters("Comments").Value = boxes.Filter.Comments
				' Year is sent as a plain Int, not as a date.
				selectCommand.Parameters.Add("Year", SqlDbType.Int)
				selectCommand.Parameters("Year").Direction = ParameterDirection.Input
				selectCommand.Parameters("Year").Value = boxes.Filter.Year
				selectCommand.Parameters.Add("Status", SqlDbType.Int)
				selectCommand.Parameters("Status").Direction = ParameterDirection.Input
				selectCommand.Parameters("Status").Value = boxes.Filter.Status
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To boxes.Filter.MultiIDs.Count - 1
					multiIDString &= boxes.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				' Paging values follow the ID list exactly as in the batch query.
				selectCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				selectCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeBegin").Value = boxes.Filter.RangeBegin
				selectCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				selectCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeLength").Value = boxes.Filter.RangeLength
				Return FillDataSet_Int(selectCommand, boxes.Filter, "Boxes", 10001, My.Resources.ErrorMsgs_SQL.Populating_Boxes)
			End Using
		End Function
		''' <summary>
		''' Lists CAR records by CAR ID, file, status and explicit IDs; the result table is named
		''' "CAR".
		''' </summary>
		Public Overrides Function GetCollection_CARs(ByVal cars As CARCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_CAR_List"
				selectCommand.Parameters.Add("CARID", SqlDbType.Int)
				selectCommand.Parameters("CARID").Direction = ParameterDirection.Input
				selectCommand.Parameters("CARID").Value = cars.Filter.CARID
				selectCommand.Parameters.Add("FileID", SqlDbType.Int)
				selectCommand.Parameters("FileID").Direction = ParameterDirection.Input
				selectCommand.Parameters("FileID").Value = cars.Filter.FileID
				selectCommand.Parameters.Add("Status", SqlDbType.Int)
				selectCommand.Parameters("Status").Direction = ParameterDirection.Input
				selectCommand.Parameters("Status").Value = cars.Filter.Status
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To cars.Filter.MultiIDs.Count - 1
					multiIDString &= cars.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				Return FillDataSet_Int(selectCommand, cars.Filter, "CAR", 29001, My.Resources.ErrorMsgs_SQL.Populating_CARs)
			End Using
		End Function
		''' <summary>
		''' Lists checklist items for a file or by item ID. The argument is named checklists but
		''' holds a ChecklistItemCollection, and the result table is "Checklists".
		''' </summary>
		Public Overrides Function GetCollection_ChecklistItems(ByVal checklists As ChecklistItemCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_ChecklistItem_List"
				selectCommand.Parameters.Add("ChecklistItemID", SqlDbType.Int)
				selectCommand.Parameters("ChecklistItemID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ChecklistItemID").Value = checklists.Filter.ChecklistItemID
				selectCommand.Parameters.Add("FileID", SqlDbType.Int)
				selectCommand.Parameters("FileID").Direction = ParameterDirection.Input
				selectCommand.Parameters("FileID").Value = checklists.Filter.FileID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To checklists.Filter.MultiIDs.Count - 1
					multiIDString &= checklists.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				Return FillDataSet_Int(selectCommand, checklists.Filter, "Checklists", 30001, My.Resources.ErrorMsgs_SQL.Populating_ChecklistItems)
			End Using
		End Function
		''' <summary>
		''' Lists checkouts by ID, file, project, user, checkout state and a checked-out date range,
		''' then adds explicit IDs, a range window and a sort string. It is one of the two lists
		''' here that send Sort.
		''' </summary>
		Public Overrides Function GetCollection_Checkouts(ByVal checkouts As CheckoutCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Checkout_List"
				selectCommand.Parameters.Add("CheckoutID", SqlDbType.Int)
				selectCommand.Parameters("CheckoutID").Direction = ParameterDirection.Input
				selectCommand.Parameters("CheckoutID").Value = checkouts.Filter.CheckoutID
				selectCommand.Parameters.Add("FileID", SqlDbType.Int)
				selectCommand.Parameters("FileID").Direction = ParameterDirection.Input
				selectCommand.Parameters("FileID").Value = checkouts.Filter.FileID
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				selectCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				selectCommand.Parameters("ProjectID").Value = checkouts.Filter.ProjectID
				selectCommand.Parameters.Add("UserID", SqlDbType.Int)
				selectCommand.Parameters("UserID").Direction = ParameterDirection.Input
				selectCommand.Parameters("UserID").Value = checkouts.Filter.UserID
				' CheckoutState is sent as an Int, and the CheckedoutFrom and CheckedoutTo pair
				' below bounds the checkout date.
				selectCommand.Parameters.Add("CheckOutState", SqlDbType.Int)
				selectCommand.Parameters("CheckOutState").Direction = ParameterDirection.Input
				selectCommand.Parameters("CheckOutState").Value = checkouts.Filter.CheckoutState
				selectCommand.Parameters.Add("CheckedoutFrom", SqlDbType.DateTime)
				selectCommand.Parameters("CheckedoutFrom").Direction = ParameterDirection.Input
				selectCommand.Parameters("CheckedoutFrom").Value = checkouts.Filter.CheckedOutFrom
				selectCommand.Parameters.Add("CheckedoutTo", SqlDbType.DateTime)
				selectCommand.Parameters("CheckedoutTo").Direction = ParameterDirection.Input
				selectCommand.Parameters("CheckedoutTo").Value = checkouts.Filter.CheckedOutTo
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				selectCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim multiIDString As String = String.Empty
				For i As Integer = 0 To checkouts.Filter.MultiIDs.Count - 1
					multiIDString &= checkouts.Filter.MultiIDs(i) & ","
				Next
				selectCommand.Parameters("MultiID").Value = multiIDString
				selectCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				selectCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeBegin").Value = checkouts.Filter.RangeBegin
				selectCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				selectCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeLength").Value = checkouts.Filter.RangeLength
				' Sort is free text of up to 1000 characters passed as a parameter value, so it
				' reaches the procedure as data and is not spliced into CommandText here.
				selectCommand.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				selectCommand.Parameters("Sort").Direction = ParameterDirection.Input
				selectCommand.Parameters("Sort").Value = checkouts.Filter.Sort
				Return FillDataSet_Int(selectCommand, checkouts.Filter, "Checkouts", 31001, My.Resources.ErrorMsgs_SQL.Populating_Checkouts)
			End Using
		End Function
		''' <summary>
		''' Lists dashboards by ID, name, owner and global flag, with a sort string and a range
		''' window but no MultiID list.
		''' </summary>
		Public Overrides Function GetCollection_Dashboards(ByVal dashboards As DashboardCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Dashboard_List"
				selectCommand.Parameters.Add("DashboardID", SqlDbType.Int)
				selectCommand.Parameters("DashboardID").Direction = ParameterDirection.Input
				selectCommand.Parameters("DashboardID").Value = dashboards.Filter.DashboardID
				' The filter's Name property feeds DashboardName, which is capped at 255
				' characters.
				selectCommand.Parameters.Add("DashboardName", SqlDbType.VarChar, 255)
				selectCommand.Parameters("DashboardName").Direction = ParameterDirection.Input
				selectCommand.Parameters("DashboardName").Value = dashboards.Filter.Name
				selectCommand.Parameters.Add("UserID", SqlDbType.Int)
				selectCommand.Parameters("UserID").Direction = ParameterDirection.Input
				selectCommand.Parameters("UserID").Value = dashboards.Filter.UserID
				' IsGlobal is sent as an Int parameter named Global.
				selectCommand.Parameters.Add("Global", SqlDbType.Int)
				selectCommand.Parameters("Global").Direction = ParameterDirection.Input
				selectCommand.Parameters("Global").Value = dashboards.Filter.IsGlobal
				' Dashboards allow a Sort string of up to 2000 characters, twice the checkout
				' limit, and longer text is cut at that size.
				selectCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
				selectCommand.Parameters("Sort").Direction = ParameterDirection.Input
				selectCommand.Parameters("Sort").Value = dashboards.Filter.Sort
				selectCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				selectCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeBegin").Value = dashboards.Filter.RangeBegin
				selectCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				selectCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				selectCommand.Parameters("RangeLength").Value = dashboards.Filter.RangeLength
				Return FillDataSet_Int(selectCommand, dashboards.Filter, "Dashboards", 78001, My.Resources.ErrorMsgs_SQL.Populating_Dashboards)
			End Using
		End Function
		''' <summary>
		''' Lists data types by ID or name; it sends no range, sort or ID list.
		''' </summary>
		Public Overrides Function GetCollection_DataTypes(ByVal dataTypes As DataTypeCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DataType_List"
				selectCommand.Parameters.Add("DataTypeID", SqlDbType.Int)
				selectCommand.Parameters("DataTypeID").Direction = ParameterDirection.Input
				selectCommand.Parameters("DataTypeID").Value = dataTypes.Filter.DataTypeID
				' Name is capped at 255 characters by the parameter size.
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 255)
				selectCommand.Parameters("Name").Direction = ParameterDirection.Input
				selectCommand.Parameters("Name").Value = dataTypes.Filter.Name
				Return FillDataSet_Int(selectCommand, dataTypes.Filter, "DataTypes", 105037, My.Resources.ErrorMsgs_SQL.Populating_Dashboards)
			End Using
		End Function
#End Region

#End Region

	End Class
End Namespace
