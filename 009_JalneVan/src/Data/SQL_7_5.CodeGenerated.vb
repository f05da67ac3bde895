' Persists domain objects to SQL Server, calling one stored procedure for each object type from
' the SQL_7_5 data layer, which overrides the save hooks of BaseData. Every save method takes the
' same path. It builds a SqlCommand on the shared MDataConn connection with MCommandTimeout and
' maps each object property to a named input parameter. It then runs the procedure with
' ExecuteReader and, only while the object's key is still 0, copies the key from the first
' returned row back onto the object. The object passed in is changed in place, and the method
' returns its key. Any failure while executing or reading is rethrown as an FBException carrying
' an error code chosen by each method, with the original exception inside.
Imports System.Data.SqlClient

Namespace Data


    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements System.Runtime.Serialization.ISerializable
        Implements Interfaces.iGetAppliedGroup


#Region " Protected Members"


#End Region

#Region "Save Functions"

        ''' <summary>
        ''' Saves an AutomationEvent through FB_AutomationEvent_Save and returns its key. A zero
        ''' AutomationEventID makes the method read the key from the procedure's result. A nonzero
        ''' one is sent as is and returned unchanged, so the same call serves objects with and
        ''' without a key.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AutomationEvent(automationEvent As AutomationEvent) As Long

            ' The Using block disposes only the command. The shared MDataConn connection is
            ' neither opened nor closed here, so it must already be open when this runs. Otherwise
            ' ExecuteReader throws, and the error surfaces as the FBException below.
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                ' With CommandType.StoredProcedure, CommandText is a procedure name and the
                ' parameters are bound by name. The names added below must therefore match the
                ' procedure's parameter names, while the order in which they are added does not
                ' matter.
                command.CommandText = "FB_AutomationEvent_Save"

                ' The key is sent as BigInt, matching a 64-bit key, while the route, step, server
                ' group and server IDs that follow go as Int.
                command.Parameters.Add("AutomationEventID", SqlDbType.BigInt)
                command.Parameters("AutomationEventID").Direction = ParameterDirection.Input
                command.Parameters("AutomationEventID").Value = automationEvent.AutomationEventID

                command.Parameters.Add("RoutedItemID", SqlDbType.Int)
                command.Parameters("RoutedItemID").Direction = ParameterDirection.Input
                command.Parameters("RoutedItemID").Value = automationEvent.RoutedItemID

                command.Parameters.Add("RouteStepID", SqlDbType.Int)
                command.Parameters("RouteStepID").Direction = ParameterDirection.Input
                command.Parameters("RouteStepID").Value = automationEvent.RouteStepID

                command.Parameters.Add("ServerGroupID", SqlDbType.Int)
                command.Parameters("ServerGroupID").Direction = ParameterDirection.Input
                command.Parameters("ServerGroupID").Value = automationEvent.ServerGroupID

                command.Parameters.Add("ServerID", SqlDbType.Int)
                command.Parameters("ServerID").Direction = ParameterDirection.Input
                command.Parameters("ServerID").Value = automationEvent.ServerID

                ' Text-typed parameters carry long strings with no declared size.
                ' OtherInformation, Results and Description are all sent this way.
                command.Parameters.Add("OtherInformation", SqlDbType.Text)
                command.Parameters("OtherInformation").Direction = ParameterDirection.Input
                command.Parameters("OtherInformation").Value = automationEvent.OtherInformation

                command.Parameters.Add("Priority", SqlDbType.Int)
                command.Parameters("Priority").Direction = ParameterDirection.Input
                command.Parameters("Priority").Value = automationEvent.Priority

                ' ExpireDate, StartTime and EndTime are passed exactly as the object holds them.
                ' Unlike the check-in time in SaveObjectItem_Checkout, no value is turned into
                ' DBNull here.
                command.Parameters.Add("ExpireDate", SqlDbType.DateTime)
                command.Parameters("ExpireDate").Direction = ParameterDirection.Input
                command.Parameters("ExpireDate").Value = automationEvent.ExpireDate

                command.Parameters.Add("StartTime", SqlDbType.DateTime)
                command.Parameters("StartTime").Direction = ParameterDirection.Input
                command.Parameters("StartTime").Value = automationEvent.StartTime

                command.Parameters.Add("EndTime", SqlDbType.DateTime)
                command.Parameters("EndTime").Direction = ParameterDirection.Input
                command.Parameters("EndTime").Value = automationEvent.EndTime

                command.Parameters.Add("Status", SqlDbType.Int)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = automationEvent.Status

                ' ParentAutomationEventID is BigInt like the event's own key, so it can hold any
                ' value that AutomationEventID can.
                command.Parameters.Add("ParentAutomationEventID", SqlDbType.BigInt)
                command.Parameters("ParentAutomationEventID").Direction = ParameterDirection.Input
                command.Parameters("ParentAutomationEventID").Value = automationEvent.ParentAutomationEventID

                command.Parameters.Add("Results", SqlDbType.Text)
                command.Parameters("Results").Direction = ParameterDirection.Input
                command.Parameters("Results").Value = automationEvent.Results

                command.Parameters.Add("Description", SqlDbType.Text)
                command.Parameters("Description").Direction = ParameterDirection.Input
                command.Parameters("Description").Value = automationEvent.Description

                Try
                    ' ExecuteReader runs the procedure and opens its first result set. The reader
                    ' is disposed at the end of its Using block, before the command is.
                    Using reader As SqlDataReader = command.ExecuteReader
                        ' The Boolean result of Read is not checked. When the key is already set,
                        ' nothing is read from the row, so a procedure that returns no row is
                        ' harmless in that case. When the key is 0 and no row came back, reading
                        ' the column throws, and that exception is wrapped below.
                        reader.Read()
                        ' Example: a new event with AutomationEventID 0 whose save returns a row
                        ' holding AutomationEventID 905 ends up holding 905, and 905 is returned.
                        ' An event that already has 905 keeps it, whatever the row contains.
                        If automationEvent.AutomationEventID = 0 Then
                            automationEvent.AutomationEventID = reader.Item("AutomationEventID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Any error from running the procedure or reading its result is replaced by an
                    ' FBException with the AutomationEvent commit code. The original is kept as
                    ' the inner exception, so the database message is not lost.
                    Throw New FBException(FBEnumerations.ErrorCodes.AutomationEvent_Commit_Error, ex)
                End Try

            End Using

            ' This is read after the command is disposed, and it is the object's own key, so
            ' callers can use either the return value or the updated object.
            Return automationEvent.AutomationEventID
        End Function

        ''' <summary>
        ''' Saves a Batch through FB_Batch_Save with the same key rule as
        ''' SaveObjectItem_AutomationEvent: a BatchID of 0 is filled from the returned row, and any
        ''' other value is kept.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Batch(batch As Batch) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_Batch_Save"

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = batch.ProjectID

                command.Parameters.Add("BatchID", SqlDbType.Int)
                command.Parameters("BatchID").Direction = ParameterDirection.Input
                command.Parameters("BatchID").Value = batch.BatchID

                command.Parameters.Add("UserID", SqlDbType.Int)
                command.Parameters("UserID").Direction = ParameterDirection.Input
                command.Parameters("UserID").Value = batch.UserID

                command.Parameters.Add("BatchDate", SqlDbType.DateTime)
                command.Parameters("BatchDate").Direction = ParameterDirection.Input
                command.Parameters("BatchDate").Value = batch.BatchDate

                ' BatchName is VarChar with no size given, so SqlClient sizes it from the value
                ' assigned, unlike the fixed sizes used in SaveObjectItem_Box.
                command.Parameters.Add("BatchName", SqlDbType.VarChar)
                command.Parameters("BatchName").Direction = ParameterDirection.Input
                command.Parameters("BatchName").Value = batch.BatchName

                command.Parameters.Add("NumDocs", SqlDbType.Int)
                command.Parameters("NumDocs").Direction = ParameterDirection.Input
                command.Parameters("NumDocs").Value = batch.NumDocs

                ' Status is sent as VarChar here, while the other save methods in this file that
                ' carry a Status send it as Int.
                command.Parameters.Add("Status", SqlDbType.VarChar)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = batch.Status

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' Example: a batch created with BatchID 0 takes the BatchID from the first
                        ' row, say 12, and 12 is returned. Saving it again passes 12 and skips the
                        ' read.
                        If batch.BatchID = 0 Then
                            batch.BatchID = reader.Item("BatchID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Any failure is wrapped with the Batch commit code, including a missing row
                    ' when BatchID was 0.
                    Throw New FBException(FBEnumerations.ErrorCodes.Batch_Commit_Error, ex)
                End Try
            End Using

            Return batch.BatchID
        End Function

        ''' <summary>
        ''' Saves a Box through FB_Box_Save. Several properties map to parameters with other names:
        ''' Name goes to BoxNumber, NameAlt to BoxNumber2, Location to BoxLocation and Year to
        ''' BoxYear. Renaming either side therefore means editing this mapping.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Box(box As Box) As Long

            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_Box_Save"

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = box.ProjectID

                command.Parameters.Add("BoxID", SqlDbType.Int)
                command.Parameters("BoxID").Direction = ParameterDirection.Input
                command.Parameters("BoxID").Value = box.BoxID

                ' BoxNumber, BoxNumber2, BoxLocation, FileBegin and FileEnd are each VarChar with
                ' size 20. With that size set on an input parameter, SqlClient sends at most 20
                ' characters, so a longer value is cut rather than rejected.
                command.Parameters.Add("BoxNumber", SqlDbType.VarChar, 20)
                command.Parameters("BoxNumber").Direction = ParameterDirection.Input
                command.Parameters("BoxNumber").Value = box.Name

                command.Parameters.Add("BoxNumber2", SqlDbType.VarChar, 20)
                command.Parameters("BoxNumber2").Direction = ParameterDirection.Input
                command.Parameters("BoxNumber2").Value = box.NameAlt

                command.Parameters.Add("BoxLocation", SqlDbType.VarChar, 20)
                command.Parameters("BoxLocation").Direction = ParameterDirection.Input
                command.Parameters("BoxLocation").Value = box.Location

                command.Parameters.Add("FileBegin", SqlDbType.VarChar, 20)
                command.Parameters("FileBegin").Direction = ParameterDirection.Input
                command.Parameters("FileBegin").Value = box.FileBegin

                command.Parameters.Add("FileEnd", SqlDbType.VarChar, 20)
                command.Parameters("FileEnd").Direction = ParameterDirection.Input
                command.Parameters("FileEnd").Value = box.FileEnd

                command.Parameters.Add("BoxYear", SqlDbType.Int)
                command.Parameters("BoxYear").Direction = ParameterDirection.Input
                command.Parameters("BoxYear").Value = box.Year

                command.Parameters.Add("Status", SqlDbType.Int)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = box.Status

                ' CheckedOut, CheckedIn, Destruction and Entered are sent unchanged, with none of
                ' the DBNull substitution done in SaveObjectItem_Checkout.
                command.Parameters.Add("CheckedOut", SqlDbType.DateTime)
                command.Parameters("CheckedOut").Direction = ParameterDirection.Input
                command.Parameters("CheckedOut").Value = box.CheckedOut

                command.Parameters.Add("CheckedIn", SqlDbType.DateTime)
                command.Parameters("CheckedIn").Direction = ParameterDirection.Input
                command.Parameters("CheckedIn").Value = box.CheckedIn

                command.Parameters.Add("Destruction", SqlDbType.DateTime)
                command.Parameters("Destruction").Direction = ParameterDirection.Input
                command.Parameters("Destruction").Value = box.Destruction

                command.Parameters.Add("Entered", SqlDbType.DateTime)
                command.Parameters("Entered").Direction = ParameterDirection.Input
                command.Parameters("Entered").Value = box.Entered

                command.Parameters.Add("EnteredBy", SqlDbType.Int)
                command.Parameters("EnteredBy").Direction = ParameterDirection.Input
                command.Parameters("EnteredBy").Value = box.EnteredBy

                ' Comments is Text, so unlike the name and location fields above it has no size
                ' cap.
                command.Parameters.Add("Comments", SqlDbType.Text)
                command.Parameters("Comments").Direction = ParameterDirection.Input
                command.Parameters("Comments").Value = box.Comments

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' BoxID is filled only for a new box. Example: BoxID 0 and a returned
                        ' BoxID of 57 leave box.BoxID at 57, and 57 is returned.
                        If box.BoxID = 0 Then
                            box.BoxID = reader.Item("BoxID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Failures here are wrapped with FBEnumerations.ErrorCodes.Batch_Commit_Error,
                    ' so callers that branch on the error code see a box failure under that code.
                    Throw New FBException(FBEnumerations.ErrorCodes.Batch_Commit_Error, ex)
                End Try

            End Using

            Return box.BoxID
        End Function

        ''' <summary>
        ''' Saves a CAR keyed by CARID and carrying a FileID through FB_CAR_Save. The parameter
        ''' sizes cap Roll and Frame at 20 characters and Divider at 50.
        ''' </summary>
        Public Overrides Function SaveObjectItem_CAR(car As CAR) As Long

            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_CAR_Save"

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = car.FileID

                command.Parameters.Add("CARID", SqlDbType.Int)
                command.Parameters("CARID").Direction = ParameterDirection.Input
                command.Parameters("CARID").Value = car.CARID

                command.Parameters.Add("Roll", SqlDbType.VarChar, 20)
                command.Parameters("Roll").Direction = ParameterDirection.Input
                command.Parameters("Roll").Value = car.Roll

                command.Parameters.Add("Frame", SqlDbType.VarChar, 20)
                command.Parameters("Frame").Direction = ParameterDirection.Input
                command.Parameters("Frame").Value = car.Frame

                command.Parameters.Add("Status", SqlDbType.Int)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = car.Status

                command.Parameters.Add("Divider", SqlDbType.VarChar, 50)
                command.Parameters("Divider").Direction = ParameterDirection.Input
                command.Parameters("Divider").Value = car.Divider

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' Only a CAR with CARID 0 takes its key from the row; a CAR that already
                        ' has a CARID keeps it.
                        If car.CARID = 0 Then
                            car.CARID = reader.Item("CARID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Any failure in executing or reading is wrapped with the CAR commit code.
                    Throw New FBException(FBEnumerations.ErrorCodes.CAR_Commit_Error, ex)
                End Try

            End Using

            Return car.CARID
        End Function

        ''' <summary>
        ''' Saves a ChecklistItem through FB_ChecklistItem_Save. CheckCode is a VarChar of size 2,
        ''' so only two characters of the code reach the procedure.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ChecklistItem(checklistItem As ChecklistItem) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_ChecklistItem_Save"

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = checklistItem.FileID

                command.Parameters.Add("ChecklistItemID", SqlDbType.Int)
                command.Parameters("ChecklistItemID").Direction = ParameterDirection.Input
                command.Parameters("ChecklistItemID").Value = checklistItem.ChecklistItemID

                command.Parameters.Add("CheckCode", SqlDbType.VarChar, 2)
                command.Parameters("CheckCode").Direction = ParameterDirection.Input
                command.Parameters("CheckCode").Value = checklistItem.CheckCode

                command.Parameters.Add("DateCompleted", SqlDbType.DateTime)
                command.Parameters("DateCompleted").Direction = ParameterDirection.Input
                command.Parameters("DateCompleted").Value = checklistItem.DateCompleted

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        If checklistItem.ChecklistItemID = 0 Then
                            ' The new key is read from the column named ChecklistID, not
                            ' ChecklistItemID, so the procedure's result set must expose that
                            ' column name. If it does not, the lookup throws and the save fails
                            ' with the ChecklistItem commit code.
                            checklistItem.ChecklistItemID = reader.Item("ChecklistID")
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.ChecklistItem_Commit_Error, ex)
                End Try

            End Using

            Return checklistItem.ChecklistItemID
        End Function

        ''' <summary>
        ''' Saves a Checkout through FB_Checkout_Save. It is the only method here that changes a
        ''' value before sending it: an unset or 1/1/1990 CheckedIn is sent as SQL NULL instead of a
        ''' date.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Checkout(checkout As Checkout) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_Checkout_Save"

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = checkout.FileID

                command.Parameters.Add("CheckoutID", SqlDbType.Int)
                command.Parameters("CheckoutID").Direction = ParameterDirection.Input
                command.Parameters("CheckoutID").Value = checkout.CheckoutID

                command.Parameters.Add("UserID", SqlDbType.Int)
                command.Parameters("UserID").Direction = ParameterDirection.Input
                command.Parameters("UserID").Value = checkout.UserID

                ' UserID and LoggedInUserID are sent as separate parameters, and CheckInUserID
                ' below is a third, distinct user value. Mixing them up would store the wrong user
                ' without any error.
                command.Parameters.Add("LoggedInUserID", SqlDbType.Int)
                command.Parameters("LoggedInUserID").Direction = ParameterDirection.Input
                command.Parameters("LoggedInUserID").Value = checkout.LoggedInUserID

                command.Parameters.Add("CheckedOut", SqlDbType.DateTime)
                command.Parameters("CheckedOut").Direction = ParameterDirection.Input
                command.Parameters("CheckedOut").Value = checkout.CheckedOut

                command.Parameters.Add("CheckedIn", SqlDbType.DateTime)
                command.Parameters("CheckedIn").Direction = ParameterDirection.Input
                ' Two values count as having no check-in time: Nothing and the date 1/1/1990,
                ' which is compared here in its string form. Both send DBNull.Value, which stores
                ' NULL, and any other value is sent as is.
                If checkout.CheckedIn = Nothing Or checkout.CheckedIn = "1/1/1990" Then
                    command.Parameters("CheckedIn").Value = DBNull.Value
                Else
                    command.Parameters("CheckedIn").Value = checkout.CheckedIn
                End If

                command.Parameters.Add("Container", SqlDbType.VarChar, 50)
                command.Parameters("Container").Direction = ParameterDirection.Input
                command.Parameters("Container").Value = checkout.Container

                ' The object's Reason property is sent as the Description parameter, capped at 255
                ' characters by the parameter size.
                command.Parameters.Add("Description", SqlDbType.VarChar, 255)
                command.Parameters("Description").Direction = ParameterDirection.Input
                command.Parameters("Description").Value = checkout.Reason

                command.Parameters.Add("CheckInUserID", SqlDbType.Int)
                command.Parameters("CheckInUserID").Direction = ParameterDirection.Input
                command.Parameters("CheckInUserID").Value = checkout.CheckInUserID

                command.Parameters.Add("CheckInIP", SqlDbType.VarChar, 50)
                command.Parameters("CheckInIP").Direction = ParameterDirection.Input
                command.Parameters("CheckInIP").Value = checkout.CheckInIP

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' Example: a checkout with CheckoutID 0 gets the CheckoutID from the
                        ' returned row. One already saved, such as CheckoutID 31, is returned as
                        ' 31 without the row being read.
                        If checkout.CheckoutID = 0 Then
                            checkout.CheckoutID = reader.Item("CheckoutID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Every failure, including a missing key column for a new checkout, becomes an
                    ' FBException with the Checkout commit code.
                    Throw New FBException(FBEnumerations.ErrorCodes.Checkout_Commit_Error, ex)
                End Try
            End Using

            Return checkout.CheckoutID
        End Function

        ''' <summary>
        ''' Saves a Dashboard through FB_Dashboard_Save. This includes the four cell widget IDs,
        ''' Cell_1_1 through Cell_2_2, and the filter values, each as its own parameter.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Dashboard(dashboard As Dashboard) As Long
            Using command As SqlCommand = New SqlCommand
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_Dashboard_Save"

                command.Parameters.Add("DashboardID", SqlDbType.Int)
                command.Parameters("DashboardID").Direction = ParameterDirection.Input
                command.Parameters("DashboardID").Value = dashboard.DashboardID

                ' The object's Name property goes to DashboardName, capped at 255 characters.
                command.Parameters.Add("DashboardName", SqlDbType.VarChar, 255)
                command.Parameters("DashboardName").Direction = ParameterDirection.Input
                command.Parameters("DashboardName").Value = dashboard.Name

                command.Parameters.Add("UserID", SqlDbType.Int)
                command.Parameters("UserID").Direction = ParameterDirection.Input
                command.Parameters("UserID").Value = dashboard.UserID

                ' IsGlobal is sent through an Int parameter named Global, so the procedure
                ' receives it as an integer.
                command.Parameters.Add("Global", SqlDbType.Int)
                command.Parameters("Global").Direction = ParameterDirection.Input
                command.Parameters("Global").Value = dashboard.IsGlobal

                command.Parameters.Add("Cell_1_1_WidgetID", SqlDbType.Int)
                command.Parameters("Cell_1_1_WidgetID").Direction = ParameterDirection.Input
                command.Parameters("Cell_1_1_WidgetID").Value = dashboard.Cell_1_1_WidgetID

                command.Parameters.Add("Cell_1_2_WidgetID", SqlDbType.Int)
                command.Parameters("Cell_1_2_WidgetID").Direction = ParameterDirection.Input
                command.Parameters("Cell_1_2_WidgetID").Value = dashboard.Cell_1_2_WidgetID

                command.Parameters.Add("Cell_2_1_WidgetID", SqlDbType.Int)
                command.Parameters("Cell_2_1_WidgetID").Direction = ParameterDirection.Input
                command.Parameters("Cell_2_1_WidgetID").Value = dashboard.Cell_2_1_WidgetID

                command.Parameters.Add("Cell_2_2_WidgetID", SqlDbType.Int)
                command.Parameters("Cell_2_2_WidgetID").Direction = ParameterDirection.Input
                command.Parameters("Cell_2_2_WidgetID").Value = dashboard.Cell_2_2_WidgetID

                ' Filter306090, FilterProjectID, FilterProcessID, FilterFieldNumber and
                ' FilterNumericFieldValue are all Int parameters, so each filter setting is stored
                ' as a number.
                command.Parameters.Add("Filter306090", SqlDbType.Int)
                command.Parameters("Filter306090").Direction = ParameterDirection.Input
                command.Parameters("Filter306090").Value = dashboard.Filter306090

                command.Parameters.Add("FilterProjectID", SqlDbType.Int)
                command.Parameters("FilterProjectID").Direction = ParameterDirection.Input
                command.Parameters("FilterProjectID").Value = dashboard.FilterProjectID

                command.Parameters.Add("FilterProcessID", SqlDbType.Int)
                command.Parameters("FilterProcessID").Direction = ParameterDirection.Input
                command.Parameters("FilterProcessID").Value = dashboard.FilterProcessID

                command.Parameters.Add("FilterFieldNumber", SqlDbType.Int)
                command.Parameters("FilterFieldNumber").Direction = ParameterDirection.Input
                command.Parameters("FilterFieldNumber").Value = dashboard.FilterFieldNumber

                command.Parameters.Add("FilterNumericFieldValue", SqlDbType.Int)
                command.Parameters("FilterNumericFieldValue").Direction = ParameterDirection.Input
                command.Parameters("FilterNumericFieldValue").Value = dashboard.FilterNumericFieldValue

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' Only a new dashboard, one with DashboardID 0, takes its key from the
                        ' returned row; a saved one keeps its DashboardID.
                        If dashboard.DashboardID = 0 Then
                            dashboard.DashboardID = reader.Item("DashboardID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Failures are wrapped with the Dashboard commit code, keeping the original
                    ' exception inside.
                    Throw New FBException(FBEnumerations.ErrorCodes.Dashboard_Commit_Error, ex)
                End Try
            End Using

            Return dashboard.DashboardID
        End Function

        ''' <summary>
        ''' Saves a DataType with only three values: its key, a Name capped at 255 characters and a
        ''' Description sent as Text.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DataType(dataType As DataType) As Long
            Using command As SqlCommand = New SqlCommand
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_DataType_Save"

                command.Parameters.Add("DataTypeID", SqlDbType.Int)
                command.Parameters("DataTypeID").Direction = ParameterDirection.Input
                command.Parameters("DataTypeID").Value = dataType.DataTypeID

                command.Parameters.Add("Name", SqlDbType.VarChar, 255)
                command.Parameters("Name").Direction = ParameterDirection.Input
                command.Parameters("Name").Value = dataType.Name

                command.Parameters.Add("Description", SqlDbType.Text)
                command.Parameters("Description").Direction = ParameterDirection.Input
                command.Parameters("Description").Value = dataType.Description

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' A DataTypeID of 0 is replaced by the key the procedure returns. Example:
                        ' if the row holds DataTypeID 8, both the object and the return value
                        ' become 8.
                        If dataType.DataTypeID = 0 Then
                            dataType.DataTypeID = reader.Item("DataTypeID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Any failure in executing or reading is wrapped with the DataType commit
                    ' code.
                    Throw New FBException(FBEnumerations.ErrorCodes.DataType_Commit_Error, ex)
                End Try
            End Using

            Return dataType.DataTypeID
        End Function

        ''' <summary>
        ''' Saves a DevKeyMonitoring record through FB_DevKeyMonitoring_Save. It sends an entity
        ''' type and entity ID, an action ID, a count of records returned, and the filter and
        ''' traffic header text.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DevKeyMonitoring(devKeyMonitoring As DevKeyMonitoring) As Long
            Using command As SqlCommand = New SqlCommand
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_DevKeyMonitoring_Save"

                command.Parameters.Add("DevKeyMonitoringID", SqlDbType.Int)
                command.Parameters("DevKeyMonitoringID").Direction = ParameterDirection.Input
                command.Parameters("DevKeyMonitoringID").Value = devKeyMonitoring.DevKeyMonitoringID

                command.Parameters.Add("EntityTypeID", SqlDbType.Int)
                command.Parameters("EntityTypeID").Direction = ParameterDirection.Input
                command.Parameters("EntityTypeID").Value = devKeyMonitoring.EntityTypeID

                command.Parameters.Add("EntityID", SqlDbType.Int)
                command.Parameters("EntityID").Direction = ParameterDirection.Input
                command.Parameters("EntityID").Value = devKeyMonitoring.EntityID

                command.Parameters.Add("ActionID", SqlDbType.Int)
                command.Parameters("ActionID").Direction = ParameterDirection.Input
                command.Parameters("ActionID").Value = devKeyMonitoring.ActionID

                command.Parameters.Add("RecordsReturned", SqlDbType.Int)
                command.Parameters("RecordsReturned").Direction = ParameterDirection.Input
                command.Parameters("RecordsReturned").Value = devKeyMonitoring.RecordsReturned

                ' Filter is capped at 2048 characters and TrafficHeader at 128, and longer values
                ' are cut to those sizes when sent.
                command.Parameters.Add("Filter", SqlDbType.VarChar, 2048)
                command.Parameters("Filter").Direction = ParameterDirection.Input
                command.Parameters("Filter").Value = devKeyMonitoring.Filter

                command.Parameters.Add("TrafficHeader", SqlDbType.VarChar, 128)
                command.Parameters("TrafficHeader").Direction = ParameterDirection.Input
                command.Parameters("TrafficHeader").Value = devKeyMonitoring.TrafficHeader

                Try
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        ' As in the other save methods, a nonzero DevKeyMonitoringID is kept and
                        ' the row is never read.
                        If devKeyMonitoring.DevKeyMonitoringID = 0 Then
                            devKeyMonitoring.DevKeyMonitoringID = reader.Item("DevKeyMonitoringID")
                        End If
                    End Using
                Catch ex As Exception
                    ' Any failure is wrapped with the DevKeyMonitoring commit code, keeping the
                    ' original exception inside.
                    Throw New FBException(FBEnumerations.ErrorCodes.DevKeyMonitoring_Commit_Error, ex)
                End Try
            End Using

            ' The key returned is read from the object after the command is disposed. It is the
            ' value taken from the row when the key was 0, and the key passed in otherwise.
            Return devKeyMonitoring.DevKeyMonitoringID
        End Function


#End Region

    End Class

End Namespace
