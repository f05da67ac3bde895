Imports System.Web
Imports JalneVan.Interfaces
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports JalneVan.AWS_S3
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports JalneVan.Interfaces.Extensions
Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements ISerializable
        Implements Interfaces.iGetAppliedGroup

#Region "Helper Functions"

#Region "Public Functions"
#End Region

#Region "Private Functions"
#Region "Save"
#End Region
#End Region


#End Region

#Region "Save Properties"

#End Region

#Region "Save Objects"

#Region "FB Tables"

#End Region

#Region "FB[Version]Common"

        ''' <summary>
        ''' Every save method in this class follows the same steps. It binds each field of the
        ''' object as a named input parameter of one stored procedure, runs the procedure through a
        ''' reader, and copies the generated ID from the first result row back onto the object when
        ''' the object is new. This method does that for a visual report, so after a successful call
        ''' a new report carries its database ID in VisualReportID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_VisualReport(ByVal visualReport As VisualReport) As Long
            Using reportCmd As New SqlCommand()
                ' MDataConn must already be open. Nothing in these methods opens it, and
                ' ExecuteReader fails on a closed connection.
                reportCmd.Connection = MDataConn
                ' MCommandTimeout is in seconds, as CommandTimeout defines. Every save method here
                ' uses the same setting.
                reportCmd.CommandTimeout = MCommandTimeout
                ' With CommandType.StoredProcedure, CommandText holds only the procedure name and
                ' values arrive through the Parameters collection. Each name added below has to
                ' match a parameter of FB_VisualReport_Save.
                reportCmd.CommandType = CommandType.StoredProcedure
                reportCmd.CommandText = "FB_VisualReport_Save"

                ' A new report sends its zero ID unchanged. The read-back after execution tests
                ' for that same zero.
                reportCmd.Parameters.Add("VisualReportID", SqlDbType.Int)
                reportCmd.Parameters("VisualReportID").Direction = ParameterDirection.Input
                reportCmd.Parameters("VisualReportID").Value = visualReport.VisualReportID

                reportCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                reportCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                reportCmd.Parameters("ProjectID").Value = visualReport.ProjectID

                ' ProjectID and EFormID are sent as given. Nothing here checks them, so a zero
                ' reaches the procedure as zero rather than NULL.
                reportCmd.Parameters.Add("EFormID", SqlDbType.Int)
                reportCmd.Parameters("EFormID").Direction = ParameterDirection.Input
                reportCmd.Parameters("EFormID").Value = visualReport.EFormID

                ' Status, ReportType and Published are all bound as Int, whatever their property
                ' types.
                reportCmd.Parameters.Add("Status", SqlDbType.Int)
                reportCmd.Parameters("Status").Direction = ParameterDirection.Input
                reportCmd.Parameters("Status").Value = visualReport.Status

                ' Size caps what is sent. A longer string is cut to 250 characters rather than
                ' raising an error.
                reportCmd.Parameters.Add("ReportName", SqlDbType.VarChar, 250)
                reportCmd.Parameters("ReportName").Direction = ParameterDirection.Input
                reportCmd.Parameters("ReportName").Value = visualReport.Name

                reportCmd.Parameters.Add("ReportType", SqlDbType.Int)
                reportCmd.Parameters("ReportType").Direction = ParameterDirection.Input
                reportCmd.Parameters("ReportType").Value = visualReport.Type

                reportCmd.Parameters.Add("Published", SqlDbType.Int)
                reportCmd.Parameters("Published").Direction = ParameterDirection.Input
                reportCmd.Parameters("Published").Value = visualReport.Published

                ' A Date left at its default (DateTime.MinValue) is below the range of SQL
                ' datetime. It fails at execute and is reported as the commit error.
                reportCmd.Parameters.Add("DateCreated", SqlDbType.DateTime)
                reportCmd.Parameters("DateCreated").Direction = ParameterDirection.Input
                reportCmd.Parameters("DateCreated").Value = visualReport.DateCreated

                reportCmd.Parameters.Add("UserCreated", SqlDbType.Int)
                reportCmd.Parameters("UserCreated").Direction = ParameterDirection.Input
                reportCmd.Parameters("UserCreated").Value = visualReport.UserCreated

                ' UserModified takes its value from LastModifiedUser, and DateModified below takes
                ' LastModifiedDate. The SQL names differ from the property names.
                reportCmd.Parameters.Add("UserModified", SqlDbType.Int)
                reportCmd.Parameters("UserModified").Direction = ParameterDirection.Input
                reportCmd.Parameters("UserModified").Value = visualReport.LastModifiedUser

                ' LastModifiedDate is bound as datetime too, so the same lower date limit that
                ' applies to DateCreated applies here.
                reportCmd.Parameters.Add("DateModified", SqlDbType.DateTime)
                reportCmd.Parameters("DateModified").Direction = ParameterDirection.Input
                reportCmd.Parameters("DateModified").Value = visualReport.LastModifiedDate

                ' HeaderContent has the largest text cap in this method at 2000 characters,
                ' against 250 for the name.
                reportCmd.Parameters.Add("HeaderContent", SqlDbType.VarChar, 2000)
                reportCmd.Parameters("HeaderContent").Direction = ParameterDirection.Input
                reportCmd.Parameters("HeaderContent").Value = visualReport.HeaderContent

                ' Only execution and the read-back sit inside the Try. A failure while binding
                ' parameters above escapes without the FBException wrapper, for example a Nothing
                ' visualReport failing on its first property read.
                Try
                    ' A reader is used because the procedure hands the ID back as a result row,
                    ' not as an output parameter.
                    Using readerobj As SqlDataReader = reportCmd.ExecuteReader()
                        ' The result of Read is not checked. For an existing report the ID column
                        ' is never touched, so an empty result set still counts as a successful
                        ' save.
                        readerobj.Read()
                        ' An ID of zero means a new record, and only then is the ID read from the
                        ' first returned row. An existing ID is kept as it is. If no row comes
                        ' back, reading the column throws, and that surfaces as the commit error
                        ' below.
                        If visualReport.VisualReportID = 0 Then visualReport.VisualReportID = CLng(readerobj("VisualReportID"))
                    End Using
                Catch ex As Exception
                    ' Any failure during execution, including a parameter value that cannot be
                    ' converted, leaves here as FBException with this code and the original as the
                    ' inner exception.
                    Throw New FBException(FBEnumerations.ErrorCodes.VisualReport_Commit_Error, ex)
                End Try
                ' The returned value always equals the object's ID after the call, so callers can
                ' use either one.
                Return visualReport.VisualReportID
            End Using
        End Function

        ''' <summary>
        ''' Saves a widget through FB_Widget_Save, using the same bind, execute and read-back steps
        ''' as the visual report save. Its fields are text names and URLs, two layout numbers, an
        ''' Int for rights and three Bit flags. Several SQL parameter names differ from the property
        ''' names they are filled from.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Widget(ByVal widget As Widget) As Long
            Using userCmd As New SqlCommand()
                userCmd.Connection = MDataConn
                userCmd.CommandTimeout = MCommandTimeout
                userCmd.CommandType = CommandType.StoredProcedure
                userCmd.CommandText = "FB_Widget_Save"

                userCmd.Parameters.Add("WidgetID", SqlDbType.Int)
                userCmd.Parameters("WidgetID").Direction = ParameterDirection.Input
                userCmd.Parameters("WidgetID").Value = widget.WidgetID

                ' WidgetGUID is bound as VarChar(100) rather than UniqueIdentifier, so the
                ' procedure receives the value in text form.
                userCmd.Parameters.Add("WidgetGUID", SqlDbType.VarChar, 100)
                userCmd.Parameters("WidgetGUID").Direction = ParameterDirection.Input
                ' A string property that is Nothing leaves the parameter without a value. SQL
                ' Server then treats it as omitted, so the procedure's default applies, or the
                ' call fails if there is none.
                userCmd.Parameters("WidgetGUID").Value = widget.WidgetGUID

                ' The name and the title are capped at 100 characters each. WidgetName is filled
                ' from widget.Name.
                userCmd.Parameters.Add("WidgetName", SqlDbType.VarChar, 100)
                userCmd.Parameters("WidgetName").Direction = ParameterDirection.Input
                userCmd.Parameters("WidgetName").Value = widget.Name

                userCmd.Parameters.Add("Title", SqlDbType.VarChar, 100)
                userCmd.Parameters("Title").Direction = ParameterDirection.Input
                userCmd.Parameters("Title").Value = widget.Title

                ' Both URL fields allow 500 characters, five times the cap on the name fields.
                userCmd.Parameters.Add("WidgetURL", SqlDbType.VarChar, 500)
                userCmd.Parameters("WidgetURL").Direction = ParameterDirection.Input
                userCmd.Parameters("WidgetURL").Value = widget.WidgetURL

                userCmd.Parameters.Add("EditURL", SqlDbType.VarChar, 500)
                userCmd.Parameters("EditURL").Direction = ParameterDirection.Input
                userCmd.Parameters("EditURL").Value = widget.EditURL

                userCmd.Parameters.Add("Rights", SqlDbType.Int)
                userCmd.Parameters("Rights").Direction = ParameterDirection.Input
                userCmd.Parameters("Rights").Value = widget.Rights

                userCmd.Parameters.Add("IsDefault", SqlDbType.Bit)
                userCmd.Parameters("IsDefault").Direction = ParameterDirection.Input
                ' Bit parameters take the Boolean directly: True becomes 1, False becomes 0.
                userCmd.Parameters("IsDefault").Value = widget.IsDefault

                ' IsActive takes widget.Active, and IsEditable below takes widget.Editable. Each
                ' SQL name differs from its property only by the Is prefix.
                userCmd.Parameters.Add("IsActive", SqlDbType.Bit)
                userCmd.Parameters("IsActive").Direction = ParameterDirection.Input
                userCmd.Parameters("IsActive").Value = widget.Active

                ' The column and row numbers are bound as Int with no range check here, so zero or
                ' negative positions reach the procedure unchanged.
                userCmd.Parameters.Add("ColNumber", SqlDbType.Int)
                userCmd.Parameters("ColNumber").Direction = ParameterDirection.Input
                userCmd.Parameters("ColNumber").Value = widget.ColumnNumber

                userCmd.Parameters.Add("RowNumber", SqlDbType.Int)
                userCmd.Parameters("RowNumber").Direction = ParameterDirection.Input
                userCmd.Parameters("RowNumber").Value = widget.RowNumber

                userCmd.Parameters.Add("IsEditable", SqlDbType.Bit)
                userCmd.Parameters("IsEditable").Direction = ParameterDirection.Input
                userCmd.Parameters("IsEditable").Value = widget.Editable

                Try
                    Using readerobj As SqlDataReader = userCmd.ExecuteReader()
                        readerobj.Read()
                        ' The same rule applies: WidgetID is read back only for a new widget.
                        If widget.WidgetID = 0 Then widget.WidgetID = CLng(readerobj("WidgetID"))
                    End Using
                Catch ex As Exception
                    ' Widget failures carry Widget_Commit_Error, which lets callers tell them
                    ' apart by code from failures in the other save methods.
                    Throw New FBException(FBEnumerations.ErrorCodes.Widget_Commit_Error, ex)
                End Try
                ' For an existing widget this is the ID that was passed in. For a new one it is
                ' the ID read from the result row.
                Return widget.WidgetID
            End Using
        End Function

#End Region
#Region "Word"
        ''' <summary>
        ''' Saves one word record through FB_Word_Save: its text, the document it belongs to, its
        ''' page and four position values. Once the ID is known, it is written onto each of the
        ''' word's extended properties, so those objects refer to this word's ID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Word(ByVal word As Word) As Long
            Using userCmd As New SqlCommand()
                userCmd.Connection = MDataConn
                userCmd.CommandTimeout = MCommandTimeout
                userCmd.CommandType = CommandType.StoredProcedure
                userCmd.CommandText = "FB_Word_Save"

                userCmd.Parameters.Add("WordID", SqlDbType.Int)
                userCmd.Parameters("WordID").Direction = ParameterDirection.Input
                userCmd.Parameters("WordID").Value = word.WordID

                ' DocumentID is sent as given. This method neither saves nor checks the parent
                ' document.
                userCmd.Parameters.Add("DocumentID", SqlDbType.Int)
                userCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
                userCmd.Parameters("DocumentID").Value = word.DocumentID

                ' Top, Left, Width and Height go as four separate Int parameters. Nothing here
                ' checks that they are positive or that they fit the page.
                userCmd.Parameters.Add("Top", SqlDbType.Int)
                userCmd.Parameters("Top").Direction = ParameterDirection.Input
                userCmd.Parameters("Top").Value = word.Top

                userCmd.Parameters.Add("Left", SqlDbType.Int)
                userCmd.Parameters("Left").Direction = ParameterDirection.Input
                userCmd.Parameters("Left").Value = word.Left

                userCmd.Parameters.Add("Width", SqlDbType.Int)
                userCmd.Parameters("Width").Direction = ParameterDirection.Input
                userCmd.Parameters("Width").Value = word.Width

                userCmd.Parameters.Add("Height", SqlDbType.Int)
                userCmd.Parameters("Height").Direction = ParameterDirection.Input
                userCmd.Parameters("Height").Value = word.Height

                ' Page is bound as Int and is not checked against the document.
                userCmd.Parameters.Add("Page", SqlDbType.Int)
                userCmd.Parameters("Page").Direction = ParameterDirection.Input
                userCmd.Parameters("Page").Value = word.Page

                userCmd.Parameters.Add("Word", SqlDbType.VarChar, 250)
                userCmd.Parameters("Word").Direction = ParameterDirection.Input
                ' The text comes from word.buv and is capped at 250 characters by the parameter
                ' size.
                userCmd.Parameters("Word").Value = word.buv

                Try
                    Using readerobj As SqlDataReader = userCmd.ExecuteReader()
                        readerobj.Read()
                        ' The word's ID must be set before the loop below. Otherwise a new word
                        ' would hand its extended properties an owner of zero.
                        If word.WordID = 0 Then word.WordID = CLng(readerobj("WordID"))
                    End Using
                Catch ex As Exception
                    ' Callers that handle word-save failures must match User_Commit_Error, because
                    ' that is the code raised here.
                    Throw New FBException(FBEnumerations.ErrorCodes.User_Commit_Error, ex)
                End Try

                ' This stamps the saved ID onto each extended property. The properties themselves
                ' are not written by this method.
                For Each dr As ExtendedProperty In word.ExtendedProperties
                    ' The loop also runs for existing words, where it writes the same ID again. It
                    ' sits outside the Try, so a Nothing ExtendedProperties collection raises a
                    ' plain NullReferenceException rather than an FBException.
                    dr.OwnerID = word.WordID
                Next

                Return word.WordID
            End Using
        End Function
#End Region
#Region "Route"
        ''' <summary>
        ''' Saves one field update that belongs to a route step through
        ''' FB_RouteStepFieldUpdate_Save. The update holds a target field number, a text value and a
        ''' condition enum. It reads back the generated ID for a new record in the same way as the
        ''' other saves.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepFieldUpdate(ByVal routeStepFieldUpdate As RouteStepFieldUpdate) As Long
            Using stepFldUpdtCmd As New SqlCommand()
                stepFldUpdtCmd.Connection = MDataConn
                stepFldUpdtCmd.CommandTimeout = MCommandTimeout
                stepFldUpdtCmd.CommandType = CommandType.StoredProcedure
                stepFldUpdtCmd.CommandText = "FB_RouteStepFieldUpdate_Save"

                stepFldUpdtCmd.Parameters.Add("RouteStepFieldUpdateID", SqlDbType.Int)
                stepFldUpdtCmd.Parameters("RouteStepFieldUpdateID").Direction = ParameterDirection.Input
                stepFldUpdtCmd.Parameters("RouteStepFieldUpdateID").Value = routeStepFieldUpdate.RouteStepFieldUpdateID

                ' The parent RouteStepID is passed through without a check, so a zero here reaches
                ' the procedure as zero.
                stepFldUpdtCmd.Parameters.Add("RouteStepID", SqlDbType.Int)
                stepFldUpdtCmd.Parameters("RouteStepID").Direction = ParameterDirection.Input
                stepFldUpdtCmd.Parameters("RouteStepID").Value = routeStepFieldUpdate.RouteStepID

                ' The target field is identified by number, not by name, and is bound as Int.
                stepFldUpdtCmd.Parameters.Add("UpdateFieldNumber", SqlDbType.Int)
                stepFldUpdtCmd.Parameters("UpdateFieldNumber").Direction = ParameterDirection.Input
                stepFldUpdtCmd.Parameters("UpdateFieldNumber").Value = routeStepFieldUpdate.UpdateFieldNumber

                ' UpdateFieldValue is always sent as text capped at 255 characters, whatever kind
                ' of field it targets.
                stepFldUpdtCmd.Parameters.Add("UpdateFieldValue", SqlDbType.VarChar, 255)
                stepFldUpdtCmd.Parameters("UpdateFieldValue").Direction = ParameterDirection.Input
                stepFldUpdtCmd.Parameters("UpdateFieldValue").Value = routeStepFieldUpdate.UpdateFieldValue

                stepFldUpdtCmd.Parameters.Add("FieldUpdateCondition", SqlDbType.Int)
                stepFldUpdtCmd.Parameters("FieldUpdateCondition").Direction = ParameterDirection.Input
                ' The enum is sent as its underlying integer, so the procedure has to map the same
                ' numbers.
                stepFldUpdtCmd.Parameters("FieldUpdateCondition").Value = CInt(routeStepFieldUpdate.FieldUpdateCondition)

                Try
                    Using readerobj As SqlDataReader = stepFldUpdtCmd.ExecuteReader()
                        readerobj.Read()
                        If routeStepFieldUpdate.RouteStepFieldUpdateID = 0 Then routeStepFieldUpdate.RouteStepFieldUpdateID = CLng(readerobj("RouteStepFieldUpdateID"))
                    End Using
                Catch ex As Exception
                    ' On failure the original error is kept as the inner exception under the
                    ' route-step-specific code.
                    Throw New FBException(FBEnumerations.ErrorCodes.RouteStepFieldUpdate_Commit_Error, ex)
                End Try
                ' The returned value matches the object's RouteStepFieldUpdateID after the call,
                ' for both new and existing records.
                Return routeStepFieldUpdate.RouteStepFieldUpdateID
            End Using
        End Function
