' Builds and runs the list queries of the SQL data layer, one Overrides method per entity type.
' Each method reads the Filter of the collection it is given and copies the filter fields onto
' typed input parameters of an FB_*_List stored procedure. It then passes the command, the filter,
' a table name, a numeric code and a resource message to FillDataSet_Int and returns the resulting
' DataSet. Every command runs on the class-level MDataConn with MCommandTimeout, so all methods
' share one connection and one timeout setting. The Users method also rewrites one filter field
' before querying and adjusts a result column afterwards.
Imports System.Data.SqlClient
Imports JalneVan.Core.DAL
Imports System.Runtime.Serialization

Namespace Data

	Partial Public Class SQL_7_5
		Inherits BaseData
		Implements ISerializable, Interfaces.iGetAppliedGroup

#Region " Private Member "

#End Region

		''' <summary>
		''' Fills a DataSet with scopes through FB_Scope_List, filtering by ID, name, object type
		''' and active flag, and by an optional list of IDs, with the Sort text and a
		''' RangeBegin/RangeLength window passed through to the procedure.
		''' </summary>
		Public Overrides Function GetCollection_Scopes(ByVal scopes As ScopeCollection) As DataSet
			' The Using block disposes the command when the method returns or throws; disposing a
			' SqlCommand does not close MDataConn, so the shared connection stays with the class.
			Using myCommand As New SqlCommand
				' The connection comes from the instance, so every GetCollection_ call in this
				' class runs against the same MDataConn and the same MCommandTimeout.
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				' With CommandType.StoredProcedure the parameters are matched to the procedure by
				' name, so each name added below must match a parameter declared by FB_Scope_List.
				myCommand.CommandText = "FB_Scope_List"

				myCommand.Parameters.Add("ScopeID", SqlDbType.Int)
				myCommand.Parameters("ScopeID").Direction = ParameterDirection.Input
				' Filter values are assigned as they are; a string field left as Nothing leaves
				' its parameter without a value, which SqlClient does not send as SQL NULL.
				myCommand.Parameters("ScopeID").Value = scopes.Filter.ScopeID

				myCommand.Parameters.Add("ScopeName", SqlDbType.VarChar, 200)
				myCommand.Parameters("ScopeName").Direction = ParameterDirection.Input
				' The VarChar size of 200 caps the text sent for ScopeName, so a longer filter
				' name reaches the procedure cut to 200 characters.
				myCommand.Parameters("ScopeName").Value = scopes.Filter.ScopeName

				myCommand.Parameters.Add("ObjectType", SqlDbType.Int)
				myCommand.Parameters("ObjectType").Direction = ParameterDirection.Input
				myCommand.Parameters("ObjectType").Value = scopes.Filter.ScopeObjectType

				myCommand.Parameters.Add("Active", SqlDbType.Int)
				myCommand.Parameters("Active").Direction = ParameterDirection.Input
				myCommand.Parameters("Active").Value = scopes.Filter.Active

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Flattens the filter's ID list into one delimited string, writing a comma after
				' every ID. For IDs 3 and 7 the loop gives "3,7," with a trailing comma, and an
				' empty list gives an empty string.
				Dim idList As String = String.Empty
				For i As Integer = 0 To scopes.Filter.MultiIDs.Count - 1
					idList &= scopes.Filter.MultiIDs(i) & ","
				Next
				' The value goes into a VarChar(4000) parameter, so a very long ID list is capped
				' at 4000 characters when sent.
				myCommand.Parameters("MultiID").Value = idList

				myCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
				myCommand.Parameters("Sort").Direction = ParameterDirection.Input
				' The Sort text is passed through untouched; any ordering it expresses is applied
				' by the procedure, not here.
				myCommand.Parameters("Sort").Value = scopes.Filter.Sort

				myCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				myCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				' RangeBegin and RangeLength are sent as plain integers for the procedure to use
				' as a result window; no range checking happens on this side.
				myCommand.Parameters("RangeBegin").Value = scopes.Filter.RangeBegin

				myCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				myCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeLength").Value = scopes.Filter.RangeLength

				' The table name "Scopes", code 68001 and the resource message go to
				' FillDataSet_Int together with the command and filter, and its DataSet is
				' returned before the Using block disposes the command.
				Return FillDataSet_Int(myCommand, scopes.Filter, "Scopes", 68001, My.Resources.ErrorMsgs_SQL.Populating_Scopes)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with search-portal access codes through FB_SearchPortalAccessCode_List,
		''' filtering by ID, project, status, code text, note, three dates and an optional ID list.
		''' This method adds no Sort, RangeBegin or RangeLength parameters.
		''' </summary>
		Public Overrides Function GetCollection_SearchPortalAccessCodes(searchPortalAccessCodes As SearchPortalAccessCodeCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_SearchPortalAccessCode_List"

				myCommand.Parameters.Add("SearchPortalAccessCodeID", SqlDbType.Int)
				myCommand.Parameters("SearchPortalAccessCodeID").Direction = ParameterDirection.Input
				myCommand.Parameters("SearchPortalAccessCodeID").Value = searchPortalAccessCodes.Filter.SearchPortalAccessCodeID

				myCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				myCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				myCommand.Parameters("ProjectID").Value = searchPortalAccessCodes.Filter.ProjectID

				myCommand.Parameters.Add("Status", SqlDbType.Int)
				myCommand.Parameters("Status").Direction = ParameterDirection.Input
				myCommand.Parameters("Status").Value = searchPortalAccessCodes.Filter.Status

				myCommand.Parameters.Add("Code", SqlDbType.VarChar, 50)
				myCommand.Parameters("Code").Direction = ParameterDirection.Input
				' Code is capped at 50 characters and Note (below) at 255 by their VarChar sizes.
				myCommand.Parameters("Code").Value = searchPortalAccessCodes.Filter.Code

				myCommand.Parameters.Add("Note", SqlDbType.VarChar, 255)
				myCommand.Parameters("Note").Direction = ParameterDirection.Input
				myCommand.Parameters("Note").Value = searchPortalAccessCodes.Filter.Note

				myCommand.Parameters.Add("CreatedDate", SqlDbType.DateTime)
				myCommand.Parameters("CreatedDate").Direction = ParameterDirection.Input
				' The three date filters go out as SqlDbType.DateTime, so a Filter value earlier
				' than the SQL datetime type's lower bound makes the command fail when it is
				' executed.
				myCommand.Parameters("CreatedDate").Value = searchPortalAccessCodes.Filter.CreatedDate

				myCommand.Parameters.Add("ExpireDate", SqlDbType.DateTime)
				myCommand.Parameters("ExpireDate").Direction = ParameterDirection.Input
				myCommand.Parameters("ExpireDate").Value = searchPortalAccessCodes.Filter.ExpireDate

				myCommand.Parameters.Add("UsedDate", SqlDbType.DateTime)
				myCommand.Parameters("UsedDate").Direction = ParameterDirection.Input
				myCommand.Parameters("UsedDate").Value = searchPortalAccessCodes.Filter.UsedDate

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Same comma-terminated joining as in the scopes method: IDs 5 and 9 give "5,9,".
				Dim idList As String = String.Empty
				For i As Integer = 0 To searchPortalAccessCodes.Filter.MultiIDs.Count - 1
					idList &= searchPortalAccessCodes.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				' Passes table name "SearchPortalAccessCodes" and code 79006 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, searchPortalAccessCodes.Filter, "SearchPortalAccessCodes", 79006, My.Resources.ErrorMsgs_SQL.Populating_SearchPortalAccessCodes)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with search-portal field settings through FB_SearchPortalField_List,
		''' filtering by IDs, project, status, the two enable flags and display name, with sort and
		''' range values. Unlike most methods here it sends no MultiID list.
		''' </summary>
		Public Overrides Function GetCollection_SearchPortalFields(searchPortalFields As SearchPortalFieldCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_SearchPortalField_List"

				myCommand.Parameters.Add("SearchPortalFieldID", SqlDbType.Int)
				myCommand.Parameters("SearchPortalFieldID").Direction = ParameterDirection.Input
				myCommand.Parameters("SearchPortalFieldID").Value = searchPortalFields.Filter.SearchPortalFieldID

				myCommand.Parameters.Add("FieldID", SqlDbType.Int)
				myCommand.Parameters("FieldID").Direction = ParameterDirection.Input
				myCommand.Parameters("FieldID").Value = searchPortalFields.Filter.FieldID

				myCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				myCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				myCommand.Parameters("ProjectID").Value = searchPortalFields.Filter.ProjectID

				myCommand.Parameters.Add("Status", SqlDbType.Int)
				myCommand.Parameters("Status").Direction = ParameterDirection.Input
				myCommand.Parameters("Status").Value = searchPortalFields.Filter.Status

				myCommand.Parameters.Add("EnableSearch", SqlDbType.Bit)
				myCommand.Parameters("EnableSearch").Direction = ParameterDirection.Input
				' EnableSearch and EnableDisplay are sent as Bit, so the Filter values must
				' convert to a SQL bit.
				myCommand.Parameters("EnableSearch").Value = searchPortalFields.Filter.EnableSearch

				myCommand.Parameters.Add("EnableDisplay", SqlDbType.Bit)
				myCommand.Parameters("EnableDisplay").Direction = ParameterDirection.Input
				myCommand.Parameters("EnableDisplay").Value = searchPortalFields.Filter.EnableDisplay

				myCommand.Parameters.Add("DisplayName", SqlDbType.NVarChar, 100)
				myCommand.Parameters("DisplayName").Direction = ParameterDirection.Input
				' DisplayName is the only NVarChar parameter among these methods, so it is sent as
				' Unicode text up to 100 characters, while the other string filters are VarChar.
				myCommand.Parameters("DisplayName").Value = searchPortalFields.Filter.DisplayName

				myCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
				myCommand.Parameters("Sort").Direction = ParameterDirection.Input
				myCommand.Parameters("Sort").Value = searchPortalFields.Filter.Sort

				myCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				myCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeBegin").Value = searchPortalFields.Filter.RangeBegin

				myCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				myCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeLength").Value = searchPortalFields.Filter.RangeLength

				' Passes table name "SearchPortalFields" and code 79001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, searchPortalFields.Filter, "SearchPortalFields", 79001, My.Resources.ErrorMsgs_SQL.Populating_SearchPortalFields)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with separators through FB_Separator_List, filtering by project, group,
		''' separator ID, name, alias name and an optional ID list, plus sort and range values.
		''' </summary>
		Public Overrides Function GetCollection_Separators(ByVal separators As SeparatorCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_Separator_List"

				myCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				myCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				myCommand.Parameters("ProjectID").Value = separators.Filter.ProjectID

				myCommand.Parameters.Add("GroupID", SqlDbType.Int)
				myCommand.Parameters("GroupID").Direction = ParameterDirection.Input
				myCommand.Parameters("GroupID").Value = separators.Filter.GroupID

				myCommand.Parameters.Add("SeparatorID", SqlDbType.Int)
				myCommand.Parameters("SeparatorID").Direction = ParameterDirection.Input
				myCommand.Parameters("SeparatorID").Value = separators.Filter.SeparatorID

				myCommand.Parameters.Add("Name", SqlDbType.VarChar, 200)
				myCommand.Parameters("Name").Direction = ParameterDirection.Input
				myCommand.Parameters("Name").Value = separators.Filter.Name

				myCommand.Parameters.Add("AliasName", SqlDbType.VarChar, 200)
				myCommand.Parameters("AliasName").Direction = ParameterDirection.Input
				myCommand.Parameters("AliasName").Value = separators.Filter.AliasName

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Comma-terminated ID string, as in the other methods; an empty MultiIDs list
				' sends an empty string rather than no value.
				Dim idList As String = String.Empty
				For i As Integer = 0 To separators.Filter.MultiIDs.Count - 1
					idList &= separators.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				myCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
				myCommand.Parameters("Sort").Direction = ParameterDirection.Input
				myCommand.Parameters("Sort").Value = separators.Filter.Sort

				myCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				myCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeBegin").Value = separators.Filter.RangeBegin

				myCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				myCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeLength").Value = separators.Filter.RangeLength

				' Passes table name "Separators" and code 12001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, separators.Filter, "Separators", 12001, My.Resources.ErrorMsgs_SQL.Populating_Separators)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with server groups through FB_ServerGroup_List, filtering by group ID,
		''' name, member server ID, status, the RunAt value and an optional ID list.
		''' </summary>
		Public Overrides Function GetCollection_ServerGroups(ByVal serverGroups As ServerGroupCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_ServerGroup_List"

				myCommand.Parameters.Add("ServerGroupID", SqlDbType.Int)
				myCommand.Parameters("ServerGroupID").Direction = ParameterDirection.Input
				myCommand.Parameters("ServerGroupID").Value = serverGroups.Filter.ServerGroupID

				myCommand.Parameters.Add("ServerGroupName", SqlDbType.VarChar, 100)
				myCommand.Parameters("ServerGroupName").Direction = ParameterDirection.Input
				' The Filter property is Name, but the procedure parameter it feeds is
				' ServerGroupName, capped at 100 characters.
				myCommand.Parameters("ServerGroupName").Value = serverGroups.Filter.Name

				myCommand.Parameters.Add("ServerID", SqlDbType.Int)
				myCommand.Parameters("ServerID").Direction = ParameterDirection.Input
				myCommand.Parameters("ServerID").Value = serverGroups.Filter.ServerID

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Comma-terminated ID string; with a single ID 12 the value is "12,".
				Dim idList As String = String.Empty
				For i As Integer = 0 To serverGroups.Filter.MultiIDs.Count - 1
					idList &= serverGroups.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				myCommand.Parameters.Add("Status", SqlDbType.Int)
				myCommand.Parameters("Status").Direction = ParameterDirection.Input
				myCommand.Parameters("Status").Value = serverGroups.Filter.Status

				myCommand.Parameters.Add("RunAt", SqlDbType.Int)
				myCommand.Parameters("RunAt").Direction = ParameterDirection.Input
				' RunAt is sent as an integer exactly as the filter holds it.
				myCommand.Parameters("RunAt").Value = serverGroups.Filter.RunAt

				' Passes the singular table name "ServerGroup" and code 73001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, serverGroups.Filter, "ServerGroup", 73001, My.Resources.ErrorMsgs_SQL.Populating_ServerGroups)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with servers through FB_Server_List, filtering by server ID, group ID,
		''' display name, machine name, GUID text, status and an optional ID list.
		''' </summary>
		Public Overrides Function GetCollection_Servers(ByVal servers As ServerCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_Server_List"

				myCommand.Parameters.Add("ServerID", SqlDbType.Int)
				myCommand.Parameters("ServerID").Direction = ParameterDirection.Input
				myCommand.Parameters("ServerID").Value = servers.Filter.ServerID

				myCommand.Parameters.Add("ServerGroupID", SqlDbType.Int)
				myCommand.Parameters("ServerGroupID").Direction = ParameterDirection.Input
				myCommand.Parameters("ServerGroupID").Value = servers.Filter.ServerGroupID

				myCommand.Parameters.Add("ServerName", SqlDbType.VarChar, 100)
				myCommand.Parameters("ServerName").Direction = ParameterDirection.Input
				myCommand.Parameters("ServerName").Value = servers.Filter.Name

				myCommand.Parameters.Add("MachineName", SqlDbType.VarChar, 100)
				myCommand.Parameters("MachineName").Direction = ParameterDirection.Input
				myCommand.Parameters("MachineName").Value = servers.Filter.MachineName

				myCommand.Parameters.Add("ServerGUID", SqlDbType.VarChar, 100)
				myCommand.Parameters("ServerGUID").Direction = ParameterDirection.Input
				' The filter's GUID is sent as VarChar(100) text, not as a uniqueidentifier, so it
				' must be in a form the procedure can compare as a string.
				myCommand.Parameters("ServerGUID").Value = servers.Filter.GUID

				myCommand.Parameters.Add("Status", SqlDbType.Int)
				myCommand.Parameters("Status").Direction = ParameterDirection.Input
				myCommand.Parameters("Status").Value = servers.Filter.Status

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Comma-terminated ID string, built the same way as above.
				Dim idList As String = String.Empty
				For i As Integer = 0 To servers.Filter.MultiIDs.Count - 1
					idList &= servers.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				' Passes the singular table name "Server" and code 50001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, servers.Filter, "Server", 50001, My.Resources.ErrorMsgs_SQL.Populating_Servers)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with settings through FB_Setting_List; the only filter sent is the ID
		''' list, so any other filtering has to come from the procedure or from FillDataSet_Int's
		''' use of the filter.
		''' </summary>
		Public Overrides Function GetCollection_Settings(ByVal settings As SettingCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_Setting_List"

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' With no IDs the procedure receives an empty string; with IDs 1 and 2 it receives
				' "1,2,".
				Dim idList As String = String.Empty
				For i As Integer = 0 To settings.Filter.MultiIDs.Count - 1
					idList &= settings.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				' Passes table name "Setting" and code 53001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, settings.Filter, "Setting", 53001, My.Resources.ErrorMsgs_SQL.Populating_Settings)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with stamps through FB_Stamp_List, filtering by user, stamp ID, whether
		''' global stamps are included, and an optional ID list.
		''' </summary>
		Public Overrides Function GetCollection_Stamps(ByVal stamps As StampCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_Stamp_List"

				myCommand.Parameters.Add("UserID", SqlDbType.Int)
				myCommand.Parameters("UserID").Direction = ParameterDirection.Input
				myCommand.Parameters("UserID").Value = stamps.Filter.UserID

				myCommand.Parameters.Add("StampID", SqlDbType.Int)
				myCommand.Parameters("StampID").Direction = ParameterDirection.Input
				myCommand.Parameters("StampID").Value = stamps.Filter.StampID

				myCommand.Parameters.Add("IncludeGlobal", SqlDbType.Int)
				myCommand.Parameters("IncludeGlobal").Direction = ParameterDirection.Input
				' IIf turns the Boolean IncludeGlobal into the integer the Int parameter expects:
				' True sends 1, False sends 0.
				myCommand.Parameters("IncludeGlobal").Value = IIf(stamps.Filter.IncludeGlobal = True, 1, 0)

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Comma-terminated ID string, as in the other list methods.
				Dim idList As String = String.Empty
				For i As Integer = 0 To stamps.Filter.MultiIDs.Count - 1
					idList &= stamps.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				' Passes table name "Stamps" and code 21001 to FillDataSet_Int.
				Return FillDataSet_Int(myCommand, stamps.Filter, "Stamps", 21001, My.Resources.ErrorMsgs_SQL.Populating_Stamps)

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with users through FB_User_List, using the widest filter in the file,
		''' which covers identity, name, contact, address and six custom fields, plus paging and
		''' sort. It may change the caller's filter first and adjusts a date column in the result.
		''' </summary>
		Public Overrides Function GetCollection_Users(ByVal users As UserCollection) As DataSet

			' The three conditions must all hold: UserID is not -999, GroupID is -999 and
			' IncludeGroupsAndProjects is True. For UserID 42, GroupID -999 and the flag True,
			' GroupID is set to -998 before it is sent. VB's And evaluates all three operands.
			If (users.Filter.UserID <> -999) And (users.Filter.GroupID = -999) And (users.Filter.IncludeGroupsAndProjects = True) Then
				' This writes to the caller's Filter object, so the -998 remains in users.Filter
				' after the method returns and is seen by any later call that reuses the same
				' filter.
				users.Filter.GroupID = -998
			End If

			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_User_List"

				myCommand.Parameters.Add("GroupID", SqlDbType.Int)
				myCommand.Parameters("GroupID").Direction = ParameterDirection.Input
				myCommand.Parameters("GroupID").Value = users.Filter.GroupID

				myCommand.Parameters.Add("UserID", SqlDbType.Int)
				myCommand.Parameters("UserID").Direction = ParameterDirection.Input
				myCommand.Parameters("UserID").Value = users.Filter.UserID

				myCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				myCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				myCommand.Parameters("ProjectID").Value = users.Filter.ProjectID

				myCommand.Parameters.Add("Name", SqlDbType.VarChar, 255)
				myCommand.Parameters("Name").Direction = ParameterDirection.Input
				myCommand.Parameters("Name").Value = users.Filter.Name

				myCommand.Parameters.Add("DisplayName", SqlDbType.VarChar, 255)
				myCommand.Parameters("DisplayName").Direction = ParameterDirection.Input
				myCommand.Parameters("DisplayName").Value = users.Filter.DisplayName

				myCommand.Parameters.Add("Email", SqlDbType.VarChar, 255)
				myCommand.Parameters("Email").Direction = ParameterDirection.Input
				myCommand.Parameters("Email").Value = users.Filter.Email

				' Size -1 makes the parameter varchar(max), so the ID list is not capped at 4000
				' characters as it is in the other methods.
				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, -1)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input
				' String.Join puts commas only between items, so IDs 3 and 7 give "3,7" without
				' the trailing comma the loop-built lists have; an empty list gives an empty
				' string.
				myCommand.Parameters("MultiID").Value = String.Join(",", users.Filter.MultiIDs.ToArray)

				myCommand.Parameters.Add("Hidden", SqlDbType.Int)
				myCommand.Parameters("Hidden").Direction = ParameterDirection.Input
				myCommand.Parameters("Hidden").Value = users.Filter.Hidden

				myCommand.Parameters.Add("Active", SqlDbType.Int)
				myCommand.Parameters("Active").Direction = ParameterDirection.Input
				myCommand.Parameters("Active").Value = users.Filter.Active

				myCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
				myCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeBegin").Value = users.Filter.RangeBegin

				myCommand.Parameters.Add("RangeLength", SqlDbType.Int)
				myCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
				myCommand.Parameters("RangeLength").Value = users.Filter.RangeLength

				myCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
				myCommand.Parameters("Sort").Direction = ParameterDirection.Input
				myCommand.Parameters("Sort").Value = users.Filter.Sort

				myCommand.Parameters.Add("MultiGroupID", SqlDbType.VarChar, -1)
				myCommand.Parameters("MultiGroupID").Direction = ParameterDirection.Input
				' MultiGroupID is joined the same way into a varchar(max) parameter, so group IDs
				' 4 and 6 give "4,6".
				myCommand.Parameters("MultiGroupID").Value = String.Join(",", users.Filter.MultiGroupID.ToArray)

				myCommand.Parameters.Add("Custom1", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom1").Direction = ParameterDirection.Input
				' The six custom fields and the address and contact fields below are each
				' VarChar(250); longer filter text is cut to 250 characters when sent.
				myCommand.Parameters("Custom1").Value = users.Filter.Custom1

				myCommand.Parameters.Add("Custom2", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom2").Direction = ParameterDirection.Input
				myCommand.Parameters("Custom2").Value = users.Filter.Custom2

				myCommand.Parameters.Add("Custom3", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom3").Direction = ParameterDirection.Input
				myCommand.Parameters("Custom3").Value = users.Filter.Custom3

				myCommand.Parameters.Add("Custom4", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom4").Direction = ParameterDirection.Input
				myCommand.Parameters("Custom4").Value = users.Filter.Custom4

				myCommand.Parameters.Add("Custom5", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom5").Direction = ParameterDirection.Input
				myCommand.Parameters("Custom5").Value = users.Filter.Custom5

				myCommand.Parameters.Add("Custom6", SqlDbType.VarChar, 250)
				myCommand.Parameters("Custom6").Direction = ParameterDirection.Input
				myCommand.Parameters("Custom6").Value = users.Filter.Custom6

				myCommand.Parameters.Add("Address1", SqlDbType.VarChar, 250)
				myCommand.Parameters("Address1").Direction = ParameterDirection.Input
				myCommand.Parameters("Address1").Value = users.Filter.Address1

				myCommand.Parameters.Add("Address2", SqlDbType.VarChar, 250)
				myCommand.Parameters("Address2").Direction = ParameterDirection.Input
				myCommand.Parameters("Address2").Value = users.Filter.Address2

				myCommand.Parameters.Add("City", SqlDbType.VarChar, 250)
				myCommand.Parameters("City").Direction = ParameterDirection.Input
				myCommand.Parameters("City").Value = users.Filter.City

				myCommand.Parameters.Add("State", SqlDbType.VarChar, 250)
				myCommand.Parameters("State").Direction = ParameterDirection.Input
				myCommand.Parameters("State").Value = users.Filter.State

				myCommand.Parameters.Add("Zip", SqlDbType.VarChar, 250)
				myCommand.Parameters("Zip").Direction = ParameterDirection.Input
				myCommand.Parameters("Zip").Value = users.Filter.Zip

				myCommand.Parameters.Add("Phone", SqlDbType.VarChar, 250)
				myCommand.Parameters("Phone").Direction = ParameterDirection.Input
				myCommand.Parameters("Phone").Value = users.Filter.Phone

				myCommand.Parameters.Add("Fax", SqlDbType.VarChar, 250)
				myCommand.Parameters("Fax").Direction = ParameterDirection.Input
				myCommand.Parameters("Fax").Value = users.Filter.Fax

				myCommand.Parameters.Add("Website", SqlDbType.VarChar, 250)
				myCommand.Parameters("Website").Direction = ParameterDirection.Input
				myCommand.Parameters("Website").Value = users.Filter.Website

				' The table name "Users", code 8001 and the users resource message go to
				' FillDataSet_Int; the result is kept in ds so it can be adjusted before
				' returning.
				Dim ds As DataSet = FillDataSet_Int(myCommand, users.Filter, "Users", 8001, My.Resources.ErrorMsgs_SQL.Populating_Users)

				' The nested checks skip the column change when FillDataSet_Int returns no tables
				' or an empty first table; when rows exist, the first table must contain a
				' PasswordExpires column, or Columns returns Nothing and the assignment throws.
				If ds.Tables.Count > 0 Then
					If ds.Tables(0).Rows.Count > 0 Then
						' Setting DateTimeMode to Unspecified makes the DataSet treat
						' PasswordExpires values as having no time zone, so serializing the
						' DataSet does not shift them by a local offset. This switch from the
						' default UnspecifiedLocal is one the DataTable permits while rows exist.
						ds.Tables(0).Columns("PasswordExpires").DateTimeMode = DataSetDateTime.Unspecified
					End If
				End If

				' Returns the same DataSet FillDataSet_Int produced, with only the column mode
				' changed.
				Return ds

			End Using
		End Function

		''' <summary>
		''' Fills a DataSet with vendors through FB_Vendor_List, filtering by group, vendor ID,
		''' project, name, display name and an optional ID list.
		''' </summary>
		Public Overrides Function GetCollection_Vendors(ByVal vendors As VendorCollection) As DataSet
			Using myCommand As New SqlCommand
				myCommand.Connection = MDataConn
				myCommand.CommandTimeout = MCommandTimeout
				myCommand.CommandType = CommandType.StoredProcedure
				myCommand.CommandText = "FB_Vendor_List"

				myCommand.Parameters.Add("GroupID", SqlDbType.Int)
				myCommand.Parameters("GroupID").Direction = ParameterDirection.Input
				myCommand.Parameters("GroupID").Value = vendors.Filter.GroupID

				myCommand.Parameters.Add("VendorID", SqlDbType.Int)
				myCommand.Parameters("VendorID").Direction = ParameterDirection.Input
				myCommand.Parameters("VendorID").Value = vendors.Filter.VendorID

				myCommand.Parameters.Add("ProjectID", SqlDbType.Int)
				myCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
				myCommand.Parameters("ProjectID").Value = vendors.Filter.ProjectID

				myCommand.Parameters.Add("Name", SqlDbType.VarChar, 255)
				myCommand.Parameters("Name").Direction = ParameterDirection.Input
				myCommand.Parameters("Name").Value = vendors.Filter.Name

				myCommand.Parameters.Add("DisplayName", SqlDbType.VarChar, 255)
				myCommand.Parameters("DisplayName").Direction = ParameterDirection.Input
				myCommand.Parameters("DisplayName").Value = vendors.Filter.DisplayName

				myCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				myCommand.Parameters("MultiID").Direction = ParameterDirection.Input

				' Comma-terminated ID string into a VarChar(4000) parameter, as in the other
				' loop-built lists.
				Dim idList As String = String.Empty
				For i As Integer = 0 To vendors.Filter.MultiIDs.Count - 1
					idList &= vendors.Filter.MultiIDs(i) & ","
				Next
				myCommand.Parameters("MultiID").Value = idList

				' Passes the table name "Users", code 8001 and the Populating_Users message, the
				' same values the Users method passes, so the vendor rows arrive in a table named
				' "Users".
				Return FillDataSet_Int(myCommand, vendors.Filter, "Users", 8001, My.Resources.ErrorMsgs_SQL.Populating_Users)

			End Using

		End Function

	End Class

End Namespace
