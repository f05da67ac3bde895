' Saves workflow routing objects to the database: routed items, route steps, step checklists, step
' tasks, scopes and search portal access codes. Each save builds a stored-procedure command on the
' class-wide connection MDataConn with timeout MCommandTimeout, adds one input parameter per
' object property, and runs it with ExecuteReader. When the object's ID is zero, the ID from the
' first result row is written back onto the object, and that ID is returned. Every failure is
' wrapped in an FBException with a type-specific error code, except one SQL message on routed
' items, which becomes a NonLoggableException. Option Strict Off lets the untyped reader values be
' assigned straight to the typed ID properties.
Option Strict Off

Imports System.Runtime.Serialization
Imports log4net
Imports JalneVan.Utility
Imports JalneVan.Interfaces


Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable
    Implements iGetAppliedGroup

#Region " Object Save Methods "

    ''' <summary>
    ''' Saves a routed item through FB_RoutedItem_Save and returns its ID. The item is changed in
    ''' place: a zero ID is replaced by the one in the result row, and RoutePathID is refreshed from
    ''' that row on every save that returns one. Callers holding the object therefore see the stored
    ''' values after the call.
    ''' </summary>
    Public Overrides Function SaveObjectItem_RoutedItem(ByVal routedItem As RoutedItem) As Long

        ' Using disposes the command on both return and throw. MDataConn is not disposed and is
        ' never opened here, so it must already be open before any save in this class runs.
        Using objSQLComm As New SqlClient.SqlCommand()

            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            ' With CommandType.StoredProcedure, CommandText is read as a procedure name. Each
            ' Parameters.Add below creates a named input that must match a parameter the procedure
            ' declares.
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_RoutedItem_Save"


            objSQLComm.Parameters.Add("DocumentRouteID", SqlDbType.Int)
            objSQLComm.Parameters("DocumentRouteID").Direction = ParameterDirection.Input
            ' The property names and the procedure's names differ: RoutedItemID is sent as
            ' DocumentRouteID, and RoutedObjectID as DocumentID.
            objSQLComm.Parameters("DocumentRouteID").Value = routedItem.RoutedItemID


            objSQLComm.Parameters.Add("DocumentID", SqlDbType.Int)
            objSQLComm.Parameters("DocumentID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("DocumentID").Value = routedItem.RoutedObjectID

            objSQLComm.Parameters.Add("UserID", SqlDbType.Int)
            objSQLComm.Parameters("UserID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UserID").Value = routedItem.UserID

            objSQLComm.Parameters.Add("ByUserID", SqlDbType.Int)
            objSQLComm.Parameters("ByUserID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ByUserID").Value = routedItem.ByUserID

            ' Comment is sent as Text with no declared length, so a note of any size passes
            ' through unchanged.
            objSQLComm.Parameters.Add("Comment", SqlDbType.Text)
            objSQLComm.Parameters("Comment").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Comment").Value = routedItem.Comment

            objSQLComm.Parameters.Add("Status", SqlDbType.Int)
            objSQLComm.Parameters("Status").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Status").Value = routedItem.Status

            ' SmallDateTime keeps only whole minutes and covers 1900 through June 2079. Seconds
            ' are rounded away, and a date outside that range fails when the command executes,
            ' which surfaces as Route_Commit_Error.
            objSQLComm.Parameters.Add("Completed", SqlDbType.SmallDateTime)
            objSQLComm.Parameters("Completed").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Completed").Value = routedItem.Completed

            objSQLComm.Parameters.Add("DueDate", SqlDbType.SmallDateTime)
            objSQLComm.Parameters("DueDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("DueDate").Value = routedItem.DueDate

            objSQLComm.Parameters.Add("RouteStepID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepID").Value = routedItem.RouteStepID

            objSQLComm.Parameters.Add("RoutePathID", SqlDbType.Int)
            objSQLComm.Parameters("RoutePathID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RoutePathID").Value = routedItem.RoutePathID

            objSQLComm.Parameters.Add("CallingDocRouteID", SqlDbType.Int)
            objSQLComm.Parameters("CallingDocRouteID").Direction = ParameterDirection.Input
            ' The calling, sibling and parent values hold other routed items' DocumentRouteID
            ' numbers. They are passed exactly as the caller set them.
            objSQLComm.Parameters("CallingDocRouteID").Value = routedItem.CallingRoutedItemID

            objSQLComm.Parameters.Add("SiblingDocRouteID", SqlDbType.Int)
            objSQLComm.Parameters("SiblingDocRouteID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("SiblingDocRouteID").Value = routedItem.SiblingRoutedItemID

            objSQLComm.Parameters.Add("ParentDocRouteID", SqlDbType.Int)
            objSQLComm.Parameters("ParentDocRouteID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ParentDocRouteID").Value = routedItem.ParentRoutedItemID

            objSQLComm.Parameters.Add("OriginatorID", SqlDbType.Int)
            objSQLComm.Parameters("OriginatorID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("OriginatorID").Value = routedItem.OriginatorID

            objSQLComm.Parameters.Add("StartDate", SqlDbType.SmallDateTime)
            objSQLComm.Parameters("StartDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StartDate").Value = routedItem.StartDate

            objSQLComm.Parameters.Add("FinalStep", SqlDbType.Int)
            objSQLComm.Parameters("FinalStep").Direction = ParameterDirection.Input
            objSQLComm.Parameters("FinalStep").Value = routedItem.FinalStep

            objSQLComm.Parameters.Add("RouteWait", SqlDbType.Int)
            objSQLComm.Parameters("RouteWait").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteWait").Value = routedItem.RouteWait

            objSQLComm.Parameters.Add("Direction", SqlDbType.Int)
            objSQLComm.Parameters("Direction").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Direction").Value = routedItem.Direction

            objSQLComm.Parameters.Add("ProcessFlag", SqlDbType.Int)
            objSQLComm.Parameters("ProcessFlag").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ProcessFlag").Value = routedItem.ProcessFlag

            objSQLComm.Parameters.Add("ProcessDate", SqlDbType.SmallDateTime)
            objSQLComm.Parameters("ProcessDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ProcessDate").Value = routedItem.ProcessDate

            objSQLComm.Parameters.Add("ItemType", SqlDbType.Int)
            objSQLComm.Parameters("ItemType").Direction = ParameterDirection.Input
            ' RoutedObjectType is sent under the procedure's name ItemType.
            objSQLComm.Parameters("ItemType").Value = routedItem.RoutedObjectType

            objSQLComm.Parameters.Add("StreamGUID", SqlDbType.VarChar, 100)
            objSQLComm.Parameters("StreamGUID").Direction = ParameterDirection.Input
            ' The stream identifier is turned into its string form and sent as text in a
            ' VarChar(100) parameter.
            objSQLComm.Parameters("StreamGUID").Value = routedItem.StreamGUID.ToString

            objSQLComm.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepTaskID").Value = routedItem.RouteStepTaskID

            objSQLComm.Parameters.Add("CompletedStepTaskID", SqlDbType.Int)
            objSQLComm.Parameters("CompletedStepTaskID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("CompletedStepTaskID").Value = routedItem.CompletedStepTaskID


            'Protect against assigning the same item to the same user without it being completed.
            Try
                ' Only the first row of the procedure's first result set is read. Any further rows
                ' or result sets are ignored.
                Using myDB = objSQLComm.ExecuteReader

                    ' If the procedure returns no row, the item keeps its incoming ID and
                    ' RoutePathID. A new item with ID zero then comes back with zero as the return
                    ' value.
                    If myDB.HasRows Then
                        myDB.Read()
                        If routedItem.RoutedItemID = 0 Then
                            routedItem.RoutedItemID = myDB("DocumentRouteID")
                        End If
                        ' Unlike the ID, RoutePathID is overwritten even when the item already had
                        ' an ID. The value from the database wins over whatever the caller set.
                        routedItem.RoutePathID = myDB("RoutePathID")

                    Else

                        myDB.Close()
                    End If

                End Using

            Catch ex As SqlClient.SqlException
                ' A SqlException counts as a duplicate assignment only when its whole message text
                ' equals this string exactly. It is then rethrown as a NonLoggableException with
                ' the unable-to-assign code and a resource message, and the SQL exception is not
                ' attached. Every other SQL error is wrapped as a general route commit error with
                ' the original as inner exception.
                If ex.Message.Equals("86029") Then
                    Throw New NonLoggableException(FBEnumerations.ErrorCodes.Route_Commit_Error_UnableToAssign, New Exception(My.Resources.Workflow_ErrorMsg_Duplicate_QueuedItemAssignment))
                Else
                    Throw New FBException(FBEnumerations.ErrorCodes.Route_Commit_Error, ex)
                End If
            Catch ex As Exception
                ' Non-SQL failures, such as a closed connection or a result value that cannot
                ' convert to the property type, also end as Route_Commit_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.Route_Commit_Error, ex)
            End Try

            ' Returns the item's ID after the save. That is the new ID when an insert returned a
            ' row, and otherwise the ID the caller supplied.
            Return routedItem.RoutedItemID

        End Using

    End Function

    ''' <summary>
    ''' Saves a route step's definition through FB_RouteStep_Save, sending one input parameter per
    ''' step setting. Returns the step's ID, and assigns the database's ID onto the step when it
    ''' arrives as zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_RouteStep(ByVal routeStep As RouteStep) As Long

        Using objSQLComm As New SqlClient.SqlCommand()

            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_RouteStep_Save"

            objSQLComm.Parameters.Add("RouteStepID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepID").Value = routeStep.RouteStepID

            objSQLComm.Parameters.Add("RouteID", SqlDbType.Int)
            objSQLComm.Parameters("RouteID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteID").Value = routeStep.RouteID

            objSQLComm.Parameters.Add("StepNumber", SqlDbType.Int)
            objSQLComm.Parameters("StepNumber").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StepNumber").Value = routeStep.StepNumber

            objSQLComm.Parameters.Add("UserID", SqlDbType.Int)
            objSQLComm.Parameters("UserID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UserID").Value = routeStep.UserID

            ' Step names go out as VarChar(50). SqlClient cuts an input string longer than the
            ' parameter's Size down to that Size, so anything past 50 characters is dropped
            ' without an error.
            objSQLComm.Parameters.Add("StepName", SqlDbType.VarChar, 50)
            objSQLComm.Parameters("StepName").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StepName").Value = routeStep.Name

            objSQLComm.Parameters.Add("DueDays", SqlDbType.Int)
            objSQLComm.Parameters("DueDays").Direction = ParameterDirection.Input
            objSQLComm.Parameters("DueDays").Value = routeStep.DueDays

            objSQLComm.Parameters.Add("StepPercent", SqlDbType.Int)
            objSQLComm.Parameters("StepPercent").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StepPercent").Value = routeStep.StepPercent

            objSQLComm.Parameters.Add("NumProcessed", SqlDbType.Int)
            objSQLComm.Parameters("NumProcessed").Direction = ParameterDirection.Input
            objSQLComm.Parameters("NumProcessed").Value = routeStep.NumProcessed

            objSQLComm.Parameters.Add("NextRouteID", SqlDbType.Int)
            objSQLComm.Parameters("NextRouteID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("NextRouteID").Value = routeStep.NextRouteID

            ' UserList, FieldNumber, UpdateFieldValue, the prompts, IDCode and Description are
            ' limited to 250 characters each in the same way.
            objSQLComm.Parameters.Add("UserList", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("UserList").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UserList").Value = routeStep.UserList

            objSQLComm.Parameters.Add("StepType", SqlDbType.Int)
            objSQLComm.Parameters("StepType").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StepType").Value = routeStep.StepType

            objSQLComm.Parameters.Add("FieldNumber", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("FieldNumber").Direction = ParameterDirection.Input
            objSQLComm.Parameters("FieldNumber").Value = routeStep.FieldNumber

            ' FieldValue is this method's only Text parameter, so unlike the VarChar settings
            ' around it, it has no declared length.
            objSQLComm.Parameters.Add("FieldValue", SqlDbType.Text)
            objSQLComm.Parameters("FieldValue").Direction = ParameterDirection.Input
            objSQLComm.Parameters("FieldValue").Value = routeStep.FieldValue

            objSQLComm.Parameters.Add("UpdateFieldNumber", SqlDbType.Int)
            objSQLComm.Parameters("UpdateFieldNumber").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UpdateFieldNumber").Value = routeStep.UpdateFieldNumber

            objSQLComm.Parameters.Add("UpdateFieldValue", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("UpdateFieldValue").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UpdateFieldValue").Value = routeStep.UpdateFieldValue

            objSQLComm.Parameters.Add("RouteDirection", SqlDbType.Int)
            objSQLComm.Parameters("RouteDirection").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteDirection").Value = routeStep.RouteDirection

            objSQLComm.Parameters.Add("SetNextDueDate", SqlDbType.Int)
            objSQLComm.Parameters("SetNextDueDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("SetNextDueDate").Value = routeStep.SetNextDueDate

            objSQLComm.Parameters.Add("DueHours", SqlDbType.Int)
            objSQLComm.Parameters("DueHours").Direction = ParameterDirection.Input
            objSQLComm.Parameters("DueHours").Value = routeStep.DueHours

            objSQLComm.Parameters.Add("StatusFlag", SqlDbType.Int)
            objSQLComm.Parameters("StatusFlag").Direction = ParameterDirection.Input
            objSQLComm.Parameters("StatusFlag").Value = routeStep.StatusFlag

            objSQLComm.Parameters.Add("RouteWait", SqlDbType.Int)
            objSQLComm.Parameters("RouteWait").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteWait").Value = routeStep.RouteWait

            objSQLComm.Parameters.Add("DueField", SqlDbType.Int)
            objSQLComm.Parameters("DueField").Direction = ParameterDirection.Input
            objSQLComm.Parameters("DueField").Value = routeStep.DueField

            objSQLComm.Parameters.Add("NotifyEmail", SqlDbType.Int)
            objSQLComm.Parameters("NotifyEmail").Direction = ParameterDirection.Input
            objSQLComm.Parameters("NotifyEmail").Value = routeStep.NotifyEmail

            objSQLComm.Parameters.Add("RejectToStep", SqlDbType.Int)
            objSQLComm.Parameters("RejectToStep").Direction = ParameterDirection.Input
            ' RejectToStep, NextRouteID and the other numeric settings are sent as given. This
            ' method applies no range or existence check to them.
            objSQLComm.Parameters("RejectToStep").Value = routeStep.RejectToStep

            objSQLComm.Parameters.Add("PromptComplete", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("PromptComplete").Direction = ParameterDirection.Input
            objSQLComm.Parameters("PromptComplete").Value = routeStep.PromptComplete

            objSQLComm.Parameters.Add("PromptReject", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("PromptReject").Direction = ParameterDirection.Input
            objSQLComm.Parameters("PromptReject").Value = routeStep.PromptReject

            objSQLComm.Parameters.Add("PromptUser", SqlDbType.Int)
            objSQLComm.Parameters("PromptUser").Direction = ParameterDirection.Input
            objSQLComm.Parameters("PromptUser").Value = routeStep.PromptUser

            objSQLComm.Parameters.Add("ShowButtonComplete", SqlDbType.Int)
            objSQLComm.Parameters("ShowButtonComplete").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ShowButtonComplete").Value = routeStep.ShowButtonComplete

            objSQLComm.Parameters.Add("ShowButtonReject", SqlDbType.Int)
            objSQLComm.Parameters("ShowButtonReject").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ShowButtonReject").Value = routeStep.ShowButtonReject

            objSQLComm.Parameters.Add("ShowButtonReassign", SqlDbType.Int)
            objSQLComm.Parameters("ShowButtonReassign").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ShowButtonReassign").Value = routeStep.ShowButtonReassign

            objSQLComm.Parameters.Add("VotePercent", SqlDbType.Int)
            objSQLComm.Parameters("VotePercent").Direction = ParameterDirection.Input
            objSQLComm.Parameters("VotePercent").Value = routeStep.VotePercent

            objSQLComm.Parameters.Add("VoteWaitForAll", SqlDbType.Int)
            objSQLComm.Parameters("VoteWaitForAll").Direction = ParameterDirection.Input
            objSQLComm.Parameters("VoteWaitForAll").Value = routeStep.VoteWaitForAll

            objSQLComm.Parameters.Add("IDCode", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("IDCode").Direction = ParameterDirection.Input
            objSQLComm.Parameters("IDCode").Value = routeStep.IDCode

            objSQLComm.Parameters.Add("Authenticate", SqlDbType.Int)
            objSQLComm.Parameters("Authenticate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Authenticate").Value = routeStep.Authenticate

            objSQLComm.Parameters.Add("Description", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("Description").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Description").Value = routeStep.Description

            objSQLComm.Parameters.Add("QueueItemsSortOrder", SqlDbType.Int)
            objSQLComm.Parameters("QueueItemsSortOrder").Direction = ParameterDirection.Input
            objSQLComm.Parameters("QueueItemsSortOrder").Value = routeStep.QueueItemsSortOrder

            Try
                Using myDB = objSQLComm.ExecuteReader
                    ' The result of Read is not tested. If no row comes back, a new step with ID
                    ' zero fails on the column lookup below and is reported as
                    ' RouteStep_Commit_Error. A step that already has an ID simply keeps it.
                    myDB.Read()
                    If routeStep.RouteStepID = 0 Then
                        ' The ID is assigned to the caller's own object, so any later save of that
                        ' instance sends this ID as RouteStepID.
                        routeStep.RouteStepID = myDB("RouteStepID")
                    End If
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.RouteStep_Commit_Error, ex)
            End Try

            ' Returns the step's ID whether it was supplied by the caller or just assigned from
            ' the result row.
            Return routeStep.RouteStepID
        End Using

    End Function


    ''' <summary>
    ''' Saves one checklist entry through FB_RouteStepChecklist_Save. The entry carries both a step
    ''' ID and a task ID, plus ChecklistOrder for its position. Returns the entry's ID, filled from
    ''' the result row when it arrives as zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklist) As Long

        Using objSQLComm As New SqlClient.SqlCommand()

            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_RouteStepChecklist_Save"

            objSQLComm.Parameters.Add("RouteStepChecklistID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepChecklistID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepChecklistID").Value = routeStepChecklist.RouteStepChecklistID

            objSQLComm.Parameters.Add("RouteStepID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepID").Value = routeStepChecklist.RouteStepID

            objSQLComm.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepTaskID").Value = routeStepChecklist.RouteStepTaskID

            objSQLComm.Parameters.Add("ChecklistOrder", SqlDbType.Int)
            objSQLComm.Parameters("ChecklistOrder").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ChecklistOrder").Value = routeStepChecklist.ChecklistOrder

            ' Description allows up to 2000 characters, while Name is cut at 50.
            objSQLComm.Parameters.Add("Description", SqlDbType.VarChar, 2000)
            objSQLComm.Parameters("Description").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Description").Value = routeStepChecklist.Description

            objSQLComm.Parameters.Add("Name", SqlDbType.VarChar, 50)
            objSQLComm.Parameters("Name").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Name").Value = routeStepChecklist.Name

            objSQLComm.Parameters.Add("Required", SqlDbType.Int)
            objSQLComm.Parameters("Required").Direction = ParameterDirection.Input
            ' Required is sent as an Int, so the procedure receives whatever integer the property
            ' holds, not only 0 or 1.
            objSQLComm.Parameters("Required").Value = routeStepChecklist.Required


            Try
                Using myDB = objSQLComm.ExecuteReader
                    ' As with steps, an empty result matters only when the ID is zero. In that
                    ' case the column lookup fails inside the Try and is wrapped below.
                    myDB.Read()
                    If routeStepChecklist.RouteStepChecklistID = 0 Then
                        routeStepChecklist.RouteStepChecklistID = myDB("RouteStepChecklistID")
                    End If
                End Using

            Catch ex As Exception
                ' Checklist failures use RouteStepTask_Commit_Error, the same code task saves use.
                ' Callers cannot tell the two apart by error code alone.
                Throw New FBException(FBEnumerations.ErrorCodes.RouteStepTask_Commit_Error, ex)
            End Try

            Return routeStepChecklist.RouteStepChecklistID

        End Using

    End Function

    ''' <summary>
    ''' Saves a route step task through FB_RouteStepTask_Save and returns its ID. The same zero-ID
    ''' write-back as the other saves applies.
    ''' </summary>
    Public Overrides Function SaveObjectItem_RouteStepTask(ByVal routeStepTask As RouteStepTask) As Long

        Using objSQLComm As New SqlClient.SqlCommand()

            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_RouteStepTask_Save"

            objSQLComm.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepTaskID").Value = routeStepTask.RouteStepTaskID

            objSQLComm.Parameters.Add("RouteStepID", SqlDbType.Int)
            objSQLComm.Parameters("RouteStepID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("RouteStepID").Value = routeStepTask.RouteStepID

            objSQLComm.Parameters.Add("ChildRouteID", SqlDbType.Int)
            objSQLComm.Parameters("ChildRouteID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ChildRouteID").Value = routeStepTask.ChildRouteID

            objSQLComm.Parameters.Add("Description", SqlDbType.VarChar, 50)
            objSQLComm.Parameters("Description").Direction = ParameterDirection.Input
            ' The task's Name property fills the procedure's Description parameter. No separate
            ' description value is sent.
            objSQLComm.Parameters("Description").Value = routeStepTask.Name

            objSQLComm.Parameters.Add("IconNumber", SqlDbType.Int)
            objSQLComm.Parameters("IconNumber").Direction = ParameterDirection.Input
            objSQLComm.Parameters("IconNumber").Value = routeStepTask.IconNumber

            objSQLComm.Parameters.Add("TaskOrder", SqlDbType.Int)
            objSQLComm.Parameters("TaskOrder").Direction = ParameterDirection.Input
            objSQLComm.Parameters("TaskOrder").Value = routeStepTask.TaskOrder

            objSQLComm.Parameters.Add("ActionType", SqlDbType.Int)
            objSQLComm.Parameters("ActionType").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ActionType").Value = routeStepTask.ActionType

            objSQLComm.Parameters.Add("ActionNum", SqlDbType.Int)
            objSQLComm.Parameters("ActionNum").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ActionNum").Value = routeStepTask.ActionNum

            objSQLComm.Parameters.Add("AutoStep", SqlDbType.Int)
            objSQLComm.Parameters("AutoStep").Direction = ParameterDirection.Input
            objSQLComm.Parameters("AutoStep").Value = routeStepTask.AutoStep

            objSQLComm.Parameters.Add("Caption", SqlDbType.VarChar, 50)
            objSQLComm.Parameters("Caption").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Caption").Value = routeStepTask.Caption

            objSQLComm.Parameters.Add("AutoNum", SqlDbType.Int)
            objSQLComm.Parameters("AutoNum").Direction = ParameterDirection.Input
            objSQLComm.Parameters("AutoNum").Value = routeStepTask.AutoNum

            ' A Size of -1 declares VarChar(max), so the user picker filter has no length cap,
            ' unlike the 50- and 250-character fields around it.
            objSQLComm.Parameters.Add("UserPickerFilter", SqlDbType.VarChar, -1)
            objSQLComm.Parameters("UserPickerFilter").Direction = ParameterDirection.Input
            objSQLComm.Parameters("UserPickerFilter").Value = routeStepTask.UserPickerFilter

            objSQLComm.Parameters.Add("Prompt", SqlDbType.VarChar, 250)
            objSQLComm.Parameters("Prompt").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Prompt").Value = routeStepTask.Prompt

            ' PromptForNotes is the only Bit parameter in these saves, so SQL Server stores it as
            ' 0 or 1.
            objSQLComm.Parameters.Add("PromptForNotes", SqlDbType.Bit)
            objSQLComm.Parameters("PromptForNotes").Direction = ParameterDirection.Input
            objSQLComm.Parameters("PromptForNotes").Value = routeStepTask.PromptForNotes

            Try
                Using myDB = objSQLComm.ExecuteReader
                    myDB.Read()
                    If routeStepTask.RouteStepTaskID = 0 Then
                        ' When the task is new, its database ID is read from the RouteStepTaskID
                        ' column of the first result row.
                        routeStepTask.RouteStepTaskID = myDB("RouteStepTaskID")
                    End If
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.RouteStepTask_Commit_Error, ex)
            End Try

            Return routeStepTask.RouteStepTaskID

        End Using

    End Function

    ''' <summary>
    ''' Saves a scope record through FB_Scope_Save, sending its ID, name, object type and active
    ''' flag. Returns the scope's ID, taking the new one from the result row when the scope's ID is
    ''' zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Scope(ByVal scope As Scope) As Long

        Using objSQLComm As New SqlClient.SqlCommand()

            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_Scope_Save"


            objSQLComm.Parameters.Add("ScopeID", SqlDbType.Int)
            objSQLComm.Parameters("ScopeID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ScopeID").Value = scope.ScopeID

            objSQLComm.Parameters.Add("ScopeName", SqlDbType.VarChar, 200)
            objSQLComm.Parameters("ScopeName").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ScopeName").Value = scope.ScopeName

            objSQLComm.Parameters.Add("ObjectType", SqlDbType.Int)
            objSQLComm.Parameters("ObjectType").Direction = ParameterDirection.Input
            ' ScopeObjectType is sent under the name ObjectType, and Active goes as an Int.
            objSQLComm.Parameters("ObjectType").Value = scope.ScopeObjectType

            objSQLComm.Parameters.Add("Active", SqlDbType.Int)
            objSQLComm.Parameters("Active").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Active").Value = scope.Active

            Try
                Using myDB = objSQLComm.ExecuteReader
                    myDB.Read()
                    If scope.ScopeID = 0 Then
                        scope.ScopeID = myDB("ScopeID")
                    End If
                End Using

            Catch ex As Exception
                ' Any failure, whether from SQL or from reading the result, is rethrown as
                ' Scope_Commit_Error with the original as inner exception.
                Throw New FBException(FBEnumerations.ErrorCodes.Scope_Commit_Error, ex)
            End Try

            Return scope.ScopeID

        End Using

    End Function

    ''' <summary>
    ''' Saves a search portal access code through FB_SearchPortalAccessCode_Save, sending its
    ''' project, status, code text, note and two dates. Returns the record's ID, filled from the
    ''' result row when it arrives as zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_SearchPortalAccessCode(ByVal searchPortalAccessCode As SearchPortalAccessCode) As Long
        Using objSQLComm As New SqlClient.SqlCommand()
            objSQLComm.Connection = MDataConn
            objSQLComm.CommandTimeout = MCommandTimeout
            objSQLComm.CommandType = CommandType.StoredProcedure
            objSQLComm.CommandText = "FB_SearchPortalAccessCode_Save"


            objSQLComm.Parameters.Add("SearchPortalAccessCodeId", SqlDbType.Int)
            objSQLComm.Parameters("SearchPortalAccessCodeId").Direction = ParameterDirection.Input
            objSQLComm.Parameters("SearchPortalAccessCodeId").Value = searchPortalAccessCode.SearchPortalAccessCodeID

            objSQLComm.Parameters.Add("ProjectID", SqlDbType.Int)
            objSQLComm.Parameters("ProjectID").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ProjectID").Value = searchPortalAccessCode.ProjectID

            objSQLComm.Parameters.Add("Status", SqlDbType.Int)
            objSQLComm.Parameters("Status").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Status").Value = searchPortalAccessCode.Status

            objSQLComm.Parameters.Add("Code", SqlDbType.VarChar, 50)
            objSQLComm.Parameters("Code").Direction = ParameterDirection.Input
            ' The code text is limited to 50 characters and the note to 255. Longer values are cut
            ' to those sizes when sent.
            objSQLComm.Parameters("Code").Value = searchPortalAccessCode.Code

            objSQLComm.Parameters.Add("Note", SqlDbType.VarChar, 255)
            objSQLComm.Parameters("Note").Direction = ParameterDirection.Input
            objSQLComm.Parameters("Note").Value = searchPortalAccessCode.Note

            ' These two dates use DateTime rather than the SmallDateTime of the routing saves.
            ' Seconds and fractions of a second are kept, and dates back to 1753 are accepted.
            objSQLComm.Parameters.Add("CreatedDate", SqlDbType.DateTime)
            objSQLComm.Parameters("CreatedDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("CreatedDate").Value = searchPortalAccessCode.CreatedDate

            objSQLComm.Parameters.Add("ExpireDate", SqlDbType.DateTime)
            objSQLComm.Parameters("ExpireDate").Direction = ParameterDirection.Input
            objSQLComm.Parameters("ExpireDate").Value = searchPortalAccessCode.ExpireDate

            Try
                Using myDB = objSQLComm.ExecuteReader
                    myDB.Read()
                    If searchPortalAccessCode.SearchPortalAccessCodeID = 0 Then
                        ' The column is looked up as SearchPortalAccessCodeID, while the input
                        ' parameter above is spelled with a lower-case d.
                        searchPortalAccessCode.SearchPortalAccessCodeID = myDB("SearchPortalAccessCodeID")
                    End If
                End Using
            Catch ex As Exception
                ' Failures, including a missing result row for a new record, are wrapped as
                ' SearchPortalAccessCode_Commit_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.SearchPortalAccessCode_Commit_Error, ex)
            End Try

            Return searchPortalAccessCode.SearchPortalAccessCodeID
        End Using
    End Function

#End Region

End Class
End Namespace