#End Region

#Region "Scheduled Job"

        ''' <summary>
        ''' Saves the definition of a scheduled job through FB_ScheduledJob_Save: its name, host,
        ''' service text, free-form job information, linked IDs, recurrence count and status.
        ''' ScheduledJobExec records carry the ID returned here in their ScheduledJobID field.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ScheduledJob(ByVal scheduledJob As ScheduledJob) As Long
            Using userCmd As New SqlCommand()
                userCmd.Connection = MDataConn
                userCmd.CommandTimeout = MCommandTimeout
                userCmd.CommandType = CommandType.StoredProcedure
                userCmd.CommandText = "FB_ScheduledJob_Save"

                userCmd.Parameters.Add("ScheduledJobID", SqlDbType.Int)
                userCmd.Parameters("ScheduledJobID").Direction = ParameterDirection.Input
                userCmd.Parameters("ScheduledJobID").Value = scheduledJob.ScheduledJobID

                ' The job name is capped at 250 characters.
                userCmd.Parameters.Add("ScheduledJobName", SqlDbType.VarChar, 250)
                userCmd.Parameters("ScheduledJobName").Direction = ParameterDirection.Input
                userCmd.Parameters("ScheduledJobName").Value = scheduledJob.Name

                userCmd.Parameters.Add("MachineName", SqlDbType.VarChar, 100)
                userCmd.Parameters("MachineName").Direction = ParameterDirection.Input
                ' MachineName is filled from scheduledJob.HostName and capped at 100 characters.
                userCmd.Parameters("MachineName").Value = scheduledJob.HostName

                userCmd.Parameters.Add("EnterpriseService", SqlDbType.VarChar, 50)
                userCmd.Parameters("EnterpriseService").Direction = ParameterDirection.Input
                ' EnterpriseService allows only 50 characters, the smallest text cap in this
                ' method.
                userCmd.Parameters("EnterpriseService").Value = scheduledJob.EnterpriseService

                ' A size of -1 means varchar(max): no length cap on the job information.
                userCmd.Parameters.Add("JobInformation", SqlDbType.VarChar, -1)
                userCmd.Parameters("JobInformation").Direction = ParameterDirection.Input
                userCmd.Parameters("JobInformation").Value = scheduledJob.JobInformation

                userCmd.Parameters.Add("ProcessID", SqlDbType.Int)
                userCmd.Parameters("ProcessID").Direction = ParameterDirection.Input
                ' ProcessID and RoutedItemID are plain Int values sent unchanged. A zero is passed
                ' as zero rather than NULL.
                userCmd.Parameters("ProcessID").Value = scheduledJob.ProcessID

                userCmd.Parameters.Add("RoutedItemID", SqlDbType.Int)
                userCmd.Parameters("RoutedItemID").Direction = ParameterDirection.Input
                userCmd.Parameters("RoutedItemID").Value = scheduledJob.RoutedItemID

                userCmd.Parameters.Add("RecurrenceCount", SqlDbType.Int)
                userCmd.Parameters("RecurrenceCount").Direction = ParameterDirection.Input
                ' RecurrenceCount is bound as Int with no range check here.
                userCmd.Parameters("RecurrenceCount").Value = scheduledJob.RecurrenceCount

                userCmd.Parameters.Add("Status", SqlDbType.Int)
                userCmd.Parameters("Status").Direction = ParameterDirection.Input
                userCmd.Parameters("Status").Value = scheduledJob.Status

                Try
                    Using readerobj As SqlDataReader = userCmd.ExecuteReader()
                        readerobj.Read()
                        If scheduledJob.ScheduledJobID = 0 Then scheduledJob.ScheduledJobID = CLng(readerobj("ScheduledJobID"))
                    End Using
                Catch ex As Exception
                    ' The execution save below uses this same error code.
                    Throw New FBException(FBEnumerations.ErrorCodes.ScheduledJob_Commit_Error, ex)
                End Try
                ' For a new job, this is the ID that execution records must carry before they are
                ' saved.
                Return scheduledJob.ScheduledJobID
            End Using
        End Function

        ''' <summary>
        ''' Saves one execution record of a scheduled job through FB_ScheduledJobExec_Save: its
        ''' start and end times, status, item count and parent job ID. It follows the same read-back
        ''' rule, keyed on ScheduledJobExecID being zero.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ScheduledJobExec(ByVal scheduledJobExec As ScheduledJobExec) As Long
            Using userCmd As New SqlCommand()
                userCmd.Connection = MDataConn
                userCmd.CommandTimeout = MCommandTimeout
                userCmd.CommandType = CommandType.StoredProcedure
                userCmd.CommandText = "FB_ScheduledJobExec_Save"

                userCmd.Parameters.Add("ScheduledJobExecID", SqlDbType.Int)
                userCmd.Parameters("ScheduledJobExecID").Direction = ParameterDirection.Input
                userCmd.Parameters("ScheduledJobExecID").Value = scheduledJobExec.ScheduledJobExecID

                userCmd.Parameters.Add("StartTime", SqlDbType.DateTime)
                userCmd.Parameters("StartTime").Direction = ParameterDirection.Input
                ' StartTime and the end time below are both bound as datetime, so both must fall
                ' inside the SQL datetime range.
                userCmd.Parameters("StartTime").Value = scheduledJobExec.StartTime

                ' EndTime is sent under the procedure's parameter name EndDate.
                userCmd.Parameters.Add("EndDate", SqlDbType.DateTime)
                userCmd.Parameters("EndDate").Direction = ParameterDirection.Input
                userCmd.Parameters("EndDate").Value = scheduledJobExec.EndTime

                userCmd.Parameters.Add("Status", SqlDbType.Int)
                userCmd.Parameters("Status").Direction = ParameterDirection.Input
                userCmd.Parameters("Status").Value = scheduledJobExec.Status

                userCmd.Parameters.Add("ItemsProcessed", SqlDbType.Int)
                userCmd.Parameters("ItemsProcessed").Direction = ParameterDirection.Input
                ' ItemsProcessed is an Int count sent as given.
                userCmd.Parameters("ItemsProcessed").Value = scheduledJobExec.ItemsProcessed

                userCmd.Parameters.Add("ScheduledJobID", SqlDbType.Int)
                userCmd.Parameters("ScheduledJobID").Direction = ParameterDirection.Input
                ' The parent job's ID is sent as given. A new job has to be saved first so this is
                ' not zero.
                userCmd.Parameters("ScheduledJobID").Value = scheduledJobExec.ScheduledJobID

                Try
                    Using readerobj As SqlDataReader = userCmd.ExecuteReader()
                        readerobj.Read()
                        If scheduledJobExec.ScheduledJobExecID = 0 Then scheduledJobExec.ScheduledJobExecID = CLng(readerobj("ScheduledJobExecID"))
                    End Using
                Catch ex As Exception
                    ' Execution failures reuse ScheduledJob_Commit_Error, the same code as the job
                    ' save. Only the inner exception tells the two apart.
                    Throw New FBException(FBEnumerations.ErrorCodes.ScheduledJob_Commit_Error, ex)
                End Try
                ' The returned value matches the object's ScheduledJobExecID after the call.
                Return scheduledJobExec.ScheduledJobExecID
            End Using
        End Function

