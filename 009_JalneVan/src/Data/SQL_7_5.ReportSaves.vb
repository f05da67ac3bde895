' Saves records, record notifications, reasons, reports with their parameters and sort entries,
' requests and routes. Each method copies an object's fields into named input parameters of one
' stored procedure per type and runs it on the class's shared connection MDataConn, with timeout
' MCommandTimeout. Every method takes the same path: build the command, run it as a reader, read
' the first row, and, if the object's ID was zero, copy that row's ID column back into the object
' before returning the ID. Any failure during execution or the ID read is rethrown as FBException,
' carrying an error code chosen by the method and the original as inner exception. The connection
' must already be open, because none of these methods opens or closes it.
Imports System.Data.SqlClient
Imports JalneVan.Core.Helpers.VBHelpers
Imports System.Data
Imports System.Data.Common
Imports System.Security
Imports JalneVan.Core.Helpers
Imports JalneVan.DAL
Imports JalneVan.Core.Models.Enumerations
Imports JalneVan.Core.Models.Enumerations.SystemEnumerations
Imports System.Web
Imports JalneVan.Interfaces

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements Runtime.Serialization.ISerializable, iGetAppliedGroup
#Region "Inf Calls - Save"

#Region "Record"
    ''' <summary>
    ''' Saves a Record through FB_Record_Save and returns its ID. A zero RecordID marks a new
    ''' record, and the ID from the procedure's first row is written back into the object, so the
    ''' caller's record carries its ID afterwards. A nonzero ID is returned as given, and the
    ''' returned row is read but ignored.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Record(ByVal record As Record) As Long
        Using MCommand As New SqlCommand
            ' Every save here uses this shared connection. ExecuteReader needs it open, and the
            ' caller owns its lifetime because nothing here opens or closes it.
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            ' Each parameter name below must match a parameter of this procedure.
            MCommand.CommandText = "FB_Record_Save"

            ' IDs are declared as Int, so they must fit in 32 bits. A larger value fails when the
            ' command runs, inside the Try, and is wrapped as FBException.
            MCommand.Parameters.Add("RecordID", SqlDbType.Int)
            MCommand.Parameters("RecordID").Direction = ParameterDirection.Input
            MCommand.Parameters("RecordID").Value = record.RecordID

            MCommand.Parameters.Add("DocumentID", SqlDbType.Int)
            MCommand.Parameters("DocumentID").Direction = ParameterDirection.Input
            MCommand.Parameters("DocumentID").Value = record.DocumentID

            MCommand.Parameters.Add("PolicyID", SqlDbType.Int)
            MCommand.Parameters("PolicyID").Direction = ParameterDirection.Input
            MCommand.Parameters("PolicyID").Value = record.PolicyID

            MCommand.Parameters.Add("Status", SqlDbType.Int)
            MCommand.Parameters("Status").Direction = ParameterDirection.Input
            MCommand.Parameters("Status").Value = record.Status

            ' Size -1 declares varchar(max), so the reason text is not cut short by the parameter.
            MCommand.Parameters.Add("Reason", SqlDbType.VarChar, -1)
            MCommand.Parameters("Reason").Direction = ParameterDirection.Input
            ' Double-quote characters are stripped before sending, so 'Box "A" lost' is stored as
            ' 'Box A lost'. Reason must not be Nothing, because Replace would throw
            ' NullReferenceException here, outside the Try, and it would reach the caller
            ' unwrapped.
            MCommand.Parameters("Reason").Value = record.Reason.Replace(ControlChars.Quote, String.Empty)

            MCommand.Parameters.Add("DestructionSource", SqlDbType.VarChar, 50)
            MCommand.Parameters("DestructionSource").Direction = ParameterDirection.Input
            ' Sent as its string form. The parameter size of 50 bounds how many characters are
            ' transmitted.
            MCommand.Parameters("DestructionSource").Value = record.DestructionSource.ToString

            MCommand.Parameters.Add("DestructionDays", SqlDbType.Int)
            MCommand.Parameters("DestructionDays").Direction = ParameterDirection.Input
            ' Days, months and years go as three separate integers, and this method does not
            ' combine them into a date.
            MCommand.Parameters("DestructionDays").Value = record.DestructionDays

            MCommand.Parameters.Add("DestructionMonths", SqlDbType.Int)
            MCommand.Parameters("DestructionMonths").Direction = ParameterDirection.Input
            MCommand.Parameters("DestructionMonths").Value = record.DestructionMonths

            MCommand.Parameters.Add("DestructionYears", SqlDbType.Int)
            MCommand.Parameters("DestructionYears").Direction = ParameterDirection.Input
            MCommand.Parameters("DestructionYears").Value = record.DestructionYears

            MCommand.Parameters.Add("NewDestructionDateOptions", SqlDbType.Int)
            MCommand.Parameters("NewDestructionDateOptions").Direction = ParameterDirection.Input
            MCommand.Parameters("NewDestructionDateOptions").Value = record.NewDestructionDateOptions

            MCommand.Parameters.Add("SpecificDate", SqlDbType.DateTime)
            MCommand.Parameters("SpecificDate").Direction = ParameterDirection.Input
            ' Sent alongside NewDestructionDateOptions and the day, month and year counts. This
            ' method forwards all of them and does not choose between them.
            MCommand.Parameters("SpecificDate").Value = record.SpecificDate

            MCommand.Parameters.Add("UserCreated", SqlDbType.Int)
            MCommand.Parameters("UserCreated").Direction = ParameterDirection.Input
            MCommand.Parameters("UserCreated").Value = record.UserCreated

            MCommand.Parameters.Add("UserModified", SqlDbType.Int)
            MCommand.Parameters("UserModified").Direction = ParameterDirection.Input
            MCommand.Parameters("UserModified").Value = record.UserModified

            MCommand.Parameters.Add("DocumentIDs", SqlDbType.VarChar, -1)
            MCommand.Parameters("DocumentIDs").Direction = ParameterDirection.Input
            ' The whole ID list travels as one varchar(max) string and gets the same quote
            ' stripping as Reason. A Nothing value throws here, before execution.
            MCommand.Parameters("DocumentIDs").Value = record.DocumentIDs.Replace(ControlChars.Quote, String.Empty)

            Try
                ' Only one row is read. If the procedure returns no row, Read returns False and
                ' indexing MDR throws, which is caught below and surfaces as FBException.
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    ' Zero is the only value that triggers write-back, so re-saving an existing
                    ' record keeps its ID whatever the row contains.
                    If record.RecordID = 0 Then
                        ' CType fails on DBNull, and that InvalidCastException is wrapped below as
                        ' well.
                        record.RecordID = CType(MDR("RecordID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Every execution or read error, including connection and timeout errors, becomes
                ' Record_Commit_Error with the original kept as InnerException. Callers look there
                ' for the SQL detail.
                Throw New FBException(FBEnumerations.ErrorCodes.Record_Commit_Error, excF)
            End Try

            ' Reached after the reader has been disposed, which leaves the shared connection free
            ' for the next command.
            Return record.RecordID
        End Using
    End Function
#End Region

#Region "Record Notification"
    ''' <summary>
    ''' Saves a RecordNotification through FB_RecordNotification_Save and returns
    ''' RecordNotificationID. It follows the same zero-ID write-back rule as SaveObjectItem_Record.
    ''' </summary>
    Public Overrides Function SaveObjectItem_RecordNotification(ByVal recordNotification As RecordNotification) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_RecordNotification_Save"

            MCommand.Parameters.Add("RecordNotificationID", SqlDbType.Int)
            MCommand.Parameters("RecordNotificationID").Direction = ParameterDirection.Input
            MCommand.Parameters("RecordNotificationID").Value = recordNotification.RecordNotificationID

            MCommand.Parameters.Add("RecordID", SqlDbType.Int)
            MCommand.Parameters("RecordID").Direction = ParameterDirection.Input
            MCommand.Parameters("RecordID").Value = recordNotification.RecordID

            MCommand.Parameters.Add("UserID", SqlDbType.Int)
            MCommand.Parameters("UserID").Direction = ParameterDirection.Input
            MCommand.Parameters("UserID").Value = recordNotification.UserID

            MCommand.Parameters.Add("ByUserID", SqlDbType.Int)
            MCommand.Parameters("ByUserID").Direction = ParameterDirection.Input
            MCommand.Parameters("ByUserID").Value = recordNotification.ByUserID

            MCommand.Parameters.Add("Status", SqlDbType.Int)
            MCommand.Parameters("Status").Direction = ParameterDirection.Input
            MCommand.Parameters("Status").Value = recordNotification.Status

            ' The Text type puts no length cap on this parameter. Comment is sent without the
            ' quote stripping applied to Record.Reason.
            MCommand.Parameters.Add("Comment", SqlDbType.Text)
            MCommand.Parameters("Comment").Direction = ParameterDirection.Input
            MCommand.Parameters("Comment").Value = recordNotification.Comment

            MCommand.Parameters.Add("DestructionDays", SqlDbType.Int)
            MCommand.Parameters("DestructionDays").Direction = ParameterDirection.Input
            MCommand.Parameters("DestructionDays").Value = recordNotification.DestructionDays

            MCommand.Parameters.Add("DestructionMonths", SqlDbType.Int)
            MCommand.Parameters("DestructionMonths").Direction = ParameterDirection.Input
            MCommand.Parameters("DestructionMonths").Value = recordNotification.DestructionMonths

            MCommand.Parameters.Add("DestructionYears", SqlDbType.Int)
            MCommand.Parameters("DestructionYears").Direction = ParameterDirection.Input
            MCommand.Parameters("DestructionYears").Value = recordNotification.DestructionYears

            MCommand.Parameters.Add("NewDestructionDateOptions", SqlDbType.Int)
            MCommand.Parameters("NewDestructionDateOptions").Direction = ParameterDirection.Input
            MCommand.Parameters("NewDestructionDateOptions").Value = recordNotification.NewDestructionDateOptions

            MCommand.Parameters.Add("SpecificDate", SqlDbType.DateTime)
            MCommand.Parameters("SpecificDate").Direction = ParameterDirection.Input
            MCommand.Parameters("SpecificDate").Value = recordNotification.SpecificDate

            ' Creation and modification dates are taken from the object here, unlike the Record
            ' save, so whatever the object holds is what gets sent.
            MCommand.Parameters.Add("DateCreated", SqlDbType.DateTime)
            MCommand.Parameters("DateCreated").Direction = ParameterDirection.Input
            MCommand.Parameters("DateCreated").Value = recordNotification.DateCreated

            MCommand.Parameters.Add("DateModified", SqlDbType.DateTime)
            MCommand.Parameters("DateModified").Direction = ParameterDirection.Input
            MCommand.Parameters("DateModified").Value = recordNotification.DateModified

            MCommand.Parameters.Add("UserCreated", SqlDbType.Int)
            MCommand.Parameters("UserCreated").Direction = ParameterDirection.Input
            MCommand.Parameters("UserCreated").Value = recordNotification.UserCreated

            MCommand.Parameters.Add("UserModified", SqlDbType.Int)
            MCommand.Parameters("UserModified").Direction = ParameterDirection.Input
            MCommand.Parameters("UserModified").Value = recordNotification.UserModified

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If recordNotification.RecordNotificationID = 0 Then
                        ' Written back only for a new notification, whose ID was zero.
                        recordNotification.RecordNotificationID = CType(MDR("RecordNotificationID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Wrapped with RecordNotification_Commit_Error, with the original error in
                ' InnerException.
                Throw New FBException(FBEnumerations.ErrorCodes.RecordNotification_Commit_Error, excF)
            End Try

            Return recordNotification.RecordNotificationID
        End Using
    End Function
#End Region

#Region "Reason"
    ''' <summary>
    ''' Saves a Reason through FB_Reason_Save and returns ReasonID. A zero ReasonID means the ID
    ''' from the returned row is copied into the object.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Reason(ByVal reason As Reason) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_Reason_Save"

            MCommand.Parameters.Add("ReasonID", SqlDbType.Int)
            MCommand.Parameters("ReasonID").Direction = ParameterDirection.Input
            MCommand.Parameters("ReasonID").Value = reason.ReasonID

            MCommand.Parameters.Add("Reason", SqlDbType.VarChar, 50)
            MCommand.Parameters("Reason").Direction = ParameterDirection.Input
            ' The object's Name property fills the procedure's Reason parameter, so the two names
            ' differ.
            MCommand.Parameters("Reason").Value = reason.Name

            MCommand.Parameters.Add("ReasonCode", SqlDbType.VarChar, 50)
            MCommand.Parameters("ReasonCode").Direction = ParameterDirection.Input
            MCommand.Parameters("ReasonCode").Value = reason.ReasonCode

            MCommand.Parameters.Add("Routine", SqlDbType.Int)
            MCommand.Parameters("Routine").Direction = ParameterDirection.Input
            ' IIf turns the Boolean into 1 or 0 for the Int parameter, so Routine = True sends 1.
            ' IIf evaluates both branches and returns Object, which is harmless with constant
            ' branches.
            MCommand.Parameters("Routine").Value = IIf(reason.Routine, 1, 0)

            MCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            MCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            MCommand.Parameters("ProjectID").Value = reason.ProjectID

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If reason.ReasonID = 0 Then
                        reason.ReasonID = CType(MDR("ReasonID"), Long)
                    End If
                End Using
            Catch excF As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Reason_Commit_Error, excF)
            End Try

            Return reason.ReasonID
        End Using
    End Function
