' Writes five kinds of model object (SAML service-provider settings, forms-report structures,
' their items, their report display configs and permission groups) to SQL Server, one stored
' procedure per type. Each method builds a SqlCommand on the class-wide connection MDataConn with
' timeout MCommandTimeout and binds every saved property as a named input parameter. It then runs
' the procedure through a data reader. Where the object's id is 0 it copies the id from the first
' result row back onto the object and returns it. Any failure while executing or reading is
' rethrown as an FBException carrying an error code specific to that save.
Imports System.Data.SqlClient
Imports Core.Models.FBModels

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements Runtime.Serialization.ISerializable
        Implements Interfaces.iGetAppliedGroup

#Region "Custom Getter Create Method Overrides"

        ''' <summary>
        ''' Persists a SAML configuration through FB_FBSamlConfiguration_Save and returns its
        ''' ServiceProviderSettingId. An id of 0 marks an unsaved record: the first result row then
        ''' supplies the new id, which is written back onto fbSamlConfig so the caller's object and
        ''' the return value agree. A non-zero id is passed through and returned as given.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FBSamlConfiguration(fbSamlConfig As FBSamlConfiguration) As Long
            Using cmd As New SqlCommand
                ' The command borrows the shared connection rather than opening its own, so
                ' MDataConn must already be open; ExecuteReader fails on a closed connection, and
                ' that failure is rethrown as Saml_Commit_Error below.
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                ' With CommandType.StoredProcedure the parameters are matched to the procedure's
                ' arguments by name, so their order here does not matter but every name must match
                ' the procedure exactly.
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FBSamlConfiguration_Save"

                ' Sent even when it is 0; the check after the read uses that same 0 to decide
                ' whether a generated id must be copied back.
                cmd.Parameters.Add("ServiceProviderSettingId", SqlDbType.Int)
                cmd.Parameters("ServiceProviderSettingId").Direction = ParameterDirection.Input
                cmd.Parameters("ServiceProviderSettingId").Value = fbSamlConfig.ServiceProviderSettingId

                ' String settings are bound as SqlDbType.Text with no size. If a property is
                ' Nothing, ADO.NET treats the parameter as not supplied, so the procedure's
                ' default applies or the call fails, and such a failure surfaces as
                ' Saml_Commit_Error.
                cmd.Parameters.Add("ServiceName", SqlDbType.Text)
                cmd.Parameters("ServiceName").Direction = ParameterDirection.Input
                cmd.Parameters("ServiceName").Value = fbSamlConfig.ServiceName

                cmd.Parameters.Add("CertificatePassword", SqlDbType.Text)
                cmd.Parameters("CertificatePassword").Direction = ParameterDirection.Input
                cmd.Parameters("CertificatePassword").Value = fbSamlConfig.CertificatePassword

                cmd.Parameters.Add("Certificate", SqlDbType.Text)
                cmd.Parameters("Certificate").Direction = ParameterDirection.Input
                cmd.Parameters("Certificate").Value = fbSamlConfig.Certificate

                cmd.Parameters.Add("PublicKey", SqlDbType.Text)
                cmd.Parameters("PublicKey").Direction = ParameterDirection.Input
                cmd.Parameters("PublicKey").Value = fbSamlConfig.PublicKey

                cmd.Parameters.Add("AssertionConsumerServiceUrl", SqlDbType.Text)
                cmd.Parameters("AssertionConsumerServiceUrl").Direction = ParameterDirection.Input
                cmd.Parameters("AssertionConsumerServiceUrl").Value = fbSamlConfig.AssertionConsumerServiceUrl

                cmd.Parameters.Add("Server", SqlDbType.Text)
                cmd.Parameters("Server").Direction = ParameterDirection.Input
                cmd.Parameters("Server").Value = fbSamlConfig.Server

                cmd.Parameters.Add("IdentityName", SqlDbType.Text)
                cmd.Parameters("IdentityName").Direction = ParameterDirection.Input
                cmd.Parameters("IdentityName").Value = fbSamlConfig.IdentityName

                cmd.Parameters.Add("CertificateFile", SqlDbType.Text)
                cmd.Parameters("CertificateFile").Direction = ParameterDirection.Input
                cmd.Parameters("CertificateFile").Value = fbSamlConfig.CertificateFile

                ' Boolean flags are bound as Bit, so True reaches the procedure as 1 and False as
                ' 0.
                cmd.Parameters.Add("SignAuthnRequest", SqlDbType.Bit)
                cmd.Parameters("SignAuthnRequest").Direction = ParameterDirection.Input
                cmd.Parameters("SignAuthnRequest").Value = fbSamlConfig.SignAuthnRequest

                cmd.Parameters.Add("SignLogoutRequest", SqlDbType.Bit)
                cmd.Parameters("SignLogoutRequest").Direction = ParameterDirection.Input
                cmd.Parameters("SignLogoutRequest").Value = fbSamlConfig.SignLogoutRequest

                cmd.Parameters.Add("SignLogoutResponse", SqlDbType.Bit)
                cmd.Parameters("SignLogoutResponse").Direction = ParameterDirection.Input
                cmd.Parameters("SignLogoutResponse").Value = fbSamlConfig.SignLogoutResponse

                cmd.Parameters.Add("SingleLogoutServiceBinding", SqlDbType.Text)
                cmd.Parameters("SingleLogoutServiceBinding").Direction = ParameterDirection.Input
                cmd.Parameters("SingleLogoutServiceBinding").Value = fbSamlConfig.SingleLogoutServiceBinding

                cmd.Parameters.Add("SingleLogoutServiceUrl", SqlDbType.Text)
                cmd.Parameters("SingleLogoutServiceUrl").Direction = ParameterDirection.Input
                cmd.Parameters("SingleLogoutServiceUrl").Value = fbSamlConfig.SingleLogoutServiceUrl

                cmd.Parameters.Add("SingleSignOnServiceBinding", SqlDbType.Text)
                cmd.Parameters("SingleSignOnServiceBinding").Direction = ParameterDirection.Input
                cmd.Parameters("SingleSignOnServiceBinding").Value = fbSamlConfig.SingleSignOnServiceBinding

                cmd.Parameters.Add("SingleSignOnServiceUrl", SqlDbType.Text)
                cmd.Parameters("SingleSignOnServiceUrl").Direction = ParameterDirection.Input
                cmd.Parameters("SingleSignOnServiceUrl").Value = fbSamlConfig.SingleSignOnServiceUrl

                cmd.Parameters.Add("WantAssertionEncrypted", SqlDbType.Bit)
                cmd.Parameters("WantAssertionEncrypted").Direction = ParameterDirection.Input
                cmd.Parameters("WantAssertionEncrypted").Value = fbSamlConfig.WantAssertionEncrypted

                cmd.Parameters.Add("WantAssertionSigned", SqlDbType.Bit)
                cmd.Parameters("WantAssertionSigned").Direction = ParameterDirection.Input
                cmd.Parameters("WantAssertionSigned").Value = fbSamlConfig.WantAssertionSigned

                cmd.Parameters.Add("WantLogoutRequestSigned", SqlDbType.Bit)
                cmd.Parameters("WantLogoutRequestSigned").Direction = ParameterDirection.Input
                cmd.Parameters("WantLogoutRequestSigned").Value = fbSamlConfig.WantLogoutRequestSigned

                cmd.Parameters.Add("WantLogoutResponseSigned", SqlDbType.Bit)
                cmd.Parameters("WantLogoutResponseSigned").Direction = ParameterDirection.Input
                cmd.Parameters("WantLogoutResponseSigned").Value = fbSamlConfig.WantLogoutResponseSigned

                cmd.Parameters.Add("WantSAMLResponseSigned", SqlDbType.Bit)
                cmd.Parameters("WantSAMLResponseSigned").Direction = ParameterDirection.Input
                cmd.Parameters("WantSAMLResponseSigned").Value = fbSamlConfig.WantSAMLResponseSigned
                ' Only execution and reading sit inside the Try; an exception raised while the
                ' parameters above are being built is not wrapped with the commit error code.
                Try

                    ' A reader is used rather than a non-query call because the procedure's result
                    ' row carries the id of an inserted record; the Using closes the reader so the
                    ' shared connection is free for the next command.
                    Using ds As SqlDataReader = cmd.ExecuteReader
                        ' The result of Read is not checked. For an existing record the column is
                        ' never touched, so an empty result passes silently; for a new one a
                        ' missing row makes the column access throw, which ends up as
                        ' Saml_Commit_Error.
                        ds.Read()
                        If fbSamlConfig.ServiceProviderSettingId = 0 Then
                            ' The column comes back as Object and is converted implicitly to the
                            ' property's type, so a DBNull fails here and is wrapped. For example,
                            ' a new config with id 0 and a result row holding 17 leaves
                            ' ServiceProviderSettingId at 17 and the method returns 17.
                            fbSamlConfig.ServiceProviderSettingId = ds("ServiceProviderSettingId")
                        End If
                    End Using

                Catch ex As Exception
                    ' Wraps SQL and conversion failures alike with one code per save method and
                    ' keeps the original as the inner exception, so callers can branch on the code
                    ' while the SQL detail stays available.
                    Throw New FBException(FBEnumerations.ErrorCodes.Saml_Commit_Error, ex)
                End Try

                ' Returned from inside the Using, so the command is disposed after the value has
                ' been taken.
                Return fbSamlConfig.ServiceProviderSettingId

            End Using
        End Function


        ''' <summary>
        ''' Saves one forms-report structure (an eform id, a question and a type) via
        ''' FB_FormsReportStructure_Save with the same id rule: 0 means new and is replaced by
        ''' FormsReportStructureID from the first result row, any other id is returned unchanged.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructure(ByVal formsReportStructure As FormsReportStructure) As Long
            Using cmd As New SqlCommand
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FormsReportStructure_Save"

                cmd.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
                cmd.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
                cmd.Parameters("FormsReportStructureID").Value = formsReportStructure.FormsReportStructureID

                cmd.Parameters.Add("EformID", SqlDbType.Int)
                cmd.Parameters("EformID").Direction = ParameterDirection.Input
                cmd.Parameters("EformID").Value = formsReportStructure.EformID

                ' Question is bound as NVarChar with size 255; ADO.NET sends at most that many
                ' characters for a sized variable-length parameter, so longer text is cut to 255
                ' before it reaches the procedure.
                cmd.Parameters.Add("Question", SqlDbType.NVarChar, 255)
                cmd.Parameters("Question").Direction = ParameterDirection.Input
                cmd.Parameters("Question").Value = formsReportStructure.Question

                cmd.Parameters.Add("Type", SqlDbType.Int)
                cmd.Parameters("Type").Direction = ParameterDirection.Input
                cmd.Parameters("Type").Value = formsReportStructure.Type
                Try
                    Using ds As SqlDataReader = cmd.ExecuteReader
                        ds.Read()
                        ' A new structure with FormsReportStructureID 0 whose procedure returns 42
                        ' ends up holding 42, which is also the return value; a structure already
                        ' at 42 skips the assignment and the row is only advanced.
                        If formsReportStructure.FormsReportStructureID = 0 Then
                            formsReportStructure.FormsReportStructureID = ds("FormsReportStructureID")
                        End If

                    End Using
                Catch ex As Exception
                    ' Any execution, read or conversion failure in this save is reported as
                    ' FormsReportStructure_Commit_Error with the original exception inside.
                    Throw New FBException(FBEnumerations.ErrorCodes.FormsReportStructure_Commit_Error, ex)
                End Try
                Return formsReportStructure.FormsReportStructureID
            End Using
        End Function


        ''' <summary>
        ''' Saves one control entry of a report structure via FB_FormsReportStructureItem_Save. Its
        ''' FormsReportStructureID links it to the parent; a new parent only receives its id when
        ''' SaveObjectItem_FormsReportStructure writes it back, so an item filled in before that
        ''' call still carries 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructureItem(ByVal formsReportStructureItem As FormsReportStructureItem) As Long
            Using cmd As New SqlCommand
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FormsReportStructureItem_Save"

                cmd.Parameters.Add("FormsReportStructureItemID", SqlDbType.Int)
                cmd.Parameters("FormsReportStructureItemID").Direction = ParameterDirection.Input
                cmd.Parameters("FormsReportStructureItemID").Value = formsReportStructureItem.FormsReportStructureItemID

                cmd.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
                cmd.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
                cmd.Parameters("FormsReportStructureID").Value = formsReportStructureItem.FormsReportStructureID

                ' The four control fields are each NVarChar(255), so any value longer than 255
                ' characters is truncated to that length on the way to the procedure.
                cmd.Parameters.Add("ControlText", SqlDbType.NVarChar, 255)
                cmd.Parameters("ControlText").Direction = ParameterDirection.Input
                cmd.Parameters("ControlText").Value = formsReportStructureItem.ControlText

                cmd.Parameters.Add("ControlID", SqlDbType.NVarChar, 255)
                cmd.Parameters("ControlID").Direction = ParameterDirection.Input
                cmd.Parameters("ControlID").Value = formsReportStructureItem.ControlID

                cmd.Parameters.Add("ControlName", SqlDbType.NVarChar, 255)
                cmd.Parameters("ControlName").Direction = ParameterDirection.Input
                cmd.Parameters("ControlName").Value = formsReportStructureItem.ControlName

                cmd.Parameters.Add("ControlValue", SqlDbType.NVarChar, 255)
                cmd.Parameters("ControlValue").Direction = ParameterDirection.Input
                cmd.Parameters("ControlValue").Value = formsReportStructureItem.ControlValue
                Try
                    Using ds As SqlDataReader = cmd.ExecuteReader
                        ds.Read()
                        ' Same insert rule as the parent: an item with id 0 takes
                        ' FormsReportStructureItemID from the first result row, e.g. 0 becomes 305
                        ' and 305 is returned, while an existing item keeps its id.
                        If formsReportStructureItem.FormsReportStructureItemID = 0 Then
                            formsReportStructureItem.FormsReportStructureItemID = ds("FormsReportStructureItemID")
                        End If

                    End Using
                Catch ex As Exception
                    ' Failures in this save are tagged FormsReportStructureItem_Commit_Error,
                    ' distinct from the parent structure's code.
                    Throw New FBException(FBEnumerations.ErrorCodes.FormsReportStructureItem_Commit_Error, ex)
                End Try
                Return formsReportStructureItem.FormsReportStructureItemID
            End Using
        End Function


        ''' <summary>
        ''' Saves a report display setting (object type, chart type, title, percent flag) via
        ''' FB_FormsReportStructureConfig_Save. Unlike the other saves it reads no id back:
        ''' FormsReportStructureConfigId is left as it was and the method returns 0 whether the call
        ''' inserted or updated.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructureConfig(formsReportStructureConfig As FormsReportStructureConfig) As Long
            Using cmd As New SqlCommand
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FormsReportStructureConfig_Save"

                ' The object's FormsReportStructureConfigId is sent under the procedure argument
                ' name ReportId, so the property and argument names differ here.
                cmd.Parameters.Add("ReportId", SqlDbType.Int)
                cmd.Parameters("ReportId").Direction = ParameterDirection.Input
                cmd.Parameters("ReportId").Value = formsReportStructureConfig.FormsReportStructureConfigId

                cmd.Parameters.Add("ReportObjectType", SqlDbType.Int)
                cmd.Parameters("ReportObjectType").Direction = ParameterDirection.Input
                cmd.Parameters("ReportObjectType").Value = formsReportStructureConfig.ReportObjectType

                cmd.Parameters.Add("ReportChartType", SqlDbType.NVarChar, 255)
                cmd.Parameters("ReportChartType").Direction = ParameterDirection.Input
                cmd.Parameters("ReportChartType").Value = formsReportStructureConfig.ReportChartType

                cmd.Parameters.Add("ReportObjectTitle", SqlDbType.NVarChar, 255)
                cmd.Parameters("ReportObjectTitle").Direction = ParameterDirection.Input
                cmd.Parameters("ReportObjectTitle").Value = formsReportStructureConfig.ReportObjectTitle

                ' Both linking ids are bound as NVarChar(255), so their values reach the procedure
                ' as text rather than as integers.
                cmd.Parameters.Add("FormsReportStructureId", SqlDbType.NVarChar, 255)
                cmd.Parameters("FormsReportStructureId").Direction = ParameterDirection.Input
                cmd.Parameters("FormsReportStructureId").Value = formsReportStructureConfig.FormsReportStructureId

                cmd.Parameters.Add("FormsReportStructureItemId", SqlDbType.NVarChar, 255)
                cmd.Parameters("FormsReportStructureItemId").Direction = ParameterDirection.Input
                cmd.Parameters("FormsReportStructureItemId").Value = formsReportStructureConfig.FormsReportStructureItemId

                cmd.Parameters.Add("ShowAsPercent", SqlDbType.Bit)
                cmd.Parameters("ShowAsPercent").Direction = ParameterDirection.Input
                cmd.Parameters("ShowAsPercent").Value = formsReportStructureConfig.ShowAsPercent

                Try
                    ' The row is advanced but never read; success means only that the procedure
                    ' ran without raising an error.
                    Using ds As SqlDataReader = cmd.ExecuteReader
                        ds.Read()
                    End Using
                Catch ex As Exception
                    ' Any failure while executing is reported as
                    ' FormsReportStructureConfig_Commit_Error with the original exception inside.
                    Throw New FBException(FBEnumerations.ErrorCodes.FormsReportStructureConfig_Commit_Error, ex)
                End Try
                ' A constant 0, independent of the saved object or of the procedure's result.
                Return 0
            End Using
        End Function

        ''' <summary>
        ''' Saves a permission group and all its rights flags via FB_Group_Save and returns GroupID,
        ''' taking it from the result row when the group is new (GroupID 0). Afterwards the group's
        ''' extended properties are pointed at that id.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Group(ByVal group As Group) As Long

            Using cmd As New SqlCommand
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_Group_Save"

                cmd.Parameters.Add("GroupID", SqlDbType.Int)
                cmd.Parameters("GroupID").Direction = ParameterDirection.Input
                cmd.Parameters("GroupID").Value = group.GroupID
                ' The trailing comments give the procedure's declared type for each argument, and
                ' the SqlDbType here follows them; GroupName is VarChar(50), so a longer name is
                ' cut to 50 characters.
                cmd.Parameters.Add("GroupName", SqlDbType.VarChar, 50)     '@GroupName varchar(50),
                cmd.Parameters("GroupName").Direction = ParameterDirection.Input
                cmd.Parameters("GroupName").Value = group.Name
                ' Several argument names differ from the property they carry: EntryRights comes
                ' from FileEntry, ViewRights from FileSearch, DocRights from DocView and DMRights
                ' from DataManager, so renaming either side must keep these pairs aligned.
                cmd.Parameters.Add("EntryRights", SqlDbType.Bit)           '@EntryRights bit,
                cmd.Parameters("EntryRights").Direction = ParameterDirection.Input
                cmd.Parameters("EntryRights").Value = group.FileEntry
                cmd.Parameters.Add("ViewRights", SqlDbType.Bit)            '@ViewRights bit,
                cmd.Parameters("ViewRights").Direction = ParameterDirection.Input
                cmd.Parameters("ViewRights").Value = group.FileSearch
                cmd.Parameters.Add("Mass", SqlDbType.Bit)                  '@Mass bit,
                cmd.Parameters("Mass").Direction = ParameterDirection.Input
                cmd.Parameters("Mass").Value = group.Mass
                cmd.Parameters.Add("DocRights", SqlDbType.Bit)             '@DocRights bit,
                cmd.Parameters("DocRights").Direction = ParameterDirection.Input
                cmd.Parameters("DocRights").Value = group.DocView
                cmd.Parameters.Add("DocSendRights", SqlDbType.Bit)         '@DocSendRights bit,
                cmd.Parameters("DocSendRights").Direction = ParameterDirection.Input
                cmd.Parameters("DocSendRights").Value = group.DocSend
                cmd.Parameters.Add("Reporting", SqlDbType.Bit)
                cmd.Parameters("Reporting").Direction = ParameterDirection.Input
                cmd.Parameters("Reporting").Value = group.Reporting
                cmd.Parameters.Add("DocEdit", SqlDbType.Bit)               '@DocEdit bit,
                cmd.Parameters("DocEdit").Direction = ParameterDirection.Input
                cmd.Parameters("DocEdit").Value = group.DocEdit
                cmd.Parameters.Add("DocEditOCR", SqlDbType.Bit)               '@DocEditOCR bit,
                cmd.Parameters("DocEditOCR").Direction = ParameterDirection.Input
                cmd.Parameters("DocEditOCR").Value = group.DocEditOCR
                cmd.Parameters.Add("DMRights", SqlDbType.Bit)              '@DMRights bit,
                cmd.Parameters("DMRights").Direction = ParameterDirection.Input
                cmd.Parameters("DMRights").Value = group.DataManager
                cmd.Parameters.Add("AddAndSaveAnnotations", SqlDbType.Bit)
                cmd.Parameters("AddAndSaveAnnotations").Direction = ParameterDirection.Input
                cmd.Parameters("AddAndSaveAnnotations").Value = group.AddAndSaveAnnotations
                ' EditAndDeleteAnnotations is the one annotation setting bound as Int rather than
                ' Bit, and its value is passed without any conversion.
                cmd.Parameters.Add("EditAndDeleteAnnotations", SqlDbType.Int) '@EditAndDeleteAnnotations int,
                cmd.Parameters("EditAndDeleteAnnotations").Direction = ParameterDirection.Input
                cmd.Parameters("EditAndDeleteAnnotations").Value = group.EditAndDeleteAnnotations
                cmd.Parameters.Add("BurnInAnnotations", SqlDbType.Bit) '@BurnInAnnotations bit,
                cmd.Parameters("BurnInAnnotations").Direction = ParameterDirection.Input
                cmd.Parameters("BurnInAnnotations").Value = group.BurnInAnnotations
                cmd.Parameters.Add("AllowTemporaryAnnotations", SqlDbType.Bit) '@AllowTemporaryAnnotations bit,
                cmd.Parameters("AllowTemporaryAnnotations").Direction = ParameterDirection.Input
                cmd.Parameters("AllowTemporaryAnnotations").Value = group.AllowTemporaryAnnotations
                cmd.Parameters.Add("ShowHideAnnotations", SqlDbType.Bit) '@ShowHideAnnotations bit,
                cmd.Parameters("ShowHideAnnotations").Direction = ParameterDirection.Input
                cmd.Parameters("ShowHideAnnotations").Value = group.ShowHideAnnotations
                ' EditRights and DeleteRights take their values from FileEdit and FileDelete,
                ' again under different names from the properties.
                cmd.Parameters.Add("EditRights", SqlDbType.Bit)            '@EditRights bit,
                cmd.Parameters("EditRights").Direction = ParameterDirection.Input
                cmd.Parameters("EditRights").Value = group.FileEdit
                cmd.Parameters.Add("DeleteRights", SqlDbType.Bit)          '@DeleteRights bit,
                cmd.Parameters("DeleteRights").Direction = ParameterDirection.Input
                cmd.Parameters("DeleteRights").Value = group.FileDelete
                cmd.Parameters.Add("FileRecycle", SqlDbType.Bit)
                cmd.Parameters("FileRecycle").Direction = ParameterDirection.Input
                cmd.Parameters("FileRecycle").Value = group.FileRecycle
                cmd.Parameters.Add("DocExportRights", SqlDbType.Bit)       '@DocExportRights bit,
                cmd.Parameters("DocExportRights").Direction = ParameterDirection.Input
                cmd.Parameters("DocExportRights").Value = group.DocExport
                cmd.Parameters.Add("DocPrintRights", SqlDbType.Bit)        '@DocPrintRights bit,
                cmd.Parameters("DocPrintRights").Direction = ParameterDirection.Input
                cmd.Parameters("DocPrintRights").Value = group.DocPrint
                cmd.Parameters.Add("WorkFlowMgr", SqlDbType.Bit)           '@WorkFlowMgr bit,
                cmd.Parameters("WorkFlowMgr").Direction = ParameterDirection.Input
                cmd.Parameters("WorkFlowMgr").Value = group.WorkFlowManage
                cmd.Parameters.Add("ProjectAdmin", SqlDbType.Bit)          '@ProjectAdmin bit,
                cmd.Parameters("ProjectAdmin").Direction = ParameterDirection.Input
                cmd.Parameters("ProjectAdmin").Value = group.ProjectAdmin
                cmd.Parameters.Add("Tracking", SqlDbType.Bit)              '@Tracking bit
                cmd.Parameters("Tracking").Direction = ParameterDirection.Input
                cmd.Parameters("Tracking").Value = group.FileTracking
                cmd.Parameters.Add("DocDelete", SqlDbType.Bit)
                cmd.Parameters("DocDelete").Direction = ParameterDirection.Input
                cmd.Parameters("DocDelete").Value = group.DocDelete
                cmd.Parameters.Add("DocRecycle", SqlDbType.Bit)
                cmd.Parameters("DocRecycle").Direction = ParameterDirection.Input
                cmd.Parameters("DocRecycle").Value = group.DocRecycle
                ' Boolean properties bound to Int arguments are converted with IIf: True becomes 1
                ' and False 0, so IntegrationKit = True sends IntKit = 1. IIf evaluates both
                ' branches and returns Object, which is harmless here because both branches are
                ' constants.
                cmd.Parameters.Add("IntKit", SqlDbType.Int)              '@IntKit int
                cmd.Parameters("IntKit").Direction = ParameterDirection.Input
                cmd.Parameters("IntKit").Value = IIf(group.IntegrationKit, 1, 0)
                cmd.Parameters.Add("ReportingWF", SqlDbType.Bit)              '@ReportingWF bit
                cmd.Parameters("ReportingWF").Direction = ParameterDirection.Input
                cmd.Parameters("ReportingWF").Value = group.WorkFlowReporting
                cmd.Parameters.Add("WorkflowAssignmentManagement", SqlDbType.Bit)
                cmd.Parameters("WorkflowAssignmentManagement").Direction = ParameterDirection.Input
                cmd.Parameters("WorkflowAssignmentManagement").Value = group.WorkflowAssignmentManagement
                cmd.Parameters.Add("WFInit", SqlDbType.Int)              '@WFInit int
                cmd.Parameters("WFInit").Direction = ParameterDirection.Input
                cmd.Parameters("WFInit").Value = IIf(group.WorkFlowInit, 1, 0)
                cmd.Parameters.Add("DocSign", SqlDbType.Int)              '@DocSign int
                cmd.Parameters("DocSign").Direction = ParameterDirection.Input
                cmd.Parameters("DocSign").Value = IIf(group.DocSign, 1, 0)
                cmd.Parameters.Add("DocSecure", SqlDbType.Int)              '@DocSecure int
                cmd.Parameters("DocSecure").Direction = ParameterDirection.Input
                cmd.Parameters("DocSecure").Value = IIf(group.DocSecure, 1, 0)
                cmd.Parameters.Add("Transfer", SqlDbType.Int)              '@Transfer int
                cmd.Parameters("Transfer").Direction = ParameterDirection.Input
                cmd.Parameters("Transfer").Value = IIf(group.FileTransfer, 1, 0)
                cmd.Parameters.Add("DocUnSecure", SqlDbType.Int)              '@DocUnSecure int
                cmd.Parameters("DocUnSecure").Direction = ParameterDirection.Input
                cmd.Parameters("DocUnSecure").Value = IIf(group.DocUnsecure, 1, 0)
                cmd.Parameters.Add("AddNewFilesToClipboard", SqlDbType.Int)              '@AddNewFilesToClipboard int
                cmd.Parameters("AddNewFilesToClipboard").Direction = ParameterDirection.Input
                cmd.Parameters("AddNewFilesToClipboard").Value = IIf(group.AddNewFilesToClipboard, 1, 0)
                cmd.Parameters.Add("DocManageUnindexed", SqlDbType.Int)
                cmd.Parameters("DocManageUnindexed").Direction = ParameterDirection.Input
                cmd.Parameters("DocManageUnindexed").Value = IIf(group.DocManageUnindexed, 1, 0)
                ' Status, LastUpdated and LastUpdatedBy are copied from the object as they stand;
                ' this method sets no time or user itself, so the caller supplies them.
                cmd.Parameters.Add("Status", SqlDbType.Int)                '@Status int
                cmd.Parameters("Status").Direction = ParameterDirection.Input
                cmd.Parameters("Status").Value = group.Status
                cmd.Parameters.Add("LastUpdated", SqlDbType.DateTime)
                cmd.Parameters("LastUpdated").Direction = ParameterDirection.Input
                cmd.Parameters("LastUpdated").Value = group.LastUpdated
                cmd.Parameters.Add("LastUpdatedBy", SqlDbType.Int)
                cmd.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
                cmd.Parameters("LastUpdatedBy").Value = group.LastUpdatedBy
                cmd.Parameters.Add("AccessServerTemplates", SqlDbType.Bit)  '@AccessServerTemplates bit
                cmd.Parameters("AccessServerTemplates").Direction = ParameterDirection.Input
                cmd.Parameters("AccessServerTemplates").Value = group.AccessServerTemplates
                cmd.Parameters.Add("SaveTemplatesToServer", SqlDbType.Bit)  '@SaveTemplatesToServer bit
                cmd.Parameters("SaveTemplatesToServer").Direction = ParameterDirection.Input
                cmd.Parameters("SaveTemplatesToServer").Value = group.SaveTemplatesToServer
                ' DisplayIndexingQueueDocs goes to an Int argument directly, without the IIf
                ' conversion applied to the flags above.
                cmd.Parameters.Add("DisplayIndexingQueueDocs", SqlDbType.Int)  '@DisplayIndexingQueueDocs int
                cmd.Parameters("DisplayIndexingQueueDocs").Direction = ParameterDirection.Input
                cmd.Parameters("DisplayIndexingQueueDocs").Value = group.DisplayIndexingQueueDocs
                cmd.Parameters.Add("QCFiles", SqlDbType.Int)
                cmd.Parameters("QCFiles").Direction = ParameterDirection.Input
                cmd.Parameters("QCFiles").Value = IIf(group.QCFiles, 1, 0)
                ' The Locking argument is filled from LockingRights, another pair whose names
                ' differ.
                cmd.Parameters.Add("Locking", SqlDbType.Bit)
                cmd.Parameters("Locking").Direction = ParameterDirection.Input
                cmd.Parameters("Locking").Value = group.LockingRights
                cmd.Parameters.Add("DocumentShareExternally", SqlDbType.Bit)
                cmd.Parameters("DocumentShareExternally").Direction = ParameterDirection.Input
                cmd.Parameters("DocumentShareExternally").Value = group.DocumentShareExternally
                cmd.Parameters.Add("FileShareExternally", SqlDbType.Bit)
                cmd.Parameters("FileShareExternally").Direction = ParameterDirection.Input
                cmd.Parameters("FileShareExternally").Value = group.FileShareExternally

                Try
                    Using ds As SqlDataReader = cmd.ExecuteReader
                        ds.Read()
                        ' For a new group the id comes from the first result row, e.g. GroupID 0
                        ' with a row holding 8 becomes 8; an existing group's id is kept and the
                        ' row is only advanced.
                        If group.GroupID = 0 Then group.GroupID = ds("GroupID")
                    End Using

                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Group_Commit_Error, ex)
                End Try
                ' Reached only after a successful save, because any failure has already thrown, so
                ' every extended property gets the final GroupID as its OwnerID. For a new group
                ' this is where they first receive the generated id; the properties themselves are
                ' not written by this method.
                For Each prop As ExtendedProperty In group.ExtendedProperties
                    prop.OwnerID = group.GroupID
                Next

                ' The same value now held by the group and by each of its extended properties'
                ' OwnerID.
                Return group.GroupID
            End Using
        End Function


#End Region

    End Class
End Namespace
