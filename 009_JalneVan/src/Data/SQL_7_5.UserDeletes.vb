' Deletes stored records of many kinds by running one SQL Server stored procedure per kind over
' the class's shared connection MDataConn, and restores documents and files the same way. Each
' delete or restore method builds a SqlCommand, binds the object's key, executes it, and wraps any
' failure in an FBException carrying a code from FBEnumerations.ErrorCodes. Some procedures also
' need the project, the user or a property key. Success is always reported as True and failure
' only as an exception. A few deletes do more afterwards: stamps also remove their stored files on
' disk or in S3, users, vendors and words blank and resync their extended properties, and
' scheduled jobs and job executions mark the in-memory object Deleted.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports JalneVan.Interfaces

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements ISerializable, iGetAppliedGroup
#Region "Variables"

#End Region

#Region "Methods"
#Region "BaseData Overrides"
#Region "Delete Objects"
        ''' <summary>
        ''' Deletes a route step checklist item
        ''' </summary>
        ''' <param name="routeStepChecklist">The route step checklist item to delete</param>
        Public Overrides Function DeleteObjectItem_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklist) As Boolean


            ' The Using block disposes the command on every exit path, both the FBException thrown
            ' from the catch and the Return inside the block. The connection is taken as already
            ' set on the class and is never opened or closed here, so it must be open before any
            ' method in this file runs.
            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                ' MCommandTimeout is applied to each command separately. A procedure that runs
                ' past it raises a SqlException, which the catch below converts like any other
                ' failure.
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_RouteStepChecklist_Delete"

                'Parameters
                oCmd.Parameters.Add("RouteStepChecklistID", SqlDbType.Int)
                ' Input is already the default direction; setting it states that the procedure
                ' only reads the ID and returns nothing through it.
                oCmd.Parameters("RouteStepChecklistID").Direction = ParameterDirection.Input
                ' The key is sent exactly as the object holds it. Nothing here checks that it is
                ' set or valid, so an unsaved object's ID goes to the procedure unchanged.
                oCmd.Parameters("RouteStepChecklistID").Value = routeStepChecklist.RouteStepChecklistID

                'Execute command
                Try
                    ' The affected-row count from ExecuteNonQuery is discarded. A call whose ID
                    ' matches no row still completes normally, and the method then returns True.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.RouteStepTask_Delete_Custom_Error, ex)
                End Try

                ' True is the only value this method can return. Callers learn of a failure solely
                ' through the FBException thrown above.
                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a route step task item
        ''' </summary>
        ''' <param name="routeStepTask">The route step task item to delete</param>
        Public Overrides Function DeleteObjectItem_RouteStepTask(ByVal routeStepTask As RouteStepTask) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_RouteStepTask_Delete"

                'Parameters
                oCmd.Parameters.Add("RouteStepTaskID", SqlDbType.Int)
                oCmd.Parameters("RouteStepTaskID").Direction = ParameterDirection.Input
                ' This delete, like most in this file, sends the single ID as its only parameter.
                ' The procedure alone decides what else goes with the row.
                oCmd.Parameters("RouteStepTaskID").Value = routeStepTask.RouteStepTaskID

                'Execute command
                Try
                    ' Whatever exception the call raises, SqlException or otherwise, is kept as
                    ' the inner exception of the FBException, so its details survive the wrap.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.RouteStepTask_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a scope item
        ''' </summary>
        ''' <param name="scope">The scope object to delete</param>
        Public Overrides Function DeleteObjectItem_Scope(ByVal scope As Scope) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Scope_Delete"

                'Parameters
                oCmd.Parameters.Add("ScopeID", SqlDbType.Int)
                oCmd.Parameters("ScopeID").Direction = ParameterDirection.Input
                ' Scopes are deleted by ScopeID alone, with no project or user passed alongside.
                oCmd.Parameters("ScopeID").Value = scope.ScopeID

                'Execute command
                Try
                    ' Any failure, including a timeout or a constraint the procedure hits, leaves
                    ' this method by exception before the Return.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Scope_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a search page access code item
        ''' </summary>
        ''' <param name="searchPortalAccessCode">The search page access code object to delete</param>
        Public Overrides Function DeleteObjectItem_SearchPortalAccessCode(ByVal searchPortalAccessCode As SearchPortalAccessCode) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_SearchPortalAccessCode_Delete"

                'Parameters
                oCmd.Parameters.Add("SearchPortalAccessCodeID", SqlDbType.Int)
                oCmd.Parameters("SearchPortalAccessCodeID").Direction = ParameterDirection.Input
                ' The access code row is addressed only by its own ID, so the caller must have
                ' loaded or saved the object first.
                oCmd.Parameters("SearchPortalAccessCodeID").Value = searchPortalAccessCode.SearchPortalAccessCodeID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.SearchPortalAccessCode_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a search page field item
        ''' </summary>
        ''' <param name="searchPortalField">The search page field to delete</param>
        Public Overrides Function DeleteObjectItem_SearchPortalField(ByVal searchPortalField As SearchPortalField) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_SearchPortalField_Delete"

                'Parameters
                oCmd.Parameters.Add("SearchPortalFieldID", SqlDbType.Int)
                oCmd.Parameters("SearchPortalFieldID").Direction = ParameterDirection.Input
                ' The field's own ID is the only value the procedure receives.
                oCmd.Parameters("SearchPortalFieldID").Value = searchPortalField.SearchPortalFieldID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.SearchPortalField_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a separator object
        ''' </summary>
        ''' <param name="separator">The separator object to delete</param>
        Public Overrides Function DeleteObjectItem_Separator(ByVal separator As Separator) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Separator_Delete"

                'Parameters
                oCmd.Parameters.Add("SeparatorID", SqlDbType.Int)
                oCmd.Parameters("SeparatorID").Direction = ParameterDirection.Input
                ' The separator's ID is bound as Int, so it must fit a 32-bit SQL int.
                oCmd.Parameters("SeparatorID").Value = separator.SeparatorID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Separator_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a server object
        ''' </summary>
        ''' <param name="server">The server object to delete</param>
        Public Overrides Function DeleteObjectItem_Server(ByVal server As Server) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Server_Delete"

                'Parameters
                oCmd.Parameters.Add("ServerID", SqlDbType.Int)
                oCmd.Parameters("ServerID").Direction = ParameterDirection.Input
                ' Only ServerID is sent. The method itself does nothing further with related
                ' groups or records.
                oCmd.Parameters("ServerID").Value = server.ServerID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Server_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a server group object
        ''' </summary>
        ''' <param name="serverGroup">The server group object to delete</param>
        Public Overrides Function DeleteObjectItem_ServerGroup(ByVal serverGroup As ServerGroup) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_ServerGroup_Delete"

                'Parameters
                oCmd.Parameters.Add("ServerGroupID", SqlDbType.Int)
                oCmd.Parameters("ServerGroupID").Direction = ParameterDirection.Input
                ' The group is identified by ServerGroupID alone. The method doesn't touch its
                ' member servers itself.
                oCmd.Parameters("ServerGroupID").Value = serverGroup.ServerGroupID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.ServerGroup_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a stamp object
        ''' </summary>
        ''' <param name="stamp">The stamp object to delete</param>
        Public Overrides Function DeleteObjectItem_Stamp(ByVal stamp As Stamp) As Boolean
            ' filepath is given a value before the call and read again after it as the alternate
            ' storage location. The main location comes back as GetStampFileName's result.
            Dim filepath As String = String.Empty
            ' Both locations are worked out before the delete procedure runs, from the stamp
            ' object as passed in.
            Dim docstoragelocation As String = GetStampFileName(stamp, filepath)

            ' This Using block has no Return inside, so control falls through to the file cleanup
            ' below only when the delete procedure succeeded.
            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Stamp_Delete"

                'Parameters
                oCmd.Parameters.Add("StampID", SqlDbType.Int)
                oCmd.Parameters("StampID").Direction = ParameterDirection.Input
                oCmd.Parameters("StampID").Value = stamp.StampID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Delete_Custom_Error, ex)
                End Try

            End Using

            ' File cleanup starts only after the database delete succeeded. If cleanup throws, the
            ' record is already gone and nothing here puts it back.
            Try
                With stamp
                    'First delete the documents from the document storage location
                    If docstoragelocation.ToUpper.StartsWith("S3:") Then
                        ' Existence is checked first so that a location already absent is skipped
                        ' rather than handed to the delete call.
                        If JalneVan.AWS_S3.Functions.S3Exists(docstoragelocation) Then
                            JalneVan.AWS_S3.Functions.S3DeleteItem(docstoragelocation)
                        End If
                    Else
                        If System.IO.File.Exists(docstoragelocation) Then
                            System.IO.File.Delete(docstoragelocation)
                        End If
                    End If

                    'Now delete the documents from the alternate document storage location
                    If filepath.ToUpper.StartsWith("S3:") Then
                        If JalneVan.AWS_S3.Functions.S3Exists(filepath) Then
                            JalneVan.AWS_S3.Functions.S3DeleteItem(filepath)
                        End If
                    Else
                        If System.IO.File.Exists(filepath) Then
                            System.IO.File.Delete(filepath)
                        End If
                    End If

                End With
            Catch ex As Exception
                ' A failure in either branch, S3 or file system, and for either location, is
                ' rethrown under the stamp delete code. The message names both locations and the
                ' cause is kept as the inner exception.
                Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Delete_Custom_Error,
                                      "Could not delete stamp from document location or alternate document location.", ex)
            End Try

            ' This line is reached only when the record delete and both cleanup steps finished
            ' without an exception.
            Return True

        End Function

        ''' <summary>
        ''' Deletes a user object
        ''' </summary>
        ''' <param name="user">The user object to delete</param>
        Public Overrides Function DeleteObjectItem_User(ByVal user As User) As Boolean


            ' The user row is deleted first. The extended property handling after this block runs
            ' only if the procedure did not throw.
            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_User_Delete"

                'Parameters
                oCmd.Parameters.Add("UserID", SqlDbType.Int)
                oCmd.Parameters("UserID").Direction = ParameterDirection.Input
                oCmd.Parameters("UserID").Value = user.UserID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.User_Delete_Custom_Error, ex)
                End Try

            End Using


            ' Every property value is blanked in the user's own collection, so the object the
            ' caller holds also shows empty values afterwards. An empty collection skips the loop.
            For Each prop As ExtendedProperty In user.ExtendedProperties
                prop.PropertyValue = String.Empty
            Next

            ' The blanked collection goes through the same sync path used for saving. Its Boolean
            ' result is ignored, and the method returns True whatever it reports.
            SyncCollection_ExtendedProperties(user.ExtendedProperties)

            Return True

        End Function

        ''' <summary>
        ''' Deletes a vendor object
        ''' </summary>
        ''' <param name="vendor">The vendor object to delete</param>
        Public Overrides Function DeleteObjectItem_Vendor(ByVal vendor As Vendor) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Vendor_Delete"

                'Parameters
                oCmd.Parameters.Add("VendorID", SqlDbType.Int)
                oCmd.Parameters("VendorID").Direction = ParameterDirection.Input
                oCmd.Parameters("VendorID").Value = vendor.VendorID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Delete_Custom_Error, ex)
                End Try

            End Using


            ' The same clearing as for users. It runs only after the vendor delete procedure
            ' succeeded, and it changes the caller's vendor object.
            For Each prop As ExtendedProperty In vendor.ExtendedProperties
                prop.PropertyValue = String.Empty
            Next

            ' The sync result is ignored here as well. A vendor without extended properties still
            ' makes the call with an empty collection.
            SyncCollection_ExtendedProperties(vendor.ExtendedProperties)

            Return True

        End Function

        ''' <summary>
        ''' Unlike most deletes here, this one sends the project as a second key. It also logs the
        ''' wrapped error before rethrowing it.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_VisualReport(ByVal visualReport As VisualReport) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_VisualReport_Delete"

                'Parameters
                oCmd.Parameters.Add("VisualReportID", SqlDbType.Int)
                oCmd.Parameters("VisualReportID").Direction = ParameterDirection.Input
                oCmd.Parameters("VisualReportID").Value = visualReport.VisualReportID
                ' ProjectID is bound beside VisualReportID, so both values on the object must
                ' match the stored report for the procedure to find it.
                oCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                oCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                oCmd.Parameters("ProjectID").Value = visualReport.ProjectID


                'Execute command
                Try
                    oCmd.ExecuteNonQuery()

                Catch ex As Exception
                    'Throw custom error
                    Dim fbEx As New FBException(FBEnumerations.ErrorCodes.VisualReport_Delete_Custom_Error, ex)
                    ' WriteLog records the FBException at this layer, so the failure is logged
                    ' here even if the caller catches and discards it.
                    WriteLog(fbEx)
                    ' The same FBException instance that was logged is thrown, so the log entry
                    ' and the caller see one error object.
                    Throw (fbEx)

                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a widget object
        ''' </summary>
        ''' <param name="widget">The widget object to delete</param>
        Public Overrides Function DeleteObjectItem_Widget(ByVal widget As Widget) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Widget_Delete"

                'Parameters
                oCmd.Parameters.Add("WidgetID", SqlDbType.Int)
                oCmd.Parameters("WidgetID").Direction = ParameterDirection.Input
                ' The widget is addressed by WidgetID alone and deleted in one call.
                oCmd.Parameters("WidgetID").Value = widget.WidgetID

                'Execute command
                Try
                    ' A failure is wrapped under the widget delete code with the original
                    ' exception kept as the inner one.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Widget_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a word object
        ''' </summary>
        ''' <param name="word">The word object to delete</param>
        Public Overrides Function DeleteObjectItem_Word(ByVal word As Word) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Word_Delete"

                'Parameters
                oCmd.Parameters.Add("WordID", SqlDbType.Int)
                oCmd.Parameters("WordID").Direction = ParameterDirection.Input
                oCmd.Parameters("WordID").Value = word.WordID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Delete_Custom_Error, ex)
                End Try

            End Using


            ' Property values of the word are cleared only after its delete procedure succeeded.
            ' If the delete throws, the collection stays as it was.
            For Each prop As ExtendedProperty In word.ExtendedProperties
                prop.PropertyValue = String.Empty
            Next

            ' The cleared collection is handed to the sync, and its result is not checked before
            ' returning True.
            SyncCollection_ExtendedProperties(word.ExtendedProperties)

            Return True

        End Function

        ''' <summary>
        ''' The pattern is identified by PatternID together with ProjectID. Errors are handled as in
        ''' the visual report delete: logged, then thrown.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_FBRegexPattern(ByVal regexPattern As FBRegexPattern) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_RegexPattern_Delete"

                'Parameters
                oCmd.Parameters.Add("PatternID", SqlDbType.Int)
                oCmd.Parameters("PatternID").Direction = ParameterDirection.Input
                oCmd.Parameters("PatternID").Value = regexPattern.PatternID
                oCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                oCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                ' Both keys come straight from the pattern object. A pattern moved between
                ' projects in memory would send its current ProjectID.
                oCmd.Parameters("ProjectID").Value = regexPattern.ProjectID


                'Execute command
                Try
                    oCmd.ExecuteNonQuery()

                Catch ex As Exception
                    'Throw custom error
                    Dim fbEx As New FBException(FBEnumerations.ErrorCodes.FBRegexPattern_Delete_Custom_Error, ex)
                    ' Logging happens before the throw, so the error is recorded even when a
                    ' caller higher up handles it quietly.
                    WriteLog(fbEx)
                    Throw (fbEx)

                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a route step field update item
        ''' </summary>
        ''' <param name="routeStepFieldUpdate">The route step field update item to delete</param>
        Public Overrides Function DeleteObjectItem_RouteStepFieldUpdate(ByVal routeStepFieldUpdate As RouteStepFieldUpdate) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_RouteStepFieldUpdate_Delete"

                'Parameters
                oCmd.Parameters.Add("RouteStepFieldUpdateID", SqlDbType.Int)
                oCmd.Parameters("RouteStepFieldUpdateID").Direction = ParameterDirection.Input
                ' The field update is deleted by its own ID. The parent route step stays untouched
                ' by this method.
                oCmd.Parameters("RouteStepFieldUpdateID").Value = routeStepFieldUpdate.RouteStepFieldUpdateID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.RouteStepFieldUpdate_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a scheduled job
        ''' </summary>
        ''' <param name="scheduledJob">A scheduled job object to delete</param>
        Public Overrides Function DeleteObjectItem_ScheduledJob(ByVal scheduledJob As ScheduledJob) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_ScheduledJob_Delete"

                'Parameters
                oCmd.Parameters.Add("ScheduledJobID", SqlDbType.Int)
                oCmd.Parameters("ScheduledJobID").Direction = ParameterDirection.Input
                oCmd.Parameters("ScheduledJobID").Value = scheduledJob.ScheduledJobID

                'Execute command
                Try
                    ' If this throws, the Status assignment below is never reached.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.ScheduledJob_Delete_Custom_Error, ex)
                End Try

                ' Status changes only after the procedure ran without error. On failure the
                ' exception leaves the in-memory job's status as it was, so the caller's object
                ' reflects the outcome.
                scheduledJob.Status = FBEnumerations.ScheduledJobStatus.Deleted

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a scheduled job execution
        ''' </summary>
        ''' <param name="scheduledJobExec">A scheduled job Exec object</param>
        Public Overrides Function DeleteObjectItem_ScheduledJobExec(ByVal scheduledJobExec As ScheduledJobExec) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_ScheduledJobExec_Delete"

                'Parameters
                oCmd.Parameters.Add("ScheduledJobExecID", SqlDbType.Int)
                oCmd.Parameters("ScheduledJobExecID").Direction = ParameterDirection.Input
                oCmd.Parameters("ScheduledJobExecID").Value = scheduledJobExec.ScheduledJobExecID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.ScheduledJobExec_Delete_Custom_Error, ex)
                End Try

                ' As with scheduled jobs, the caller's execution object is marked Deleted only
                ' after a successful call.
                scheduledJobExec.Status = FBEnumerations.ScheduledJobExecStatus.Deleted

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a template object
        ''' </summary>
        ''' <param name="template">The template object to delete</param>
        Public Overrides Function DeleteObjectItem_Template(ByVal template As Template) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Template_Delete"

                'Parameters
                oCmd.Parameters.Add("TemplateID", SqlDbType.Int)
                oCmd.Parameters("TemplateID").Direction = ParameterDirection.Input
                oCmd.Parameters("TemplateID").Value = template.TemplateID
                ' Template deletes carry ProjectID as well as TemplateID, taken from the template
                ' object.
                oCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                oCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                oCmd.Parameters("ProjectID").Value = template.ProjectID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Template_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a userGridSetting item
        ''' </summary>
        ''' <param name="oUserGridSetting">The userGridSetting to delete</param>
        Public Overrides Function DeleteObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_UserGridSettings_Delete"

                'Parameters
                oCmd.Parameters.Add("UserGridSettingID", SqlDbType.Int)
                oCmd.Parameters("UserGridSettingID").Direction = ParameterDirection.Input
                oCmd.Parameters("UserGridSettingID").Value = oUserGridSetting.UserGridSettingID
                ' The grid setting is identified by four values: its ID, project, user and
                ' property key, all taken from the object.
                oCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                oCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                oCmd.Parameters("ProjectID").Value = oUserGridSetting.ProjectID
                oCmd.Parameters.Add("UserID", SqlDbType.Int)
                oCmd.Parameters("UserID").Direction = ParameterDirection.Input
                oCmd.Parameters("UserID").Value = oUserGridSetting.UserID
                ' PropertyKey is sent as a non-Unicode VarChar with a declared size of 255, unlike
                ' the integer keys around it.
                oCmd.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
                oCmd.Parameters("PropertyKey").Direction = ParameterDirection.Input
                oCmd.Parameters("PropertyKey").Value = oUserGridSetting.PropertyKey


                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.UserGridSetting_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a userSetting item
        ''' </summary>
        ''' <param name="oUserSetting">The UserSetting to delete</param>
        Public Overrides Function DeleteObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Boolean

            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_UserSettings_Delete"

                'Parameters
                oCmd.Parameters.Add("UserSettingID", SqlDbType.Int)
                oCmd.Parameters("UserSettingID").Direction = ParameterDirection.Input
                oCmd.Parameters("UserSettingID").Value = oUserSetting.UserSettingID
                ' User settings carry no ProjectID, unlike grid settings: only the ID, the user
                ' and the property key are sent.
                oCmd.Parameters.Add("UserID", SqlDbType.Int)
                oCmd.Parameters("UserID").Direction = ParameterDirection.Input
                oCmd.Parameters("UserID").Value = oUserSetting.UserID
                oCmd.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
                oCmd.Parameters("PropertyKey").Direction = ParameterDirection.Input
                ' The key uses the same VarChar(255) binding as for grid settings.
                oCmd.Parameters("PropertyKey").Value = oUserSetting.PropertyKey

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.UserSetting_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a policy item
        ''' </summary>
        ''' <param name="policy">The policy item to delete</param>
        Public Overrides Function DeleteObjectItem_Policy(ByVal policy As Policy) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Policy_Delete"

                'Parameters
                oCmd.Parameters.Add("PolicyID", SqlDbType.Int)
                oCmd.Parameters("PolicyID").Direction = ParameterDirection.Input
                ' The policy is deleted by PolicyID alone. Rules under it have their own delete
                ' method below.
                oCmd.Parameters("PolicyID").Value = policy.PolicyID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Policy_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Deletes a policy rule item
        ''' </summary>
        ''' <param name="policyRule">The policyRule item to delete</param>
        Public Overrides Function DeleteObjectItem_PolicyRule(ByVal policyRule As PolicyRule) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_PolicyRule_Delete"

                'Parameters
                oCmd.Parameters.Add("RuleID", SqlDbType.Int)
                ' The rule's key goes to the procedure under the parameter name RuleID, read from
                ' the object's RuleID.
                oCmd.Parameters("RuleID").Direction = ParameterDirection.Input
                oCmd.Parameters("RuleID").Value = policyRule.RuleID

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Policy_Delete_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