#End Region

#Region "Report"
    ''' <summary>
    ''' Saves a Report definition through FB_Report_Save and returns ReportID. The new ID is written
    ''' back when the input ID is zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Report(ByVal report As Report) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_Report_Save"

            MCommand.Parameters.Add("ReportID", SqlDbType.Int)
            MCommand.Parameters("ReportID").Direction = ParameterDirection.Input
            MCommand.Parameters("ReportID").Value = report.ReportID

            MCommand.Parameters.Add("Name", SqlDbType.VarChar, 50)
            MCommand.Parameters("Name").Direction = ParameterDirection.Input
            MCommand.Parameters("Name").Value = report.Name

            MCommand.Parameters.Add("StandardReportType", SqlDbType.Int)
            MCommand.Parameters("StandardReportType").Direction = ParameterDirection.Input
            MCommand.Parameters("StandardReportType").Value = report.StandardReportType

            ' Source allows up to 2000 characters, far more than Name's 50. Longer text is cut to
            ' the parameter size when sent.
            MCommand.Parameters.Add("Source", SqlDbType.VarChar, 2000)
            MCommand.Parameters("Source").Direction = ParameterDirection.Input
            MCommand.Parameters("Source").Value = report.Source

            MCommand.Parameters.Add("Type", SqlDbType.Int)
            MCommand.Parameters("Type").Direction = ParameterDirection.Input
            MCommand.Parameters("Type").Value = report.Type

            MCommand.Parameters.Add("Level", SqlDbType.Int)
            MCommand.Parameters("Level").Direction = ParameterDirection.Input
            MCommand.Parameters("Level").Value = report.Level

            MCommand.Parameters.Add("ItemLink", SqlDbType.VarChar, 250)
            MCommand.Parameters("ItemLink").Direction = ParameterDirection.Input
            ' ItemLink is sent unchanged, without the quote stripping some other text fields in
            ' this class get.
            MCommand.Parameters("ItemLink").Value = report.ItemLink

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If report.ReportID = 0 Then
                        report.ReportID = CType(MDR("ReportID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Wrapped with Request_Commit_Error, the same code used by the ReportParm,
                ' ReportSort and Request saves.
                Throw New FBException(FBEnumerations.ErrorCodes.Request_Commit_Error, excF)
            End Try

            Return report.ReportID
        End Using
    End Function
#End Region

#Region "ReportParm"
    ''' <summary>
    ''' Saves one parameter definition of a report through FB_ReportParm_Save. Besides the scalar
    ''' fields, it flattens the FieldOptions collection into one comma-separated string. The usual
    ''' zero-ID write-back applies to ReportParmID.
    ''' </summary>
    Public Overrides Function SaveObjectItem_ReportParm(ByVal reportParm As ReportParm) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_ReportParm_Save"

            MCommand.Parameters.Add("ReportParmID", SqlDbType.Int)
            MCommand.Parameters("ReportParmID").Direction = ParameterDirection.Input
            MCommand.Parameters("ReportParmID").Value = reportParm.ReportParmID

            MCommand.Parameters.Add("ReportID", SqlDbType.Int)
            MCommand.Parameters("ReportID").Direction = ParameterDirection.Input
            ' Links the parameter to its report. After SaveObjectItem_Report runs, the report
            ' object carries its ID, and that is the value to put here.
            MCommand.Parameters("ReportID").Value = reportParm.ReportID

            MCommand.Parameters.Add("Name", SqlDbType.VarChar, 50)
            MCommand.Parameters("Name").Direction = ParameterDirection.Input
            MCommand.Parameters("Name").Value = reportParm.Name

            MCommand.Parameters.Add("Description", SqlDbType.VarChar, 200)
            MCommand.Parameters("Description").Direction = ParameterDirection.Input
            MCommand.Parameters("Description").Value = reportParm.Description

            MCommand.Parameters.Add("Type", SqlDbType.Int)
            MCommand.Parameters("Type").Direction = ParameterDirection.Input
            MCommand.Parameters("Type").Value = reportParm.Type

            MCommand.Parameters.Add("Size", SqlDbType.Int)
            MCommand.Parameters("Size").Direction = ParameterDirection.Input
            MCommand.Parameters("Size").Value = reportParm.Size

            MCommand.Parameters.Add("Value", SqlDbType.VarChar, 200)
            MCommand.Parameters("Value").Direction = ParameterDirection.Input
            MCommand.Parameters("Value").Value = reportParm.Value

            MCommand.Parameters.Add("Hidden", SqlDbType.Int)
            MCommand.Parameters("Hidden").Direction = ParameterDirection.Input
            ' Hidden is assigned directly to an Int parameter, unlike Route.Hidden, which goes
            ' through IIf.
            MCommand.Parameters("Hidden").Value = reportParm.Hidden

            MCommand.Parameters.Add("SortOrder", SqlDbType.Int)
            MCommand.Parameters("SortOrder").Direction = ParameterDirection.Input
            MCommand.Parameters("SortOrder").Value = reportParm.SortOrder

            MCommand.Parameters.Add("TOParmName", SqlDbType.VarChar, 50)
            MCommand.Parameters("TOParmName").Direction = ParameterDirection.Input
            MCommand.Parameters("TOParmName").Value = reportParm.TOParmName

            MCommand.Parameters.Add("TOParmValue", SqlDbType.VarChar, 200)
            MCommand.Parameters("TOParmValue").Direction = ParameterDirection.Input
            MCommand.Parameters("TOParmValue").Value = reportParm.TOParmValue

            ' Added now, but its value is set below because it has to be built from the collection
            ' first.
            MCommand.Parameters.Add("FieldOptions", SqlDbType.Text)
            MCommand.Parameters("FieldOptions").Direction = ParameterDirection.Input

            ' An empty collection sends an empty string rather than DBNull.
            If reportParm.FieldOptions.Count > 0 Then
                Dim sFieldOptions As String = String.Empty

                ' The counter is Long and is cast back to Integer for Item, which takes an Integer
                ' index.
                For lPtr As Long = 0 To reportParm.FieldOptions.Count - 1
                    ' Items that are blank after trimming are skipped. Kept items are appended
                    ' untrimmed, so " A" is sent with its leading space.
                    If Not reportParm.FieldOptions.Item(CInt(lPtr)).ToString.Trim = String.Empty Then
                        ' Each kept item is prefixed with a comma, so a non-empty result always
                        ' starts with one.
                        sFieldOptions = sFieldOptions & "," & reportParm.FieldOptions.Item(CInt(lPtr)).ToString
                    End If
                Next

                ' Mid from position 2 drops the leading comma. For example, items "A", " ", "B"
                ' build ",A,B", which becomes "A,B". If every item was blank, the string is empty
                ' and Mid returns empty too.
                sFieldOptions = Mid(sFieldOptions, 2)
                MCommand.Parameters("FieldOptions").Value = sFieldOptions
            Else
                MCommand.Parameters("FieldOptions").Value = String.Empty
            End If
            ' Required is declared as Bit, so the value is passed directly, without the IIf
            ' conversion used for Int flags.
            MCommand.Parameters.Add("Required", SqlDbType.Bit)
            MCommand.Parameters("Required").Direction = ParameterDirection.Input
            MCommand.Parameters("Required").Value = reportParm.Required
            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If reportParm.ReportParmID = 0 Then
                        reportParm.ReportParmID = CType(MDR("ReportParmID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Uses the same Request_Commit_Error as the Report save.
                Throw New FBException(FBEnumerations.ErrorCodes.Request_Commit_Error, excF)
            End Try

            Return reportParm.ReportParmID
        End Using
    End Function
#End Region

#Region "ReportSort"
    ''' <summary>
    ''' Saves one sort entry of a report through FB_ReportSort_Save and returns ReportSortID. A new
    ''' ID is written back when the input ID was zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_ReportSort(ByVal reportSort As ReportSort) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_ReportSort_Save"

            MCommand.Parameters.Add("ReportSortID", SqlDbType.Int)
            MCommand.Parameters("ReportSortID").Direction = ParameterDirection.Input
            MCommand.Parameters("ReportSortID").Value = reportSort.ReportSortID

            MCommand.Parameters.Add("ReportID", SqlDbType.Int)
            MCommand.Parameters("ReportID").Direction = ParameterDirection.Input
            ' Ties the sort entry to a saved report, whose ID is set on the report object by
            ' SaveObjectItem_Report.
            MCommand.Parameters("ReportID").Value = reportSort.ReportID

            MCommand.Parameters.Add("SortString", SqlDbType.VarChar, 50)
            MCommand.Parameters("SortString").Direction = ParameterDirection.Input
            ' One sort expression per entry, limited to 50 characters by the parameter size.
            MCommand.Parameters("SortString").Value = reportSort.SortString

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If reportSort.ReportSortID = 0 Then
                        reportSort.ReportSortID = CType(MDR("ReportSortID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Also reported as Request_Commit_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.Request_Commit_Error, excF)
            End Try

            Return reportSort.ReportSortID
        End Using
    End Function
#End Region

#Region " Save - Request"
    ''' <summary>
    ''' Saves a Request through FB_Request_Save and returns RequestID. The ID is filled from the
    ''' returned row only when it was zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Request(ByVal request As Request) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_Request_Save"

            MCommand.Parameters.Add("RequestID", SqlDbType.Int)
            MCommand.Parameters("RequestID").Direction = ParameterDirection.Input
            MCommand.Parameters("RequestID").Value = request.RequestID

            MCommand.Parameters.Add("FileID", SqlDbType.Int)
            MCommand.Parameters("FileID").Direction = ParameterDirection.Input
            MCommand.Parameters("FileID").Value = request.FileID

            MCommand.Parameters.Add("UserID", SqlDbType.Int)
            MCommand.Parameters("UserID").Direction = ParameterDirection.Input
            MCommand.Parameters("UserID").Value = request.UserID

            ' SmallDateTime keeps only minutes and has a narrower range than DateTime. A value
            ' outside that range fails at execution and is wrapped as FBException. DueDate below
            ' has the same limits.
            MCommand.Parameters.Add("RequestDate", SqlDbType.SmallDateTime)
            MCommand.Parameters("RequestDate").Direction = ParameterDirection.Input
            MCommand.Parameters("RequestDate").Value = request.RequestDate

            MCommand.Parameters.Add("DueDate", SqlDbType.SmallDateTime)
            MCommand.Parameters("DueDate").Direction = ParameterDirection.Input
            MCommand.Parameters("DueDate").Value = request.DueDate

            MCommand.Parameters.Add("Reason", SqlDbType.VarChar, 200)
            MCommand.Parameters("Reason").Direction = ParameterDirection.Input
            ' Limited to 200 characters by the parameter size, and sent without quote stripping.
            MCommand.Parameters("Reason").Value = request.Reason

            MCommand.Parameters.Add("Pages", SqlDbType.VarChar, 300)
            MCommand.Parameters("Pages").Direction = ParameterDirection.Input
            MCommand.Parameters("Pages").Value = request.Pages

            MCommand.Parameters.Add("Digital", SqlDbType.Int)
            MCommand.Parameters("Digital").Direction = ParameterDirection.Input
            ' Digital, HardCopy and Fax are independent flags, each mapped True to 1 and False to
            ' 0, so several can be set in one request.
            MCommand.Parameters("Digital").Value = IIf(request.Digital, 1, 0)

            MCommand.Parameters.Add("HardCopy", SqlDbType.Int)
            MCommand.Parameters("HardCopy").Direction = ParameterDirection.Input
            MCommand.Parameters("HardCopy").Value = IIf(request.HardCopy, 1, 0)

            MCommand.Parameters.Add("Fax", SqlDbType.Int)
            MCommand.Parameters("Fax").Direction = ParameterDirection.Input
            MCommand.Parameters("Fax").Value = IIf(request.Fax, 1, 0)

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If request.RequestID = 0 Then
                        request.RequestID = CType(MDR("RequestID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Wrapped with Request_Commit_Error, keeping the original as InnerException.
                Throw New FBException(FBEnumerations.ErrorCodes.Request_Commit_Error, excF)
            End Try

            Return request.RequestID
        End Using
    End Function
#End Region

#Region "Route"
    ''' <summary>
    ''' Saves a Route through FB_Route_Save and returns RouteID, using the same zero-ID write-back
    ''' as the other saves in this class.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Route(ByVal route As Route) As Long
        Using MCommand As New SqlCommand
            MCommand.Connection = MDataConn
            MCommand.CommandTimeout = MCommandTimeout
            MCommand.CommandType = CommandType.StoredProcedure
            MCommand.CommandText = "FB_Route_Save"

            MCommand.Parameters.Add("RouteID", SqlDbType.Int)
            MCommand.Parameters("RouteID").Direction = ParameterDirection.Input
            MCommand.Parameters("RouteID").Value = route.RouteID

            MCommand.Parameters.Add("RouteName", SqlDbType.VarChar, 50)
            MCommand.Parameters("RouteName").Direction = ParameterDirection.Input
            ' Quotes are removed from RouteName and, below, from DisplayName. Name must not be
            ' Nothing, or Replace throws before the Try.
            MCommand.Parameters("RouteName").Value = route.Name.Replace(ControlChars.Quote, String.Empty)

            MCommand.Parameters.Add("ProcessID", SqlDbType.Int)
            MCommand.Parameters("ProcessID").Direction = ParameterDirection.Input
            MCommand.Parameters("ProcessID").Value = route.ProcessID

            MCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            MCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            MCommand.Parameters("ProjectID").Value = route.ProjectID

            MCommand.Parameters.Add("Hidden", SqlDbType.Int)
            MCommand.Parameters("Hidden").Direction = ParameterDirection.Input
            ' Hidden, BusinessDays and Delegation are Booleans converted to 1 or 0 integers, while
            ' IsExceptionGroup further down goes as a Bit.
            MCommand.Parameters("Hidden").Value = IIf(route.Hidden, 1, 0)

            MCommand.Parameters.Add("RouteType", SqlDbType.Int)
            MCommand.Parameters("RouteType").Direction = ParameterDirection.Input
            MCommand.Parameters("RouteType").Value = route.RouteType

            MCommand.Parameters.Add("BusinessDays", SqlDbType.Int)
            MCommand.Parameters("BusinessDays").Direction = ParameterDirection.Input
            MCommand.Parameters("BusinessDays").Value = IIf(route.BusinessDays, 1, 0)

            MCommand.Parameters.Add("DisplayName", SqlDbType.VarChar, 50)
            MCommand.Parameters("DisplayName").Direction = ParameterDirection.Input
            MCommand.Parameters("DisplayName").Value = route.DisplayName.Replace(ControlChars.Quote, String.Empty)

            MCommand.Parameters.Add("ExceptionStepUserID", SqlDbType.Int)
            MCommand.Parameters("ExceptionStepUserID").Direction = ParameterDirection.Input
            MCommand.Parameters("ExceptionStepUserID").Value = route.ExceptionStepUserID

            ' No size is given, so the parameter's size is inferred from the value assigned.
            MCommand.Parameters.Add("WorkflowFromEmail", SqlDbType.VarChar)
            MCommand.Parameters("WorkflowFromEmail").Direction = ParameterDirection.Input
            MCommand.Parameters("WorkflowFromEmail").Value = route.WorkflowFromEmail

            MCommand.Parameters.Add("Delegation", SqlDbType.Int)
            MCommand.Parameters("Delegation").Direction = ParameterDirection.Input
            MCommand.Parameters("Delegation").Value = IIf(route.Delegation, 1, 0)

            MCommand.Parameters.Add("IsExceptionGroup", SqlDbType.Bit)
            MCommand.Parameters("IsExceptionGroup").Direction = ParameterDirection.Input
            MCommand.Parameters("IsExceptionGroup").Value = route.IsExceptionGroup

            Try
                Using MDR As SqlDataReader = MCommand.ExecuteReader
                    MDR.Read()
                    If route.RouteID = 0 Then
                        route.RouteID = CType(MDR("RouteID"), Long)
                    End If
                End Using
            Catch excF As Exception
                ' Route_Commit_Error wraps any failure from execution or from reading the new ID.
                Throw New FBException(FBEnumerations.ErrorCodes.Route_Commit_Error, excF)
            End Try

            Return route.RouteID
        End Using
    End Function

#End Region

#End Region


End Class
End Namespace