#End Region


#Region "Regex Pattern"
        ''' <summary>
        ''' Saves a named regular-expression pattern through FB_RegexPattern_Save, together with its
        ''' description, a matching and a non-matching example, a default flag, audit fields and a
        ''' status. The new ID is read back from a column whose name differs from the input
        ''' parameter.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FBRegexPattern(ByVal regexPattern As FBRegexPattern) As Long
            Using userCmd As New SqlCommand()
                userCmd.Connection = MDataConn
                userCmd.CommandTimeout = MCommandTimeout
                userCmd.CommandType = CommandType.StoredProcedure
                userCmd.CommandText = "FB_RegexPattern_Save"

                userCmd.Parameters.Add("PatternID", SqlDbType.Int)
                userCmd.Parameters("PatternID").Direction = ParameterDirection.Input
                userCmd.Parameters("PatternID").Value = regexPattern.PatternID

                userCmd.Parameters.Add("PatternName", SqlDbType.VarChar, 250)
                userCmd.Parameters("PatternName").Direction = ParameterDirection.Input
                userCmd.Parameters("PatternName").Value = regexPattern.PatternName

                userCmd.Parameters.Add("PatternText", SqlDbType.VarChar, 250)
                userCmd.Parameters("PatternText").Direction = ParameterDirection.Input
                ' A PatternText longer than 250 characters is stored cut off, and a cut-off
                ' pattern can match differently from the one the caller held.
                userCmd.Parameters("PatternText").Value = regexPattern.PatternText

                ' This and the two example fields are varchar(max). Name and text are capped at
                ' 250 characters.
                userCmd.Parameters.Add("PatternDescription", SqlDbType.VarChar, -1)
                userCmd.Parameters("PatternDescription").Direction = ParameterDirection.Input
                userCmd.Parameters("PatternDescription").Value = regexPattern.PatternDescription

                userCmd.Parameters.Add("PatternMatchExample", SqlDbType.VarChar, -1)
                userCmd.Parameters("PatternMatchExample").Direction = ParameterDirection.Input
                userCmd.Parameters("PatternMatchExample").Value = regexPattern.PatternMatchExample

                userCmd.Parameters.Add("PatternNonMatchExample", SqlDbType.VarChar, -1)
                userCmd.Parameters("PatternNonMatchExample").Direction = ParameterDirection.Input
                userCmd.Parameters("PatternNonMatchExample").Value = regexPattern.PatternNonMatchExample

                userCmd.Parameters.Add("IsDefaultRegexPattern", SqlDbType.Int)
                userCmd.Parameters("IsDefaultRegexPattern").Direction = ParameterDirection.Input
                ' If IsDefaultRegexPattern is Boolean, Convert.ToInt16 gives 1 for True and 0 for
                ' False, and the Int parameter takes that number. The widget flags, by contrast,
                ' go as Bit.
                userCmd.Parameters("IsDefaultRegexPattern").Value = Convert.ToInt16(regexPattern.IsDefaultRegexPattern)

                userCmd.Parameters.Add("DateCreated", SqlDbType.DateTime)
                userCmd.Parameters("DateCreated").Direction = ParameterDirection.Input
                ' The audit fields are named differently on each side: CreatedDate becomes
                ' DateCreated, CreatedBy becomes UserCreated, LastModified becomes DateModified
                ' and ModifiedBy becomes UserModified.
                userCmd.Parameters("DateCreated").Value = regexPattern.CreatedDate

                userCmd.Parameters.Add("UserCreated", SqlDbType.Int)
                userCmd.Parameters("UserCreated").Direction = ParameterDirection.Input
                userCmd.Parameters("UserCreated").Value = regexPattern.CreatedBy

                userCmd.Parameters.Add("DateModified", SqlDbType.DateTime)
                userCmd.Parameters("DateModified").Direction = ParameterDirection.Input
                userCmd.Parameters("DateModified").Value = regexPattern.LastModified

                userCmd.Parameters.Add("UserModified", SqlDbType.Int)
                userCmd.Parameters("UserModified").Direction = ParameterDirection.Input
                userCmd.Parameters("UserModified").Value = regexPattern.ModifiedBy

                userCmd.Parameters.Add("Status", SqlDbType.Int)
                userCmd.Parameters("Status").Direction = ParameterDirection.Input
                userCmd.Parameters("Status").Value = regexPattern.Status

                Try
                    Using readerobj As SqlDataReader = userCmd.ExecuteReader()
                        readerobj.Read()
                        ' The column read back is RegexPatternID, not PatternID as on the input
                        ' side. Both names must match the procedure.
                        If regexPattern.PatternID = 0 Then regexPattern.PatternID = CLng(readerobj("RegexPatternID"))
                    End Using
                Catch ex As Exception
                    ' Any failure in execution or read-back is reported under
                    ' FBRegexPattern_Commit_Error.
                    Throw New FBException(FBEnumerations.ErrorCodes.FBRegexPattern_Commit_Error, ex)
                End Try

                ' For a new pattern, PatternID now holds the value that came back as
                ' RegexPatternID.
                Return regexPattern.PatternID
            End Using
        End Function
#End Region
#End Region

#Region "Save Files to Disk"
        ''' <summary>
        ''' Saves the template row first, then writes its file. The image bytes are kept out of the
        ''' serialized map and written separately, either to S3 or to disk.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Template(ByVal template As Template) As Long
            ' Holds the image bytes while the map is serialized. It stays Nothing unless the map
            ' carried a non-empty array, and the Finally below copies it back onto the map.
            Dim tmpImgByteArry() As Byte = Nothing

            ' The command and reader are disposed before any file is written. The file step below
            ' needs only the template object and its restored bytes.
            Using TemplateCmd As New SqlCommand()
                TemplateCmd.Connection = MDataConn
                TemplateCmd.CommandTimeout = MCommandTimeout
                TemplateCmd.CommandType = CommandType.StoredProcedure
                TemplateCmd.CommandText = "FB_Template_Save"

                TemplateCmd.Parameters.Add("TemplateID", SqlDbType.Int)
                TemplateCmd.Parameters("TemplateID").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("TemplateID").Value = template.TemplateID

                ' ProjectID is sent as given, with no check.
                TemplateCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                TemplateCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("ProjectID").Value = template.ProjectID

                TemplateCmd.Parameters.Add("TemplateName", SqlDbType.VarChar, 250)
                TemplateCmd.Parameters("TemplateName").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("TemplateName").Value = template.TemplateName

                ' DateCreated and DateModified are bound as datetime, so both must fall inside the
                ' SQL datetime range.
                TemplateCmd.Parameters.Add("DateCreated", SqlDbType.DateTime)
                TemplateCmd.Parameters("DateCreated").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("DateCreated").Value = template.DateCreated

                TemplateCmd.Parameters.Add("UserCreated", SqlDbType.Int)
                TemplateCmd.Parameters("UserCreated").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("UserCreated").Value = template.UserCreated

                TemplateCmd.Parameters.Add("UserModified", SqlDbType.Int)
                TemplateCmd.Parameters("UserModified").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("UserModified").Value = template.LastModifiedUser

                TemplateCmd.Parameters.Add("DateModified", SqlDbType.DateTime)
                TemplateCmd.Parameters("DateModified").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("DateModified").Value = template.LastModifiedDate

                ' TemplateMap is always bound as varchar(max) in both branches. Only its value
                ' depends on whether a map exists.
                If Not template.TemplateMap Is Nothing Then
                    TemplateCmd.Parameters.Add("TemplateMap", SqlDbType.VarChar, -1)
                    TemplateCmd.Parameters("TemplateMap").Direction = ParameterDirection.Input
                    ' Only a non-empty array is taken out. A Nothing or zero-length array stays on
                    ' the map and is serialized as it is.
                    If Not template.TemplateMap.Document.BinaryData Is Nothing Then
                        If template.TemplateMap.Document.BinaryData.Length > 0 Then
                            ' The bytes are held aside so SerializeToString below does not copy
                            ' them into the TemplateMap column. They go to file storage instead.
                            tmpImgByteArry = template.TemplateMap.Document.BinaryData
                            template.TemplateMap.Document.BinaryData = Nothing
                        End If
                    End If
                    ' BinaryData must be cleared before this call, or the bytes would end up in
                    ' the map string.
                    TemplateCmd.Parameters("TemplateMap").Value = FBFunctions.SerializeToString(template.TemplateMap)
                Else
                    ' The same parameter is added here, so the procedure receives TemplateMap in
                    ' every case.
                    TemplateCmd.Parameters.Add("TemplateMap", SqlDbType.VarChar, -1)
                    TemplateCmd.Parameters("TemplateMap").Direction = ParameterDirection.Input
                    ' With no map, an empty string is stored rather than NULL.
                    TemplateCmd.Parameters("TemplateMap").Value = String.Empty
                End If

                TemplateCmd.Parameters.Add("Status", SqlDbType.Int)
                TemplateCmd.Parameters("Status").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("Status").Value = template.Status

                ' Extension is capped at 50 characters.
                TemplateCmd.Parameters.Add("Extension", SqlDbType.VarChar, 50)
                TemplateCmd.Parameters("Extension").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("Extension").Value = template.Extension

                ' IsDocumentType is bound as VarChar(50), not Bit or Int, so the procedure
                ' receives the value in text form.
                TemplateCmd.Parameters.Add("IsDocumentType", SqlDbType.VarChar, 50)
                TemplateCmd.Parameters("IsDocumentType").Direction = ParameterDirection.Input
                TemplateCmd.Parameters("IsDocumentType").Value = template.IsDocumentType

                Try
                    Using readerobj As SqlDataReader = TemplateCmd.ExecuteReader()
                        readerobj.Read()
                        If template.TemplateID = 0 Then template.TemplateID = CLng(readerobj("TemplateID"))
                    End Using
                Catch ex As Exception
                    ' A commit failure leaves the method here after the Finally runs, so no file
                    ' is written for a row that did not save.
                    Throw New FBException(FBEnumerations.ErrorCodes.Template_Commit_Error, ex)
                Finally
                    ' Puts the bytes back on the caller's object, also when the save throws. When
                    ' there were none, or the array was empty, tmpImgByteArry is still Nothing, so
                    ' an empty array comes back as Nothing.
                    If Not template.TemplateMap Is Nothing Then template.TemplateMap.Document.BinaryData = tmpImgByteArry
                End Try
            End Using
            ' After the Finally, BinaryData is non-Nothing here only when a non-empty array was
            ' held aside. As a result, files are written only for templates that carried image
            ' bytes.
            If Not template.TemplateMap Is Nothing Then
                If Not template.TemplateMap.Document.BinaryData Is Nothing Then
                    If template.TemplateMap.Document.BinaryData.Length > 0 Then
                        ' File writes have their own Try, so their errors are reported separately
                        ' from the database step.
                        Try
                            ' Starts empty. The second write below runs only if this is non-empty
                            ' after GetTemplateFileName returns.
                            Dim saveToFilePath As String = String.Empty
                            ' This runs after the row is saved, so a new template already has its
                            ' TemplateID when GetTemplateFileName sees it.
                            Dim templateFileName As String = GetTemplateFileName(template, saveToFilePath)
                            ' The prefix test ignores case, so "s3:" also goes to S3. Any other
                            ' name is treated as a file path.
                            If templateFileName.ToUpper.StartsWith("S3:") Then
                                ' The full name, S3: prefix included, is passed to
                                ' S3SaveBinaryData as it stands.
                                JalneVan.AWS_S3.Functions.S3SaveBinaryData(template.TemplateMap.Document.BinaryData, templateFileName)
                            Else
                                ' Any prefix other than S3 is passed to SaveToDisk as a file name.
                                template.SaveToDisk(templateFileName)
                            End If
                            ' A second copy is written only when saveToFilePath is no longer empty
                            ' after the call above. It follows the same S3 or disk rule.
                            If saveToFilePath <> String.Empty Then
                                ' The second path gets the same case-insensitive S3: test as the
                                ' first.
                                If saveToFilePath.ToUpper.StartsWith("S3:") Then
                                    JalneVan.AWS_S3.Functions.S3SaveBinaryData(template.TemplateMap.Document.BinaryData, saveToFilePath)
                                Else
                                    ' Both disk writes go through template.SaveToDisk with only
                                    ' the target name differing.
                                    template.SaveToDisk(saveToFilePath)
                                End If
                            End If
                        Catch ex As Exception
                            ' File failures get Template_Save_Error, not Template_Commit_Error.
                            ' The stored procedure has already run by this point.
                            Throw New FBException(FBEnumerations.ErrorCodes.Template_Save_Error, ex, Nothing)
                        End Try
                    End If
                End If
            End If
            ' This is reached when the row saved and either there were no image bytes or every
            ' file write succeeded.
            Return template.TemplateID
        End Function

#End Region

    End Class
End Namespace
