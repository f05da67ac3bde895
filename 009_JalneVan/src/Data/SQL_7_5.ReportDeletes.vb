' Removes stored objects of many kinds, each by running its own SQL Server stored procedure on the
' class's shared connection, keyed by the object's integer ID. Every method builds a command on
' MDataConn with MCommandTimeout and runs it with ExecuteNonQuery. Any failure becomes an
' FBException that carries a type-specific error code and keeps the original exception inside, so
' callers see True or an exception, never False. A few deletes do more work after the row is gone:
' the security header delete writes a change-log entry, the group and project deletes blank and
' resynchronise their extended properties, the record delete reads back a remaining-record count,
' and the overlay and page deletes remove their main and preview files from local disk or S3.
' MDataConn must already be open when any method here is called, because ExecuteNonQuery does not
' open it.
Imports System.Data
Imports JalneVan.Component


Imports Aspose.Cells

Imports System.Data.SqlClient
Imports JalneVan.Business
Imports System.IO
Imports JalneVan.Interfaces
Imports Core.Models

Imports Core.DAL
Imports Core.Models.Search
Imports Core.Models.Base
Imports Core.Models.Components
Imports Core.Models.Validation
Imports System.Linq
Imports JalneVan.WorkFlow
Imports JalneVan.Script
Imports JalneVan.AWS_S3

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements iGetAppliedGroup

