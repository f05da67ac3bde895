' Reshapes a report's DataSet into the columns and headers that are shown, choosing the treatment
' by the report's Source name. For most sources FormatDataSet fills a Hashtable from source column
' name to header text, adds key-field columns read from the report's Project where needed, and
' rewrites row values in place. A closing pass then renames each original column found in the map
' and deletes the rest. FBREPORT_FILEDESTRUCTION instead returns a newly built all-text table when
' a Business parent is found, and unlisted sources come back unchanged. Empty Catch blocks around
' project lookups and row rewrites mean a failure there drops a column or leaves a row as it was.
Imports System.Collections.Generic
Imports System.Configuration.ConfigurationManager
Imports System.Data.SqlClient
Imports System.IdentityModel.Tokens
Imports System.IO
Imports System.ServiceModel.Channels
Imports System.Text.RegularExpressions
Imports System.Web.HttpUtility

Imports Aspose.Cells
Imports FBDiagramDesigner
Imports JalneVan.BusinessProcessAutomation
Imports JalneVan.BusinessRuleAutomation
Imports JalneVan.Chart
Imports JalneVan.ConfigId
Imports JalneVan.Diagram
Imports JalneVan.FBWebApiService
Imports JalneVan.Integration.Desktop
Imports JalneVan.Integration.Net
Imports JalneVan.ProjectSearchFacet
Imports JalneVan.Store

Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.VisualBasic.FileIO

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports log4net
Imports WorkFlowEnums