#Region "Restore Objects"

        ''' <summary>
        ''' Restores a document object
        ''' </summary>
        ''' <param name="document">The document object to restore</param>
        Public Overrides Function RestoreObjectItem_Document(ByVal document As Document) As Boolean


            ' Restores mirror the deletes but send three values: the item's ID, a user ID and the
            ' status held on the object.
            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_Document_Restore"

                'Parameters
                oCmd.Parameters.Add("DocumentID", SqlDbType.Int)
                oCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
                oCmd.Parameters("DocumentID").Value = document.DocumentID
                oCmd.Parameters.Add("UserID", SqlDbType.Int)
                oCmd.Parameters("UserID").Direction = ParameterDirection.Input
                ' The document's UserFiled value fills the UserID parameter of the restore
                ' procedure.
                oCmd.Parameters("UserID").Value = document.UserFiled
                oCmd.Parameters.Add("Status", SqlDbType.Int)
                oCmd.Parameters("Status").Direction = ParameterDirection.Input
                ' Status is sent as an Int exactly as the caller set it on the document. This
                ' method neither sets nor changes it.
                oCmd.Parameters("Status").Value = document.Status

                'Execute command
                Try
                    ' A restore failure is wrapped under the document restore code. The object in
                    ' memory is left unchanged either way.
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.Document_Restore_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

        ''' <summary>
        ''' Restores a file object
        ''' </summary>
        ''' <param name="file">The file object to restore</param>
        Public Overrides Function RestoreObjectItem_File(ByVal file As File) As Boolean


            Using oCmd As New SqlCommand
                oCmd.Connection = MDataConn
                oCmd.CommandTimeout = MCommandTimeout
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "FB_File_Restore"

                'Parameters
                oCmd.Parameters.Add("FileID", SqlDbType.Int)
                oCmd.Parameters("FileID").Direction = ParameterDirection.Input
                oCmd.Parameters("FileID").Value = file.FileID
                oCmd.Parameters.Add("UserID", SqlDbType.Int)
                oCmd.Parameters("UserID").Direction = ParameterDirection.Input
                ' For files the UserID parameter is taken from ChangedBy, not from a filing user
                ' as with documents.
                oCmd.Parameters("UserID").Value = file.ChangedBy
                oCmd.Parameters.Add("Status", SqlDbType.Int)
                oCmd.Parameters("Status").Direction = ParameterDirection.Input
                ' The file's current Status is passed through as an Int. Callers set the wanted
                ' status before calling.
                oCmd.Parameters("Status").Value = file.Status

                'Execute command
                Try
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Throw custom error
                    Throw New FBException(FBEnumerations.ErrorCodes.File_Restore_Custom_Error, ex)
                End Try

                Return True

            End Using

        End Function

#End Region


        ''' <summary>
        ''' Delegates to FBFunctions.SyncExtendedProperties, passing Me so the helper receives this
        ''' data object together with the collection. Its Boolean result is returned unchanged. The
        ''' user, vendor and word deletes call this after blanking every value.
        ''' </summary>
        Public Overrides Function SyncCollection_ExtendedProperties(ByVal collection As ExtendedPropertyCollection) As Boolean
            Return FBFunctions.SyncExtendedProperties(Me, collection)
        End Function

#End Region
#End Region


#End Region


    End Class

End Namespace