#Region "Delete DBObject Functions and Procedures"

    ''' <summary>
    ''' Deletes the header row, then logs the deletion against the logged-in user of the header's
    ''' owning Business object. The header must have a Business ancestor reachable through
    ''' FindParent, because LoggedInUser is read from it after the row is already gone.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_SecurityHeader(ByVal securityHeader As SecurityHeader) As Boolean

        ' The command is disposed when the block exits, including through the Return inside it.
        ' MDataConn stays open for later calls, because disposing a SqlCommand does not close its
        ' connection.
        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_SecurityHeader_Delete"

            lCommand.Parameters.Add("SecurityHeaderID", SqlDbType.Int)
            lCommand.Parameters("SecurityHeaderID").Direction = ParameterDirection.Input
            lCommand.Parameters("SecurityHeaderID").Value = securityHeader.SecurityHeaderID


            ' Only the stored procedure call is guarded, so the logging below runs only when the
            ' delete succeeded, and a failed delete leaves no change-log entry.
            Try
                lCommand.ExecuteNonQuery()

            Catch ex As Exception

                ' The underlying exception, often a SqlException with its error number, is kept as
                ' the inner exception while the error code tells callers which delete failed.
                Throw New FBException(ErrorCodes.SecurityHeader_Delete_Custom_Error, ex)

            End Try

            ' Typed as BaseBusiness, so the CType below throws if the ancestor found for
            ' ObjectType.Business is some other type.
            Dim lBaseBusiness As Business.BaseBusiness

            lBaseBusiness = CType(securityHeader.FindParent(ObjectType.Business), Business.BaseBusiness)

            ' The loggable text is read once and passed in both value positions of the change-log
            ' call.
            Dim lLoggableValue As String = securityHeader.GetLoggableValue
            LogObjectChange(securityHeader.SecurityHeaderID, ObjectType.SecurityHeader, lBaseBusiness.LoggedInUser.UserID, ChangeLogType.Delete, CStr(0), lLoggableValue, lLoggableValue)

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Runs FB_FormsReportStructure_Delete and nothing else. It does not remove
    ''' FormsReportStructureItem or FormsReportStructureConfig objects itself; those have their own
    ''' delete methods below.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FormsReportStructure(ByVal formsReportStructure As FormsReportStructure) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_FormsReportStructure_Delete"

            lCommand.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
            lCommand.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
            lCommand.Parameters("FormsReportStructureID").Value = formsReportStructure.FormsReportStructureID


            ' On failure the caller receives FormsReportStructure_Delete_Custom_Error, and the
            ' FormsReportStructure object passed in is left unchanged.
            Try
                lCommand.ExecuteNonQuery()

            Catch ex As Exception

                Throw New FBException(ErrorCodes.FormsReportStructure_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a single structure item by its own ID. It takes no parent structure ID, so only that
    ''' one item is addressed.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FormsReportStructureItem(ByVal formsReportStructureItem As FormsReportStructureItem) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_FormsReportStructureItem_Delete"

            lCommand.Parameters.Add("FormsReportStructureItemID", SqlDbType.Int)
            lCommand.Parameters("FormsReportStructureItemID").Direction = ParameterDirection.Input
            lCommand.Parameters("FormsReportStructureItemID").Value = formsReportStructureItem.FormsReportStructureItemID


            Try
                lCommand.ExecuteNonQuery()

            Catch ex As Exception

                Throw New FBException(ErrorCodes.FormsReportStructureItem_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' The ID property read here is spelled FormsReportStructureConfigId, while the SQL parameter
    ''' is FormsReportStructureConfigID.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FormsReportStructureConfig(ByVal formsReportStructureConfig As FormsReportStructureConfig) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_FormsReportStructureConfig_Delete"

            lCommand.Parameters.Add("FormsReportStructureConfigID", SqlDbType.Int)
            lCommand.Parameters("FormsReportStructureConfigID").Direction = ParameterDirection.Input
            lCommand.Parameters("FormsReportStructureConfigID").Value = formsReportStructureConfig.FormsReportStructureConfigId


            Try
                lCommand.ExecuteNonQuery()

            Catch ex As Exception

                Throw New FBException(ErrorCodes.FormsReportStructureConfig_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

		''' <summary>
		''' Deletes a checklist definition. A failure is reported under
		''' CheckListDef_Delete_Custom_Error, and the definition object is not modified.
		''' </summary>
		Public Overrides Function DeleteObjectItem_ChecklistDef(ByVal checklistDef As ChecklistDef) As Boolean

			Using lCommand As New SqlCommand()

				lCommand.Connection = MDataConn
				lCommand.CommandTimeout = MCommandTimeout
				lCommand.CommandType = CommandType.StoredProcedure
				lCommand.CommandText = "FB_ChecklistDef_Delete"

							lCommand.Parameters.Add("ChecklistDefID", SqlDbType.Int)
							lCommand.Parameters("ChecklistDefID").Direction = ParameterDirection.Input
							lCommand.Parameters("ChecklistDefID").Value = checklistDef.ChecklistDefID


				Try
					lCommand.ExecuteNonQuery()

				Catch ex As Exception

					Throw New FBException(ErrorCodes.CheckListDef_Delete_Custom_Error, ex)

				End Try

				Return True

			End Using

		End Function

    ''' <summary>
    ''' Unlike most deletes here, this one sends the group's LastUpdated and LastUpdatedBy with the
    ''' ID, and afterwards clears the group's extended property values.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Group(ByVal group As Group) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Group_Delete"

            lCommand.Parameters.Add("GroupID", SqlDbType.Int)
            lCommand.Parameters("GroupID").Direction = ParameterDirection.Input
            lCommand.Parameters("GroupID").Value = group.GroupID

            ' Both audit values come from the in-memory group as it stands, so the caller must set
            ' them before calling. The procedure receives whatever the object holds, including a
            ' default date if none was set.
            lCommand.Parameters.Add("LastUpdated", SqlDbType.DateTime)
            lCommand.Parameters("LastUpdated").Direction = ParameterDirection.Input
            lCommand.Parameters("LastUpdated").Value = group.LastUpdated

            lCommand.Parameters.Add("LastUpdatedBy", SqlDbType.Int)
            lCommand.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
            lCommand.Parameters("LastUpdatedBy").Value = group.LastUpdatedBy


            ' If this throws, the extended-property cleanup below never runs, so a failed row
            ' delete leaves the property values untouched.
            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Group_Delete_Custom_Error, ex)

            End Try

        End Using

        ' Runs outside the Using block, after the command is disposed and the delete has
        ' succeeded. Fill is called so the collection is populated before its values are blanked.
        group.ExtendedProperties.Fill()

        ' Each property stays in the collection with its value set to empty; the blanked
        ' collection is then passed to SyncCollection_ExtendedProperties to be saved.
        For Each extendedProperty As ExtendedProperty In group.ExtendedProperties
            extendedProperty.PropertyValue = String.Empty
        Next

        SyncCollection_ExtendedProperties(group.ExtendedProperties)

        ' Any exception from Fill or SyncCollection_ExtendedProperties reaches the caller as it
        ' is, not wrapped in FBException, even though the group row is already deleted.
        Return True

    End Function

    ''' <summary>
    ''' The parameter type is qualified as Integration.Integration, so it is resolved through the
    ''' Integration namespace.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Integration(ByVal integration As Integration.Integration) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Integration_Delete"

            lCommand.Parameters.Add("IntegrationID", SqlDbType.Int)
            lCommand.Parameters("IntegrationID").Direction = ParameterDirection.Input
            lCommand.Parameters("IntegrationID").Value = integration.IntegrationID

            ' Failures map to Integration_Delete_Custom_Error; this method leaves related
            ' parameters and resources to their own delete methods.
            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Integration_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one integration parameter by IntegrationParamID. No integration ID is passed, so the
    ''' row is identified by the parameter's own ID alone.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_IntegrationParam(ByVal integrationParam As Integration.IntegrationParam) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_IntegrationParam_Delete"

            lCommand.Parameters.Add("IntegrationParamID", SqlDbType.Int)
            lCommand.Parameters("IntegrationParamID").Direction = ParameterDirection.Input
            lCommand.Parameters("IntegrationParamID").Value = integrationParam.IntegrationParamID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.IntegrationParam_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using


    End Function

    ''' <summary>
    ''' Deletes one integration resource by its own ID. A failure is reported under
    ''' IntegrationResource_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_IntegrationResource(ByVal integrationResource As Integration.IntegrationResource) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_IntegrationResource_Delete"

            lCommand.Parameters.Add("IntegrationResourceID", SqlDbType.Int)
            lCommand.Parameters("IntegrationResourceID").Direction = ParameterDirection.Input
            lCommand.Parameters("IntegrationResourceID").Value = integrationResource.IntegrationResourceID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.IntegrationResource_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' The method takes a ProjectLabel, and its LabelID is sent to FB_Label_Delete.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Label(ByVal label As ProjectLabel) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Label_Delete"

            lCommand.Parameters.Add("LabelID", SqlDbType.Int)
            lCommand.Parameters("LabelID").Direction = ParameterDirection.Input
            lCommand.Parameters("LabelID").Value = label.LabelID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Label_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a monitor row. The Monitor object is not changed, so its MonitorID still holds the
    ''' deleted value afterwards.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Monitor(ByVal monitor As Monitor) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Monitor_Delete"

            lCommand.Parameters.Add("MonitorID", SqlDbType.Int)
            lCommand.Parameters("MonitorID").Direction = ParameterDirection.Input
            lCommand.Parameters("MonitorID").Value = monitor.MonitorID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Monitor_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Both storage locations are resolved from the overlay before its row is deleted. The files
    ''' are removed only after the stored procedure succeeds, so a failed delete leaves them in
    ''' place.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Overlay(ByVal overlay As Overlay) As Boolean

        Dim lPreviewDocumentName As String = String.Empty
        ' lPreviewDocumentName is passed in as well, so GetOverlayFileName can supply the preview
        ' location along with the main document name it returns.
        Dim lDocumentName As String = GetOverlayFileName(overlay, lPreviewDocumentName)

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Overlay_Delete"

            lCommand.Parameters.Add("OverlayID", SqlDbType.Int)
            lCommand.Parameters("OverlayID").Direction = ParameterDirection.Input
            lCommand.Parameters("OverlayID").Value = overlay.OverlayID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Overlay_Delete_Custom_Error, ex)

            End Try

            ' ToUpper makes the prefix test case-insensitive, so "s3:" and "S3:" both take the S3
            ' branch. Any other value is treated as a local file path.
            If lDocumentName.ToUpper.StartsWith("S3:") Then

                ' The existence check comes first, so S3DeleteItem is called only for an item that
                ' is present. These file steps sit outside any Try, so their exceptions reach the
                ' caller unwrapped after the row is already gone.
                If Functions.S3Exists(lDocumentName) Then
                    Functions.S3DeleteItem(lDocumentName)
                End If

            Else
                ' File.Exists returns False instead of throwing for a missing, invalid or
                ' inaccessible path, so such a local file is skipped without error.
                If System.IO.File.Exists(lDocumentName) Then
                    System.IO.File.Delete(lDocumentName)
                End If
            End If

            ' The preview location is checked on its own, so the main document and its preview can
            ' live in different stores, for example one on S3 and one on local disk.
            If lPreviewDocumentName.ToUpper.StartsWith("S3:") Then

                If Functions.S3Exists(lPreviewDocumentName) Then
                    Functions.S3DeleteItem(lPreviewDocumentName)
                End If

            Else

                If System.IO.File.Exists(lPreviewDocumentName) Then
                    System.IO.File.Delete(lPreviewDocumentName)
                End If

            End If

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes the page row first, then resolves and removes its document and preview files. Any
    ''' failure while removing files is reported as a document delete error, separate from the row
    ''' delete error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Page(ByVal page As Page) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Page_Delete"

            lCommand.Parameters.Add("PageID", SqlDbType.Int)
            lCommand.Parameters("PageID").Direction = ParameterDirection.Input
            lCommand.Parameters("PageID").Value = page.PageID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Page_Delete_Custom_Error, ex)

            End Try

        End Using

        ' Runs after the Using block, so the command is already disposed and the page row is
        ' already deleted when the file names are worked out here.
        Dim lPreviewDocumentName As String = String.Empty

        ' The page object is still used here to find both locations after its row is deleted; the
        ' preview name comes back through lPreviewDocumentName.
        Dim lDocumentName As String = GetPageFileName(page, lPreviewDocumentName)

        ' The Try covers both the main and preview removal, so an error on the main file also
        ' stops the preview from being deleted.
        Try

            ' The same case-insensitive "S3:" test as for overlays decides between the S3 helpers
            ' and local file deletion.
            If lDocumentName.ToUpper.StartsWith("S3:") Then

                If Functions.S3Exists(lDocumentName) Then
                    Functions.S3DeleteItem(lDocumentName)
                End If

            Else
                If System.IO.File.Exists(lDocumentName) Then
                    System.IO.File.Delete(lDocumentName)
                End If
            End If

            If lPreviewDocumentName.ToUpper.StartsWith("S3:") Then

                If Functions.S3Exists(lPreviewDocumentName) Then
                    Functions.S3DeleteItem(lPreviewDocumentName)
                End If

            Else

                If System.IO.File.Exists(lPreviewDocumentName) Then
                    System.IO.File.Delete(lPreviewDocumentName)
                End If

            End If

        Catch ex As Exception
            ' The message says what failed, and the original exception is kept as the inner
            ' exception for diagnosis.
            Throw New FBException(ErrorCodes.Document_Delete_Custom_Error, "Could not delete Page from document location or alternate document location", ex)
        End Try

        ' Reached only when both file steps finished without an exception; a missing file counts
        ' as success because of the existence checks.
        Return True

    End Function

    ''' <summary>
    ''' Deletes a plugin row by PluginID. The Plugin object is left unchanged, and a failure is
    ''' reported under Plugin_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Plugin(ByVal plugin As Plugin) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Plugin_Delete"

            lCommand.Parameters.Add("PluginID", SqlDbType.Int)
            lCommand.Parameters("PluginID").Direction = ParameterDirection.Input
            lCommand.Parameters("PluginID").Value = plugin.PluginID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Plugin_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one process route revision by its own ID; a failure is reported under
    ''' ProcessRouteRevision_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ProcessRouteRevision(ByVal processRouteRevision As ProcessRouteRevision) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_ProcessRouteRevision_Delete"

            lCommand.Parameters.Add("ProcessRouteRevisionID", SqlDbType.Int)
            lCommand.Parameters("ProcessRouteRevisionID").Direction = ParameterDirection.Input
            lCommand.Parameters("ProcessRouteRevisionID").Value = processRouteRevision.ProcessRouteRevisionID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.ProcessRouteRevision_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using


    End Function

    ''' <summary>
    ''' Works like the group delete: the ID and both audit fields go to the procedure, then the
    ''' extended property values are blanked and synchronised.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Project(ByVal project As Project) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Project_Delete"

            lCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            lCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            lCommand.Parameters("ProjectID").Value = project.ProjectID

            ' LastUpdated and LastUpdatedBy are taken from the project as it stands, so the caller
            ' must set them before calling.
            lCommand.Parameters.Add("LastUpdated", SqlDbType.DateTime)
            lCommand.Parameters("LastUpdated").Direction = ParameterDirection.Input
            lCommand.Parameters("LastUpdated").Value = project.LastUpdated

            lCommand.Parameters.Add("LastUpdatedBy", SqlDbType.Int)
            lCommand.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
            lCommand.Parameters("LastUpdatedBy").Value = project.LastUpdatedBy

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Project_Delete_Custom_Error, ex)

            End Try


        End Using

        ' Unlike the group delete, no Fill call comes before this loop, so it blanks the
        ' collection as it currently exists on the project object.
        For Each extendedProperty As ExtendedProperty In project.ExtendedProperties
            extendedProperty.PropertyValue = String.Empty
        Next

        ' Runs only after the row delete succeeded. Errors from this sync are not wrapped in
        ' FBException.
        SyncCollection_ExtendedProperties(project.ExtendedProperties)

        Return True

    End Function

    ''' <summary>
    ''' Sends the record's ID together with its document, file, policy, status and user values, and
    ''' gets back how many records remain in the file.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Record(ByVal record As Record) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Record_Delete"

            lCommand.Parameters.Add("RecordID", SqlDbType.Int)
            lCommand.Parameters("RecordID").Direction = ParameterDirection.Input
            lCommand.Parameters("RecordID").Value = record.RecordID

            lCommand.Parameters.Add("DocumentID", SqlDbType.Int)
            lCommand.Parameters("DocumentID").Direction = ParameterDirection.Input
            lCommand.Parameters("DocumentID").Value = record.DocumentID

            lCommand.Parameters.Add("FileID", SqlDbType.Int)
            lCommand.Parameters("FileID").Direction = ParameterDirection.Input
            lCommand.Parameters("FileID").Value = record.FileID

            lCommand.Parameters.Add("PolicyID", SqlDbType.Int)
            lCommand.Parameters("PolicyID").Direction = ParameterDirection.Input
            lCommand.Parameters("PolicyID").Value = record.PolicyID

            ' The record's Status and UserModified properties go to parameters named RecordStatus
            ' and UserID, so the names on each side differ.
            lCommand.Parameters.Add("RecordStatus", SqlDbType.Int)
            lCommand.Parameters("RecordStatus").Direction = ParameterDirection.Input
            lCommand.Parameters("RecordStatus").Value = record.Status

            lCommand.Parameters.Add("UserID", SqlDbType.Int)
            lCommand.Parameters("UserID").Direction = ParameterDirection.Input
            lCommand.Parameters("UserID").Value = record.UserModified

            ' This output parameter is given no value; the stored procedure fills it during
            ' ExecuteNonQuery.
            lCommand.Parameters.Add("RemainingRecordsCount", SqlDbType.Int)
            lCommand.Parameters("RemainingRecordsCount").Direction = ParameterDirection.Output

            Try
                lCommand.ExecuteNonQuery()
                ' Read inside the Try, so a NULL output makes CInt throw on DBNull, and that
                ' failure is reported under Record_Delete_Custom_Error. For example, if the
                ' procedure returns 3, RemainingRecordInFile becomes 3 for the caller to check.
                record.RemainingRecordInFile = CInt(lCommand.Parameters("RemainingRecordsCount").Value)
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Record_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one record notification by its own ID. The record it belongs to is not touched here.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_RecordNotification(ByVal recordNotification As RecordNotification) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_RecordNotification_Delete"

            lCommand.Parameters.Add("RecordNotificationID", SqlDbType.Int)
            lCommand.Parameters("RecordNotificationID").Direction = ParameterDirection.Input
            lCommand.Parameters("RecordNotificationID").Value = recordNotification.RecordNotificationID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.RecordNotification_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a reason row. A failure is reported under Reason_Delete_Custom_Error, and the Reason
    ''' object is not modified.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Reason(ByVal reason As Reason) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Reason_Delete"

            lCommand.Parameters.Add("ReasonID", SqlDbType.Int)
            lCommand.Parameters("ReasonID").Direction = ParameterDirection.Input
            lCommand.Parameters("ReasonID").Value = reason.ReasonID

            Try
                lCommand.ExecuteNonQuery()

            Catch ex As Exception

                Throw New FBException(ErrorCodes.Reason_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a report by ReportID. Its parameters and sort entries have their own delete methods
    ''' below, and this method does not call them.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Report(ByVal report As Report) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Report_Delete"

            lCommand.Parameters.Add("ReportID", SqlDbType.Int)
            lCommand.Parameters("ReportID").Direction = ParameterDirection.Input
            lCommand.Parameters("ReportID").Value = report.ReportID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Report_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one report parameter by ReportParmID; no report ID is sent with it.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ReportParm(ByVal reportParm As ReportParm) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_ReportParm_Delete"

            lCommand.Parameters.Add("ReportParmID", SqlDbType.Int)
            lCommand.Parameters("ReportParmID").Direction = ParameterDirection.Input
            lCommand.Parameters("ReportParmID").Value = reportParm.ReportParmID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.ReportParm_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one report sort entry by ReportSortID; no report ID is sent with it.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ReportSort(ByVal reportSort As ReportSort) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_ReportSort_Delete"

            lCommand.Parameters.Add("ReportSortID", SqlDbType.Int)
            lCommand.Parameters("ReportSortID").Direction = ParameterDirection.Input
            lCommand.Parameters("ReportSortID").Value = reportSort.ReportSortID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.ReportParm_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a request row by RequestID. Callers get True, or an FBException carrying
    ''' Request_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Request(ByVal request As Request) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Request_Delete"

            lCommand.Parameters.Add("RequestID", SqlDbType.Int)
            lCommand.Parameters("RequestID").Direction = ParameterDirection.Input
            lCommand.Parameters("RequestID").Value = request.RequestID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Request_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes a route by RouteID. Its steps have their own delete method below, and this method
    ''' does not call it.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Route(ByVal route As Route) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_Route_Delete"

            lCommand.Parameters.Add("RouteID", SqlDbType.Int)
            lCommand.Parameters("RouteID").Direction = ParameterDirection.Input
            lCommand.Parameters("RouteID").Value = route.RouteID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.Route_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one route step by its own ID. A failure is reported under
    ''' RouteStep_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_RouteStep(ByVal routeStep As RouteStep) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_RouteStep_Delete"

            lCommand.Parameters.Add("RouteStepID", SqlDbType.Int)
            lCommand.Parameters("RouteStepID").Direction = ParameterDirection.Input
            lCommand.Parameters("RouteStepID").Value = routeStep.RouteStepID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.RouteStep_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one routed item by RoutedItemID. The RoutedItem object is not changed, so its ID
    ''' still holds the deleted value afterwards.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_RoutedItem(ByVal routedItem As RoutedItem) As Boolean

        Using lCommand As New SqlCommand()

            lCommand.Connection = MDataConn
            lCommand.CommandTimeout = MCommandTimeout
            lCommand.CommandType = CommandType.StoredProcedure
            lCommand.CommandText = "FB_RoutedItem_Delete"

            lCommand.Parameters.Add("RoutedItemID", SqlDbType.Int)
            lCommand.Parameters("RoutedItemID").Direction = ParameterDirection.Input
            lCommand.Parameters("RoutedItemID").Value = routedItem.RoutedItemID

            Try
                lCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(ErrorCodes.RoutedItem_Delete_Custom_Error, ex)

            End Try

            Return True

        End Using

    End Function

#End Region

End Class
End Namespace