Partial Public Class FBFunctions
	''' <summary>
	''' Expects thisReport.DataSet to hold at least one table, since every path reads Tables(0). The
	''' result is either that same DataSet, edited in place, or for file destruction a new DataSet.
	''' </summary>
	Public Shared Function FormatDataSet(ByVal thisReport As JalneVan.Report) As DataSet
		Dim NewColumns As New Hashtable
		' Taken before any case appends a column, so the closing loop visits only the original
		' columns. Appended ones such as Request Type, Key Value and AssignedTo are neither
		' renamed nor removed. With 10 source columns this is 9, and a column added afterwards
		' sits at index 10, outside the loop.
		Dim iColCount As Integer = thisReport.DataSet.Tables(0).Columns.Count - 1
		' Can be Nothing when the report has no Business parent. The cases that call it without a
		' check do so inside a Try, whose Catch then skips the dependent column.
		Dim thisBusiness As Business.BaseBusiness = DirectCast(thisReport.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
		Dim lngProjectID As Long = 0

		' A missing parameter leaves lngProjectID at 0, and TryParse also sets it to 0 when the
		' value is not a whole number. Only the file activity and file destruction cases read this
		' value.
		If Not thisReport.ReportParms("ProjectID") Is Nothing Then
			Long.TryParse(thisReport.ReportParms("ProjectID").Value, lngProjectID)
		End If

		Select Case thisReport.Source.ToUpper()
			Case "FBREPORT_FILEACTIVITY"
				' Hashtable.Add throws on a repeated key. If any Add in this block fails, the
				' empty Catch skips the entries after it, and the closing loop then deletes those
				' source columns.
				Try
					Dim sFieldID As String = String.Empty
					Dim sFieldName As String = String.Empty

					NewColumns.Add("ProjectName", "Project Name")
					NewColumns.Add("FileID", "File ID")
					If thisBusiness IsNot Nothing Then
						Try
						Dim thisProject As Project

						' The project's key field is published under its data column name; for
						' example, key field number 4 maps Field4 to the field's Name. A failed
						' lookup only omits this entry.
						thisProject = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, lngProjectID), Project)
						If thisProject IsNot Nothing Then
							thisProject.Fields.Fill()
							NewColumns.Add(String.Format("Field{0}", thisProject.Fields.KeyField.Number), thisProject.Fields.KeyField.Name)
						End If
						Catch
						End Try
					End If

					' Keys must equal the source column names exactly, spaces and case included,
					' because the closing loop tests them with ContainsKey on a default Hashtable.
					' Date Viewed is therefore matched as written.
					NewColumns.Add("Action", "Action")
					NewColumns.Add("Date Viewed", "Action Date")
					NewColumns.Add("UserID", "User ID")
					NewColumns.Add("UserName", "User")
					NewColumns.Add("Separator", "Separator")
					NewColumns.Add("Divider", "Divider")
					NewColumns.Add("DocumentID", "Document ID")
					NewColumns.Add("DocText", "Document Name")
				Catch
				End Try

			' Builds a fresh table instead of renaming columns. It holds fixed Project ID, Project
			' Name and File ID columns, one text column per project field, then Box Number and
			' Destruction, with every value stored as text.
			Case "FBREPORT_FILEDESTRUCTION"
				Try
					If Not thisBusiness Is Nothing Then
						Dim thisData As DataSet = thisReport.DataSet
						Dim reportData As New DataSet
						Dim thisTable As New DataTable

						''Add Columns
						thisTable.Columns.Add(New DataColumn("Project ID", System.Type.GetType("System.String")))
						thisTable.Columns.Add(New DataColumn("Project Name", System.Type.GetType("System.String")))
						thisTable.Columns.Add(New DataColumn("File ID", System.Type.GetType("System.String")))

						Dim p As Project = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, lngProjectID), Project)
						If p IsNot Nothing Then
							p.Fields.Fill()
							' Sorting by Order and then Number fixes the left-to-right order of
							' the field columns, and the copy loop below walks the fields in the
							' same order.
							p.Fields.Sort("Order, Number")
							For Each thisField As Field In p.Fields
								' Field names become column names directly. A field name equal to
								' an existing column name makes Add throw, and since only
								' FBException is caught below, that error leaves without being
								' logged.
								thisTable.Columns.Add(thisField.Name, Type.GetType("System.String"))
							Next

						End If

						thisTable.Columns.Add("Box Number", Type.GetType("System.String"))
						thisTable.Columns.Add("Destruction", Type.GetType("System.String"))

						' Source columns ProjectID, ProjectName, FileID, BoxNumber and Destruction
						' must exist. A missing one raises an ArgumentException that this case
						' does not catch.
						For i As Integer = 0 To thisData.Tables(0).Rows.Count - 1
							Dim NewRow As DataRow = thisTable.NewRow()
							NewRow("Project ID") = thisData.Tables(0).Rows(i)("ProjectID").ToString()
							NewRow("Project Name") = thisData.Tables(0).Rows(i)("ProjectName").ToString()
							NewRow("File ID") = thisData.Tables(0).Rows(i)("FileID").ToString()
							If p IsNot Nothing Then
								For Each thisField As Field In p.Fields
									' The string indexer returns Nothing for an absent column. A
									' field with no FieldN data column, such as Field7 for field
									' number 7, therefore keeps DBNull in the new row instead of
									' failing.
									Dim column As DataColumn = thisData.Tables(0).Columns(String.Format("Field{0}", thisField.Number))
									If column IsNot Nothing Then
										NewRow(thisField.Name) = thisData.Tables(0).Rows(i)(column.ColumnName).ToString()
									End If
								Next
							End If
							NewRow("Box Number") = thisData.Tables(0).Rows(i)("BoxNumber").ToString()
							NewRow("Destruction") = thisData.Tables(0).Rows(i)("Destruction").ToString()
							thisTable.Rows.Add(NewRow)
						Next

						' Add it to the to final table 
						reportData.Tables.Add(thisTable)

						' Returning here bypasses the closing rename-and-delete loop, so the
						' headers set above are final.
						Return reportData
					End If

				Catch ex As FBException
					' Only FBException is logged, under the automation-event commit error code
					' with a timestamp text, and then rethrown unchanged. Other exception types
					' propagate without logging.
					thisBusiness.LogException(FBEnumerations.ErrorCodes.AutomationEvent_Commit_Error,
															ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
					Throw
				End Try

			Case "FBREPORT_DOCACTIVITYMONITOR"
				NewColumns.Add("ProjectName", "Project Name")
				NewColumns.Add("FileID", "File ID")
				NewColumns.Add("KeyField", "Key Value")
				NewColumns.Add("Activity", "Activity")
				NewColumns.Add("ActivityDate", "Activity Date")
				NewColumns.Add("Separator", "Separator")
				NewColumns.Add("DividerName", "Divider")
				NewColumns.Add("DocumentID", "Document ID")
				NewColumns.Add("DocText", "Document Name")
				NewColumns.Add("UserID", "User ID")
				NewColumns.Add("UserName", "User")
			Case "FBREPORT_DOCUMENTLOCK"
				NewColumns.Add("Project", "Project")
				NewColumns.Add("FileID", "File ID")
				NewColumns.Add("KeyValue", "Key Value")
				NewColumns.Add("Separator", "Separator")
				NewColumns.Add("Divider", "Divider")
				NewColumns.Add("DocumentID", "Document ID")
				NewColumns.Add("DocumentName", "Document Name")
				NewColumns.Add("LockedBy", "Locked By UserName")
				NewColumns.Add("LockedDate", "Locked Date")
			' Most headers here equal their keys. Such entries change no name; they only keep the
			' column from being deleted.
			Case "FBREPORT_USERRIGHTS"
				NewColumns.Add("UserID", "User ID")
				NewColumns.Add("UserName", "User Name")
				NewColumns.Add("Group", "Group")
				NewColumns.Add("Project", "Project")
				NewColumns.Add("ProjectAdmin", "ProjectAdmin")
				NewColumns.Add("Tracking", "Tracking")
				NewColumns.Add("ViewRights", "ViewRights")
				NewColumns.Add("EntryRights", "EntryRights")
				NewColumns.Add("EditRights", "EditRights")
				NewColumns.Add("DeleteRights", "DeleteRights")
				NewColumns.Add("MassRights", "MassRights")
				NewColumns.Add("DocRights", "DocRights")
				NewColumns.Add("DocEdit", "DocEdit")
				NewColumns.Add("DocDelete", "DocDelete")
				NewColumns.Add("DocSendRights", "DocSendRights")
				NewColumns.Add("DocPrintRights", "DocPrintRights")
				NewColumns.Add("DocExportRights", "DocExportRights")
				NewColumns.Add("AllowTemporaryAnnotations", "Allow Temporary Annotations")
				NewColumns.Add("AddAndSaveAnnotations", "Add/Save Annotations")
				NewColumns.Add("ShowHideAnnotations", "Show/Hide Annotations")
				NewColumns.Add("Reporting", "Reporting")
				NewColumns.Add("ReportingWF", "ReportingWF")

			Case "FBREPORT_DOCUMENTSIGNATURES"
				NewColumns.Add("FileID", "File ID")
				NewColumns.Add("KeyValue", "Key Value")
				NewColumns.Add("Document ID", "Document ID")
				NewColumns.Add("Signed By", "Signed By")
				NewColumns.Add("Signed Date/Time", "Signed Date/Time")
				NewColumns.Add("Status", "Status")
				NewColumns.Add("Un-Signed By", "Un-Signed By")
				NewColumns.Add("Un-Signed Date/Time", "Un-Signed Date/Time")
			Case "FBREPORT_FILEDOCUMENTDELETION"
				NewColumns.Add("Project", "Project")
				NewColumns.Add("FileID", "File ID")
				NewColumns.Add("DocumentID", "Document ID")
				Try
					' Convert.ToInt64 throws on a non-numeric ProjectID, and a Nothing project
					' makes the following calls throw. Either way the Catch just leaves out the
					' Key Value mapping.
					Dim thisProject As Project = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project,
				  Convert.ToInt64(thisReport.ReportParms("ProjectID").Value)), Project)
					thisProject.Fields.Fill()
					NewColumns.Add("Key Value", thisProject.Fields.KeyField.Name)
				Catch
				End Try

				NewColumns.Add("Deletion Date", "Deletion Date")
				NewColumns.Add("Deleted by", "Deleted By")
			Case "FBREPORT_ACTIVITYAUDITLOG"
				NewColumns.Add("UserName", "User")
				NewColumns.Add("Action", "Action")
				NewColumns.Add("EntityTypeName", "Type")
				NewColumns.Add("EntityKey", "Type Value (ID)")
				NewColumns.Add("ActivityDate", "Activity Date")
				NewColumns.Add("SecureData", "Tampered With")
				NewColumns.Add("EntityProjectKey", "Project (ID)")

				If thisReport.Source.ToUpper().Equals("FBREPORT_ACTIVITYAUDITLOG") Then
					' Rewrites SecureData in each row to display text before the closing pass
					' renames it Tampered With. EntityTypeID, EntityID, UserID, ActivityTypeID and
					' ActivitySource are read here and then deleted, since they are not in the
					' map.
					For Each dr As DataRow In thisReport.DataSet.Tables(0).Rows
						' Rows from the SYSTEM source, compared case-insensitively, that carry one
						' fixed stored value are shown as N/A and skip validation.
						If (Not String.IsNullOrEmpty(dr("SecureData").ToString())) AndAlso
							dr("SecureData").ToString().Equals("yBGcql/CHNS9allUYfXtuA==") AndAlso
							dr("ActivitySource").ToString().ToUpper().Equals("SYSTEM") Then
							dr("SecureData") = "N/A"
							Continue For
						End If

						' Joins six values with underscores in a set order. For instance,
						' EntityTypeID 3, EntityID 42, UserID 7, ActivityTypeID 5 and source WEB
						' give 3_42_7_<date text>_5_WEB, where the date part is whatever
						' ActivityDate.ToString produces.
						Dim data As String = $"{dr("EntityTypeID").ToString()}_{dr("EntityID").ToString()}_{dr("UserID").ToString()}_{dr("ActivityDate").ToString()}_{dr("ActivityTypeID").ToString()}_{dr("ActivitySource").ToString()}"

						' A True result from ValidateSecureData is shown as No under Tampered
						' With; False is shown as Yes.
						dr("SecureData") = IIf(ValidateSecureData(data, dr("SecureData").ToString()), "No", "Yes")
					Next
				End If

			Case "FBREPORT_FILEDOCUMENTANALYSIS"
				NewColumns.Add("Project", "Project")
				NewColumns.Add("FileID", "File ID")
				Try
					Dim thisProject As Project = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project,
					Convert.ToInt64(thisReport.ReportParms("ProjectID").Value)), Project)
					thisProject.Fields.Fill()
					NewColumns.Add("KeyValue", thisProject.Fields.KeyField.Name)
				Catch
				End Try

			Case "FBREPORT_FILEPENDINGREQUESTS"
				NewColumns.Add("ProjectName", "Project")
				NewColumns.Add("FileID", "File ID")
				NewColumns.Add("KeyValue", "Key Value")
				NewColumns.Add("UserID", "User ID")
				NewColumns.Add("UserName", "User Name")
				' The new column lands past iColCount, so it stays in the result under this name.
				' Digital, HardCopy and Fax are not mapped and are deleted.
				Dim col As New DataColumn("Request Type", GetType(String))
				thisReport.DataSet.Tables(0).Columns.Add(col)
				Try
					For index As Integer = 0 To thisReport.DataSet.Tables(0).Rows.Count - 1
						' Each row has its own Try, so a failure leaves that row's Request Type as
						' DBNull and the loop moves on.
						Try
							Dim row As DataRow = thisReport.DataSet.Tables(0).Rows(index)
							' The three flags are joined with commas into one text key. For
							' example, Digital 1, HardCopy 0 and Fax 1 give 1,0,1, which the
							' Select below turns into Digital,Fax.
							Dim val As String = $"{row("Digital")},{row("HardCopy")},{row("Fax")}"
							' Any text not listed, such as a flag other than 0 or 1, falls through
							' and is written unchanged.
							Select Case val
								Case "1,1,1"
									val = "Digital,HardCopy,Fax"
								Case "0,0,0"
									val = ""
								Case "1,1,0"
									val = "Digital,HardCopy"
								Case "1,0,1"
									val = "Digital,Fax"
								Case "0,1,1"
									val = "HardCopy,Fax"
								Case "1,0,0"
									val = "Digital"
								Case "0,1,0"
									val = "HardCopy"
								Case "0,0,1"
									val = "Fax"
							End Select
							row("Request Type") = val
						Catch ex As Exception

						End Try
					Next
				Catch ex As Exception

				End Try

			Case "FBREPORT_FILECHECKOUT"
				NewColumns.Add("ProjectName", My.Resources.BPA_ScheduledReport_FileCheckoutReport_Project)
				NewColumns.Add("FileID", My.Resources.BPA_ScheduledReport_FileCheckoutReport_FileID)

				' Appended after iColCount, so it survives the closing loop as Key Value.
				Dim keyCol As New DataColumn("Key Value", GetType(String))
				thisReport.DataSet.Tables(0).Columns.Add(keyCol)
				Try
					For index As Integer = 0 To thisReport.DataSet.Tables(0).Rows.Count - 1
						Try
							Dim row As DataRow = thisReport.DataSet.Tables(0).Rows(index)
							' KeyField holds a field number naming the data column to read. A
							' KeyField of 2 copies the Field2 value into Key Value.
							Dim keyField = "Field" & row("KeyField").ToString()
							row("Key Value") = row(keyField).ToString()
							' A CheckInUserID of 0 becomes DBNull. This runs after the Key Value
							' copy, so a failure here still keeps that row's Key Value.
							row("CheckInUserID") = IIf(row("CheckInUserID") = 0, DBNull.Value, row("CheckInUserID"))
						Catch ex As Exception

						End Try
					Next
				Catch ex As Exception

				End Try
				' Headers come from resources. These entries can be added after the row loop
				' because the map is only read in the closing pass.
				NewColumns.Add("CheckedOut", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckOutDate)
				NewColumns.Add("CheckedOutToUserName", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckedOutTo)
				NewColumns.Add("CheckedOutByUserName", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckedOutBy)
				NewColumns.Add("CheckedIn", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckInDate)
				NewColumns.Add("CheckInUserID", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckedInUserID)
				NewColumns.Add("CheckedInUserName", My.Resources.BPA_ScheduledReport_FileCheckoutReport_CheckInUserName)

			Case "FBREPORT_SYSTEMUSAGE"
				NewColumns.Add("Project Name", "Project Name")
				NewColumns.Add("Boxes", "Boxes")
				NewColumns.Add("Files", "Files")
				NewColumns.Add("FileTrackingFiles", "File Tracking Files")
				NewColumns.Add("Documents", "Documents")
				NewColumns.Add("TotalFileSize", "Total File Size")

			Case "FBREPORT_USERLOGIN"
				NewColumns.Add("UserID", "User ID")
				NewColumns.Add("UserName", "User Name")
				NewColumns.Add("FullName", "User Full Name")
				NewColumns.Add("SessionID", "Session ID")
				NewColumns.Add("LoginTime", "Login Time")
				NewColumns.Add("IPAddress", "IP Address")
				NewColumns.Add("Activity", "Activity")

			Case "FBREPORT_ONDEMAND_SYSTEMUSAGE"
				NewColumns.Add("ReportDate", "Report Date")
				NewColumns.Add("Imagesize", "Image Size")
				NewColumns.Add("DatabaseSize", "Database Size")
				NewColumns.Add("TotalSize", "Total Size")

			Case "FBREPORT_WORKFLOWSTATUS"
				Try
					' Any failure in this block drops all field columns and the Separator column,
					' but not the fixed entries added after the Try.
					Dim thisProject = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project,
					Convert.ToInt64(thisReport.ReportParms("ProjectID").Value)), Project)
					thisProject.Fields.Fill()

					For Each thisField As Field In thisProject.Fields
						' Only key fields and fields shown on the home page are kept, headed with
						' their number and name; field 3 named Client becomes F3 - Client.
						If thisField.KeyField OrElse thisField.ShowOnHomePage Then
							NewColumns.Add($"Field{thisField.Number}", $"F{thisField.Number} - {thisField.Name}")
						End If
					Next

					' Separator is kept only when the project has separators enabled; otherwise
					' the closing loop deletes that source column.
					If thisProject.EnableSeparators Then
						NewColumns.Add("Separator", "Separator")
					End If
				Catch
				End Try

				NewColumns.Add("Doc Type", "Divider")
				NewColumns.Add("Route Name", "Route Name")
				NewColumns.Add("Step Name", "Step Name")
				NewColumns.Add("Assigned To", "Assigned To")
				NewColumns.Add("Assigned by", "Assigned By")
				NewColumns.Add("Completed", "Completed")
				NewColumns.Add("Due Date", "Due Date")
				NewColumns.Add("UserDisplay Name", "Completed By")
				NewColumns.Add("Comment", "Comment")

				Try
					For index As Integer = 0 To thisReport.DataSet.Tables(0).Rows.Count - 1
						' A failure in a row stops the remaining rules for that row only.
						Try
							Dim row As DataRow = thisReport.DataSet.Tables(0).Rows(index)
							' A non-empty Display Name is prefixed to the route, so Display Name
							' Billing and Route Name Review give Billing - Review.
							row("Route Name") = If(
								String.IsNullOrEmpty(row("Display Name").ToString()),
								row("Route Name").ToString(),
								row("Display Name").ToString() & " - " & row("Route Name").ToString()
							)

							' Business rule to remove the completed by from not completed steps
							If row("Status").ToString() = "Active" Then
								row("UserDisplay Name") = String.Empty
							End If

							' When RouteID is 0 or -1 and the composed route is still empty, the
							' row is labelled Ad-hoc Route.
							If (thisReport.ReportParms("RouteID").Value.ToString() = "0" OrElse thisReport.ReportParms(
					  "RouteID").Value.ToString() = "-1") AndAlso String.IsNullOrEmpty(row("Route Name")) Then
								row("Route Name") = "Ad-hoc Route"
							End If

							' Business rule 
							If String.IsNullOrEmpty(row("Assigned To").ToString()) Then
								row("Assigned To") = "Queue User"
							End If

						Catch ex As Exception

						End Try
					Next
				Catch ex As Exception

				End Try

			Case "FBREPORT_QUEUEDITEMS"
				NewColumns.Add("ProjectName", "Project")
				NewColumns.Add("StepName", "Step Name")
				NewColumns.Add("UserInQueueSteps", "User ID")
				NewColumns.Add("UserName", "User Name")

				' CountOnly 1 keeps a Total Count column. Any other value keeps the per-item Key
				' Value, Separator and Divider columns instead.
				If thisReport.ReportParms("CountOnly").Value.ToString() = "1" Then
					NewColumns.Add("TotalCount", "Total Count")
				Else
					NewColumns.Add("KeyValue", "Key Value")
					NewColumns.Add("Separator", "Separator")
					NewColumns.Add("DividerName", "Divider")
				End If

			Case "FBREPORT_QUEUEPRODUCTIVITY"
				NewColumns.Add("Queue", "Queue")
				NewColumns.Add("NumberOfItems", "Number Of Items")
				NewColumns.Add("AverageTime", "AverageTime")
				NewColumns.Add("MinimumTime", "Minimum Time")
				NewColumns.Add("MaximumTime", "Maximum Time")

			Case "FBREPORT_ASSIGNMENTMANAGEMENT"
				Try
					' As in the other cases, a failed lookup only omits the key field entry, here
					' keyed by the Field{Number} column name.
					Dim thisProject As Project = CType(thisBusiness.GetObjectItem(FBEnumerations.ObjectType.Project,
					Convert.ToInt64(thisReport.ReportParms("ProjectID").Value)), Project)
					thisProject.Fields.Fill()
					NewColumns.Add(String.Format("Field{0}", thisProject.Fields.KeyField.Number), thisProject.Fields.KeyField.Name)
				Catch
				End Try
				NewColumns.Add("Separator", "Separator")
				NewColumns.Add("Doc Type", "Divider")
				NewColumns.Add("Route Name", "Route Name")
				NewColumns.Add("Step Name", "Step Name")
				NewColumns.Add("AssignedTo", "Assigned To")
				NewColumns.Add("Assigned by", "Assigned By")
				NewColumns.Add("Due Date", "Due Date")
				NewColumns.Add("Completed by", "Completed by")
				NewColumns.Add("Comment", "Comment")

				' Holds the assignee text built below. The source Assigned To column carries a
				' user ID, is not mapped and is deleted, while this appended column sits past
				' iColCount and survives the closing loop.
				Dim col As New DataColumn("AssignedTo", GetType(String))
				thisReport.DataSet.Tables(0).Columns.Add(col)
				Try
					For index As Integer = 0 To thisReport.DataSet.Tables(0).Rows.Count - 1
						Try
							Dim row As DataRow = thisReport.DataSet.Tables(0).Rows(index)
							' The ID is converted first, so a row whose Assigned To is empty or
							' not a number throws here and gets none of the rewrites below.
							Dim assigndToID As Long = CType(row("Assigned To").ToString(), Long)

							' ID 0 shows the step as assigned to Queue User; otherwise the stored
							' assignee user name is used.
							If assigndToID = 0 Then
								row("AssignedTo") = "Queue User"
							Else
								row("AssignedTo") = row("Assigned To UserName").ToString()
							End If

							' Business rule to remove the completed by from not completed steps
							If row("Status").ToString() = "Active" Then
								' Completed by is filled from UserDisplay Name unless the step is
								' still Active, so Active steps show no completer.
								row("Completed by") = ""
							Else
								row("Completed by") = row("UserDisplay Name").ToString()
							End If

							row("Route Name") = IIf(
								String.IsNullOrEmpty(row("Display Name").ToString()),
								row("Route Name").ToString(),
								row("Display Name").ToString() & " - " & row("Route Name").ToString()
							)

							If (thisReport.ReportParms("RouteID").Value.ToString() = "0" OrElse thisReport.ReportParms(
					  "RouteID").Value.ToString() = "-1") AndAlso String.IsNullOrEmpty(row("Route Name").ToString()) Then
								row("Route Name") = "Ad-hoc Route"
							End If

						Catch

						End Try
					Next
				Catch
				End Try

			Case "FBREPORT_AUTOMATIONEVENTS"
				NewColumns.Add("ProcessType", "Process Type")
				NewColumns.Add("DisplayName", "Display Name")
				' The exact ReportType text for the 24-hour view switches the Events and
				' DueOrLatency headers to completed and latency wording. Any other or missing
				' value gives the waiting and past-due wording.
				If thisReport.ReportParms IsNot Nothing AndAlso thisReport.ReportParms("ReportType") IsNot Nothing AndAlso
				thisReport.ReportParms("ReportType").Value.Equals("Events completed in last 24 hours") Then
					NewColumns.Add("Events", "Completed Events")
					NewColumns.Add("DueOrLatency", "Max Latency (In Minutes)")
				Else
					NewColumns.Add("Events", "Events Waiting")
					NewColumns.Add("DueOrLatency", "Past Due (In Minutes)")
				End If
				NewColumns.Add("ServerGroupName", "Server Group Name")

			' Sources not listed are returned untouched, without the closing pass.
			Case Else
				Return thisReport.DataSet
		End Select

		Try
			' Walks from the last original column down to index 0, so removing a column only
			' shifts columns already handled.
			For iColumn As Integer = iColCount To 0 Step -1
				If thisReport.Source.ToUpper().Equals("FBREPORT_FILEDESTRUCTION") Then
					If thisReport.DataSet.Tables(0).Columns(iColumn).ColumnName.ToUpper.Equals(NewColumns(iColumn)) Then
						thisReport.DataSet.Tables(0).Columns(iColumn).ColumnName = CType(NewColumns(iColumn), String)
					End If
				End If

				' A column is renamed to its header when its current name is a key and deleted
				' otherwise. The test is exact, so a source column spelled with different case is
				' dropped.
				If NewColumns.ContainsKey(thisReport.DataSet.Tables(0).Columns(iColumn).ColumnName) Then
					thisReport.DataSet.Tables(0).Columns(iColumn).ColumnName =
					  CType(NewColumns(thisReport.DataSet.Tables(0).Columns(iColumn).ColumnName), String)
				Else
					thisReport.DataSet.Tables(0).Columns.Remove(thisReport.DataSet.Tables(0).Columns(iColumn))
				End If
			Next
			' Commits the row edits made above, so the table's rows report no pending changes.
			thisReport.DataSet.Tables(0).AcceptChanges()
		Catch ex As Exception
			' Any failure while renaming or deleting is rethrown as an FBException with
			' Error_None. It wraps the original exception and the Business, which may be Nothing.
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, thisBusiness)
		End Try
		' Returns the same DataSet object the report holds, now edited in place.
		Return thisReport.DataSet
	End Function

End Class
