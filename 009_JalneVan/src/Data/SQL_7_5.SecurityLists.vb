' Lists records of several kinds by running one stored procedure per kind on the inherited
' MDataConn with MCommandTimeout, and returns the DataSet produced by FillDataSet_Int. Each
' function creates a SqlCommand and adds one typed input parameter for each filter property of the
' passed collection's Filter. It then hands the command to FillDataSet_Int together with that
' filter, a table name, a numeric code and a resource message. Most functions also flatten
' Filter.MultiIDs into one comma-separated VarChar parameter. The functions share no state beyond
' the inherited connection and timeout, and none relies on another having run first.
Imports System.Data.SqlClient
Imports JalneVan.Data.Configuration
Imports JalneVan.Core

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements Runtime.Serialization.ISerializable, Interfaces.iGetAppliedGroup

#Region " Field Security Collection Methods "
    ''' <summary>Retrieve a list of field securities for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FieldSecurities(ByVal fieldSecurities As FieldSecurityCollection) As DataSet
        ' The command is built fresh for each call and disposed when the Using block ends. Because
        ' Return inside Using still runs the disposal, that happens after FillDataSet_Int returns.
        ' Disposing a SqlCommand does not close the shared MDataConn, so the connection's lifetime
        ' stays with the class.
        Using theCommand As SqlCommand = New SqlCommand()
            ' MDataConn and MCommandTimeout come from inherited state, so every list call in this
            ' class runs on the same connection with the same timeout.
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            ' With CommandType.StoredProcedure, CommandText is a procedure name and the parameters
            ' below are bound to it by name, so each name string must match a parameter of
            ' FB_FieldSecurity_List.
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FieldSecurity_List"

            ' Each parameter is added first and then reached through the name indexer, which
            ' throws if that name was never added. An Add must therefore stay ahead of any line
            ' that sets that parameter's Direction or Value. Input is also the default Direction.
            theCommand.Parameters.Add("FieldSecurityID", SqlDbType.Int)
            theCommand.Parameters("FieldSecurityID").Direction = ParameterDirection.Input
            ' The filter values pass through unchanged, and the stored procedure decides what an
            ' unset or zero value means.
            theCommand.Parameters("FieldSecurityID").Value = fieldSecurities.Filter.FieldSecurityID

            theCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            theCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            theCommand.Parameters("ProjectID").Value = fieldSecurities.Filter.ProjectID

            theCommand.Parameters.Add("GroupID", SqlDbType.Int)
            theCommand.Parameters("GroupID").Direction = ParameterDirection.Input
            theCommand.Parameters("GroupID").Value = fieldSecurities.Filter.GroupID

            theCommand.Parameters.Add("FieldNumber", SqlDbType.Int)
            theCommand.Parameters("FieldNumber").Direction = ParameterDirection.Input
            theCommand.Parameters("FieldNumber").Value = fieldSecurities.Filter.FieldNumber

            ' Editing and Viewing are added without values because their values depend on the
            ' access-rights case below, and both must exist before the Select Case writes to them.
            theCommand.Parameters.Add("Editing", SqlDbType.Int)
            theCommand.Parameters("Editing").Direction = ParameterDirection.Input

            theCommand.Parameters.Add("Viewing", SqlDbType.Int)
            theCommand.Parameters("Viewing").Direction = ParameterDirection.Input

            ' The access-rights enum is split into two integer flags: NoAccess sends Editing 0 and
            ' Viewing 0, ReadOnlyAccess sends 0 and 1, and ReadWriteAccess sends 1 and 1. For
            ' example, a filter set to ReadOnlyAccess gives Editing = 0 and Viewing = 1.
            Select Case fieldSecurities.Filter.AccessRights
                Case Is = FBEnumerations.FieldSecurityAccessRights.NoAccess
                    theCommand.Parameters("Editing").Value = 0
                    theCommand.Parameters("Viewing").Value = 0

                Case Is = FBEnumerations.FieldSecurityAccessRights.ReadOnlyAccess
                    theCommand.Parameters("Editing").Value = 0
                    theCommand.Parameters("Viewing").Value = 1

                Case Is = FBEnumerations.FieldSecurityAccessRights.ReadWriteAccess
                    theCommand.Parameters("Editing").Value = 1
                    theCommand.Parameters("Viewing").Value = 1

                ' Any other AccessRights value sends -999 for both flags, so every path through
                ' the Select Case sets both parameters before the command runs.
                Case Else
                    theCommand.Parameters("Editing").Value = -999
                    theCommand.Parameters("Viewing").Value = -999
            End Select

            ' MultiID carries the filter's whole ID list as one string. SqlClient sends no more
            ' than the declared Size of 4000 characters for a variable-length input, so a longer
            ' list is cut at that length.
            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            Dim multiIDList As String = String.Empty
            ' Each ID is followed by a comma, so IDs 3, 8 and 15 become "3,8,15,". An empty
            ' MultiIDs list runs the loop zero times (0 To -1) and sends String.Empty.
            For x As Integer = 0 To fieldSecurities.Filter.MultiIDs.Count - 1
                multiIDList &= fieldSecurities.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            ' The command, the filter, the table name "FieldSecurities", the code 62001 and the
            ' FieldSecurities resource message go to FillDataSet_Int, and its DataSet is returned
            ' as is.
            Return FillDataSet_Int(theCommand, fieldSecurities.Filter, "FieldSecurities", 62001, My.Resources.ErrorMsgs_SQL.Populating_FieldSecurities)
        End Using
    End Function
#End Region

#Region " FormTokens Collection Methods "
    ''' <summary>Retrieve a list of FormTokens for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FormTokens(formTokens As FormTokenCollection) As DataSet
        ' Follows the same steps as the field security list: a fresh command on the shared
        ' connection and timeout, one parameter per FormToken filter property, then
        ' FillDataSet_Int.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FormToken_List"

            theCommand.Parameters.Add("FormTokenId", SqlDbType.Int)
            theCommand.Parameters("FormTokenId").Direction = ParameterDirection.Input
            theCommand.Parameters("FormTokenId").Value = formTokens.Filter.FormTokenID

            theCommand.Parameters.Add("EformID", SqlDbType.Int)
            theCommand.Parameters("EformID").Direction = ParameterDirection.Input
            theCommand.Parameters("EformID").Value = formTokens.Filter.EformID

            theCommand.Parameters.Add("Status", SqlDbType.Int)
            theCommand.Parameters("Status").Direction = ParameterDirection.Input
            theCommand.Parameters("Status").Value = formTokens.Filter.Status

            ' Code and Note are declared as VarChar 50 and VarChar 255, so longer filter strings
            ' are sent only up to those sizes.
            theCommand.Parameters.Add("Code", SqlDbType.VarChar, 50)
            theCommand.Parameters("Code").Direction = ParameterDirection.Input
            theCommand.Parameters("Code").Value = formTokens.Filter.Code

            theCommand.Parameters.Add("Note", SqlDbType.VarChar, 255)
            theCommand.Parameters("Note").Direction = ParameterDirection.Input
            theCommand.Parameters("Note").Value = formTokens.Filter.Note

            ' The three date filters are sent as SqlDbType.DateTime. If a value is a DateTime
            ' outside SQL Server's datetime range, such as DateTime.MinValue (year 1), the failure
            ' occurs when the command runs inside FillDataSet_Int, not while the parameter is
            ' assigned.
            theCommand.Parameters.Add("CreatedDate", SqlDbType.DateTime)
            theCommand.Parameters("CreatedDate").Direction = ParameterDirection.Input
            theCommand.Parameters("CreatedDate").Value = formTokens.Filter.CreatedDate

            theCommand.Parameters.Add("ExpireDate", SqlDbType.DateTime)
            theCommand.Parameters("ExpireDate").Direction = ParameterDirection.Input
            theCommand.Parameters("ExpireDate").Value = formTokens.Filter.ExpireDate

            theCommand.Parameters.Add("UsedDate", SqlDbType.DateTime)
            theCommand.Parameters("UsedDate").Direction = ParameterDirection.Input
            theCommand.Parameters("UsedDate").Value = formTokens.Filter.UsedDate

            theCommand.Parameters.Add("DocumentID", SqlDbType.Int)
            theCommand.Parameters("DocumentID").Direction = ParameterDirection.Input
            theCommand.Parameters("DocumentID").Value = formTokens.Filter.DocumentID

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' The list uses the same comma-terminated format as the others: IDs 5 and 9 give
            ' "5,9,", and no IDs give an empty string.
            Dim multiIDList As String = String.Empty
            For x As Integer = 0 To formTokens.Filter.MultiIDs.Count - 1
                multiIDList = multiIDList & formTokens.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            ' 77001 and the FormTokens resource message are passed with the filter to
            ' FillDataSet_Int.
            Return FillDataSet_Int(theCommand, formTokens.Filter, "Form Tokens", 77001, My.Resources.ErrorMsgs_SQL.Populating_FormTokens)
        End Using
    End Function
#End Region

#Region " SecurityHeaders Collection Methods "
    ''' <summary>Retrieve a list of SecurityHeaders for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_SecurityHeaders(securityHeaders As SecurityHeaderCollection) As DataSet
        ' Unlike most lists here, this one sends no MultiID and instead passes RangeBegin,
        ' RangeLength and Sort to FB_SecurityHeader_List.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_SecurityHeader_List"

            theCommand.Parameters.Add("SecurityHeaderID", SqlDbType.Int)
            theCommand.Parameters("SecurityHeaderID").Direction = ParameterDirection.Input
            theCommand.Parameters("SecurityHeaderID").Value = securityHeaders.Filter.SecurityHeaderID

            ' Name and Value are VarChar 128 and VarChar 256. In the "Value" lines, the filter's
            ' Value property is bound to a procedure parameter named "Value", which is separate
            ' from the SqlParameter.Value being assigned.
            theCommand.Parameters.Add("Name", SqlDbType.VarChar, 128)
            theCommand.Parameters("Name").Direction = ParameterDirection.Input
            theCommand.Parameters("Name").Value = securityHeaders.Filter.Name

            theCommand.Parameters.Add("Value", SqlDbType.VarChar, 256)
            theCommand.Parameters("Value").Direction = ParameterDirection.Input
            theCommand.Parameters("Value").Value = securityHeaders.Filter.Value

            theCommand.Parameters.Add("Type", SqlDbType.Int)
            theCommand.Parameters("Type").Direction = ParameterDirection.Input
            theCommand.Parameters("Type").Value = securityHeaders.Filter.Type

            ' RangeBegin and RangeLength are passed as plain integers, and the procedure decides
            ' which window of rows they select.
            theCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
            theCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeBegin").Value = securityHeaders.Filter.RangeBegin

            theCommand.Parameters.Add("RangeLength", SqlDbType.Int)
            theCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeLength").Value = securityHeaders.Filter.RangeLength

            ' Sort goes to the procedure as text of up to 2000 characters and is not checked here.
            theCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
            theCommand.Parameters("Sort").Direction = ParameterDirection.Input
            theCommand.Parameters("Sort").Value = securityHeaders.Filter.Sort

            ' The filter, code 88000 and the SecurityHeaders resource message are handed to
            ' FillDataSet_Int together with the command.
            Return FillDataSet_Int(theCommand, securityHeaders.Filter, "Form Tokens", 88000, My.Resources.ErrorMsgs_SQL.Populating_SecurityHeaders)
        End Using
    End Function
#End Region

#Region "FBSamlConfigurationCollection"
    ''' <summary>Retrieve a list of FBSamlConfiguration for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FBSamlConfigurationCollection(fbSamlConfig As FBSamlConfigurationCollection) As DataSet
        ' Sends five filter values to FB_FBSamlConfiguration_List and no paging, sort or ID-list
        ' parameters.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FBSamlConfiguration_List"

            theCommand.Parameters.Add("ServiceProviderSettingId", SqlDbType.Int)
            theCommand.Parameters("ServiceProviderSettingId").Direction = ParameterDirection.Input
            theCommand.Parameters("ServiceProviderSettingId").Value = fbSamlConfig.Filter.ServiceProviderSettingId

            ' ServiceName, Server and IdentityName use SqlDbType.Text with no Size set, unlike the
            ' VarChar strings elsewhere in this class.
            theCommand.Parameters.Add("ServiceName", SqlDbType.Text)
            theCommand.Parameters("ServiceName").Direction = ParameterDirection.Input
            theCommand.Parameters("ServiceName").Value = fbSamlConfig.Filter.ServiceName

            theCommand.Parameters.Add("IdentityProviderSettingId", SqlDbType.Int)
            theCommand.Parameters("IdentityProviderSettingId").Direction = ParameterDirection.Input
            theCommand.Parameters("IdentityProviderSettingId").Value = fbSamlConfig.Filter.IdentityProviderSettingId

            theCommand.Parameters.Add("Server", SqlDbType.Text)
            theCommand.Parameters("Server").Direction = ParameterDirection.Input
            theCommand.Parameters("Server").Value = fbSamlConfig.Filter.Server

            theCommand.Parameters.Add("IdentityName", SqlDbType.Text)
            theCommand.Parameters("IdentityName").Direction = ParameterDirection.Input
            theCommand.Parameters("IdentityName").Value = fbSamlConfig.Filter.IdentityName
            ' The call runs right after the last parameter is set, with the table name "FB Saml
            ' Configuration", code 87001 and the FBSamlConfiguration message.
            Return FillDataSet_Int(theCommand, fbSamlConfig.Filter, "FB Saml Configuration", 87001, My.Resources.ErrorMsgs_SQL.Populating_FBSamlConfiguration)
        End Using
    End Function
#End Region

    ''' <summary>Retrieve a list of forms report structures for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FormsReportStructures(formsReportStructures As FormsReportStructureCollection) As DataSet
        ' Combines the ID filters, the paging range, the comma-terminated MultiID list and a Sort
        ' string in one call to FB_FormsReportStructure_List.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FormsReportStructure_List"

            theCommand.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
            theCommand.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
            theCommand.Parameters("FormsReportStructureID").Value = formsReportStructures.Filter.FormsReportStructureID

            theCommand.Parameters.Add("EformID", SqlDbType.Int)
            theCommand.Parameters("EformID").Direction = ParameterDirection.Input
            theCommand.Parameters("EformID").Value = formsReportStructures.Filter.EformID

            theCommand.Parameters.Add("Type", SqlDbType.Int)
            theCommand.Parameters("Type").Direction = ParameterDirection.Input
            theCommand.Parameters("Type").Value = formsReportStructures.Filter.Type

            theCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
            theCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeBegin").Value = formsReportStructures.Filter.RangeBegin

            theCommand.Parameters.Add("RangeLength", SqlDbType.Int)
            theCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeLength").Value = formsReportStructures.Filter.RangeLength

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' IDs 2 and 6 become "2,6,", and with no IDs the parameter is String.Empty.
            Dim multiIDList As String = String.Empty
            For x As Integer = 0 To formsReportStructures.Filter.MultiIDs.Count - 1
                multiIDList = multiIDList & formsReportStructures.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            ' Sort is added after MultiID. Stored-procedure parameters bind by name, so the order
            ' of the Add calls does not change which procedure parameter receives each value.
            theCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
            theCommand.Parameters("Sort").Direction = ParameterDirection.Input
            theCommand.Parameters("Sort").Value = formsReportStructures.Filter.Sort

            ' Passes the table name "FormsReportStructures", code 86015 and the
            ' FormsReportStructures message to FillDataSet_Int.
            Return FillDataSet_Int(theCommand, formsReportStructures.Filter, "FormsReportStructures", 86015, My.Resources.ErrorMsgs_SQL.Populating_FormsReportStructures)
        End Using
    End Function

    '''<summary>Retrieve a list of forms report structure items for the given filter values.</summary>
    '''<returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FormsReportStructureItems(formsReportStructureItems As FormsReportStructureItemCollection) As DataSet
        ' Filters report structure items by their own ID and by FormsReportStructureID, and adds
        ' paging, an ID list and a sort string.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FormsReportStructureItem_List"

            theCommand.Parameters.Add("FormsReportStructureItemID", SqlDbType.Int)
            theCommand.Parameters("FormsReportStructureItemID").Direction = ParameterDirection.Input
            theCommand.Parameters("FormsReportStructureItemID").Value = formsReportStructureItems.Filter.FormsReportStructureItemID

            theCommand.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
            theCommand.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
            theCommand.Parameters("FormsReportStructureID").Value = formsReportStructureItems.Filter.FormsReportStructureID

            theCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
            theCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeBegin").Value = formsReportStructureItems.Filter.RangeBegin

            theCommand.Parameters.Add("RangeLength", SqlDbType.Int)
            theCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeLength").Value = formsReportStructureItems.Filter.RangeLength

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' The list is built in the same format: IDs 10 and 11 give "10,11,", and an empty list
            ' sends String.Empty.
            Dim multiIDList As String = String.Empty
            For x As Integer = 0 To formsReportStructureItems.Filter.MultiIDs.Count - 1
                multiIDList = multiIDList & formsReportStructureItems.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            theCommand.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
            theCommand.Parameters("Sort").Direction = ParameterDirection.Input
            theCommand.Parameters("Sort").Value = formsReportStructureItems.Filter.Sort

            ' Passes "FormsReportStructureItems", code 86018 and the items message with the
            ' filter.
            Return FillDataSet_Int(theCommand, formsReportStructureItems.Filter, "FormsReportStructureItems", 86018, My.Resources.ErrorMsgs_SQL.Populating_FormsReportStructureItems)
        End Using
    End Function

    ''' <summary>Retrieve a list of forms report structure configs for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_FormsReportStructureConfigs(formsReportStructureConfigs As FormsReportStructureConfigCollection) As DataSet
        ' The shortest list here: only the config ID and FormsReportStructureID are sent, with no
        ' paging, sort or ID list.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_FormsReportStructureConfig_List"

            theCommand.Parameters.Add("FormsReportStructureConfigID", SqlDbType.Int)
            theCommand.Parameters("FormsReportStructureConfigID").Direction = ParameterDirection.Input
            theCommand.Parameters("FormsReportStructureConfigID").Value = formsReportStructureConfigs.Filter.FormsReportStructureConfigID

            theCommand.Parameters.Add("FormsReportStructureID", SqlDbType.Int)
            theCommand.Parameters("FormsReportStructureID").Direction = ParameterDirection.Input
            theCommand.Parameters("FormsReportStructureID").Value = formsReportStructureConfigs.Filter.FormsReportStructureID

            ' Passes "FormsReportStructureConfigs", code 86021 and the configs message to
            ' FillDataSet_Int.
            Return FillDataSet_Int(theCommand, formsReportStructureConfigs.Filter, "FormsReportStructureConfigs", 86021, My.Resources.ErrorMsgs_SQL.Populating_FormsReportStructureConfigs)
        End Using
    End Function

    '''<summary>Retrieve a list of groups for the given filter values.</summary>
    '''<returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_Groups(groups As GroupCollection) As DataSet
        ' Sends the largest filter in this class: eight integer IDs, three strings, the ID list
        ' and a paging range.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_Group_List"

            theCommand.Parameters.Add("GroupID", SqlDbType.Int)
            theCommand.Parameters("GroupID").Direction = ParameterDirection.Input
            theCommand.Parameters("GroupID").Value = groups.Filter.GroupID

            theCommand.Parameters.Add("UserID", SqlDbType.Int)
            theCommand.Parameters("UserID").Direction = ParameterDirection.Input
            theCommand.Parameters("UserID").Value = groups.Filter.UserID

            theCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            theCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            theCommand.Parameters("ProjectID").Value = groups.Filter.ProjectID

            theCommand.Parameters.Add("ReportID", SqlDbType.Int)
            theCommand.Parameters("ReportID").Direction = ParameterDirection.Input
            theCommand.Parameters("ReportID").Value = groups.Filter.ReportID

            theCommand.Parameters.Add("PluginID", SqlDbType.Int)
            theCommand.Parameters("PluginID").Direction = ParameterDirection.Input
            theCommand.Parameters("PluginID").Value = groups.Filter.PluginID

            theCommand.Parameters.Add("WidgetID", SqlDbType.Int)
            theCommand.Parameters("WidgetID").Direction = ParameterDirection.Input
            theCommand.Parameters("WidgetID").Value = groups.Filter.WidgetID

            theCommand.Parameters.Add("EformID", SqlDbType.Int)
            theCommand.Parameters("EformID").Direction = ParameterDirection.Input
            ' The filter property is EFormID while the procedure parameter is "EformID"; the name
            ' string must match the procedure.
            theCommand.Parameters("EformID").Value = groups.Filter.EFormID

            theCommand.Parameters.Add("FileRelationID", SqlDbType.Int)
            theCommand.Parameters("FileRelationID").Direction = ParameterDirection.Input
            theCommand.Parameters("FileRelationID").Value = groups.Filter.FileRelationID

            ' Name, Separator and Divider are each VarChar 255 and pass the filter strings
            ' unchanged.
            theCommand.Parameters.Add("Name", SqlDbType.VarChar, 255)
            theCommand.Parameters("Name").Direction = ParameterDirection.Input
            theCommand.Parameters("Name").Value = groups.Filter.Name

            theCommand.Parameters.Add("Separator", SqlDbType.VarChar, 255)
            theCommand.Parameters("Separator").Direction = ParameterDirection.Input
            theCommand.Parameters("Separator").Value = groups.Filter.Separator

            theCommand.Parameters.Add("Divider", SqlDbType.VarChar, 255)
            theCommand.Parameters("Divider").Direction = ParameterDirection.Input
            theCommand.Parameters("Divider").Value = groups.Filter.Divider

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' String.Join puts commas only between IDs, so 4, 7 and 9 give "4,7,9", and an empty
            ' list gives an empty string. The 4000-character Size still limits what is sent.
            theCommand.Parameters("MultiID").Value = String.Join(",", groups.Filter.MultiIDs.ToArray())

            ' RangeBegin and RangeLength come after MultiID here; their position does not matter
            ' because the parameters bind by name.
            theCommand.Parameters.Add("RangeBegin", SqlDbType.Int)
            theCommand.Parameters("RangeBegin").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeBegin").Value = groups.Filter.RangeBegin

            theCommand.Parameters.Add("RangeLength", SqlDbType.Int)
            theCommand.Parameters("RangeLength").Direction = ParameterDirection.Input
            theCommand.Parameters("RangeLength").Value = groups.Filter.RangeLength

            ' Passes "Groups", code 7001 and the Groups message with the filter.
            Return FillDataSet_Int(theCommand, groups.Filter, "Groups", 7001, My.Resources.ErrorMsgs_SQL.Populating_Groups)
        End Using
    End Function

    ''' <summary>Retrieve a list of Integration for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_Integration(integrations As Integration.IntegrationCollection) As DataSet
        ' Filters integrations by IntegrationID, ProjectID and a Name of up to 1024 characters.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_Integration_List"

            theCommand.Parameters.Add("IntegrationID", SqlDbType.Int)
            theCommand.Parameters("IntegrationID").Direction = ParameterDirection.Input
            theCommand.Parameters("IntegrationID").Value = integrations.Filter.IntegrationID

            theCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            theCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            theCommand.Parameters("ProjectID").Value = integrations.Filter.ProjectID

            theCommand.Parameters.Add("Name", SqlDbType.VarChar, 1024)
            theCommand.Parameters("Name").Direction = ParameterDirection.Input
            theCommand.Parameters("Name").Value = integrations.Filter.Name

            ' Passes the table name "Integration" and code 81001 to FillDataSet_Int along with the
            ' filter.
            Return FillDataSet_Int(theCommand, integrations.Filter, "Integration", 81001, My.Resources.ErrorMsgs_SQL.Populating_Groups)
        End Using
    End Function

    ''' <summary>Retrieve a list of Integration Param for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_IntegrationParam(integrationParams As Integration.IntegrationParamCollection) As DataSet
        ' Takes three integer filters: the param's own ID, its IntegrationResourceID and the
        ' ParentIntegrationParamID set on the filter. No string, paging or list parameters are
        ' sent.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_IntegrationParam_List"

            theCommand.Parameters.Add("IntegrationParamID", SqlDbType.Int)
            theCommand.Parameters("IntegrationParamID").Direction = ParameterDirection.Input
            theCommand.Parameters("IntegrationParamID").Value = integrationParams.Filter.IntegrationParamID

            theCommand.Parameters.Add("IntegrationResourceID", SqlDbType.Int)
            theCommand.Parameters("IntegrationResourceID").Direction = ParameterDirection.Input
            theCommand.Parameters("IntegrationResourceID").Value = integrationParams.Filter.IntegrationResourceID

            theCommand.Parameters.Add("ParentIntegrationParamID", SqlDbType.Int)
            theCommand.Parameters("ParentIntegrationParamID").Direction = ParameterDirection.Input
            theCommand.Parameters("ParentIntegrationParamID").Value = integrationParams.Filter.ParentIntegrationParamID
            ' Passes the table name "IntegrationParam" and code 83001 with the filter.
            Return FillDataSet_Int(theCommand, integrationParams.Filter, "IntegrationParam", 83001, My.Resources.ErrorMsgs_SQL.Populating_Groups)
        End Using
    End Function

    ''' <summary>Retrieve a list of Integration Resource for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_IntegrationResource(integrationResources As Integration.IntegrationResourceCollection) As DataSet
        ' Filters integration resources by their own ID, the owning IntegrationID and a Name of up
        ' to 1024 characters.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_IntegrationResource_List"

            theCommand.Parameters.Add("IntegrationResourceID", SqlDbType.Int)
            theCommand.Parameters("IntegrationResourceID").Direction = ParameterDirection.Input
            theCommand.Parameters("IntegrationResourceID").Value = integrationResources.Filter.IntegrationResourceID

            theCommand.Parameters.Add("IntegrationID", SqlDbType.Int)
            theCommand.Parameters("IntegrationID").Direction = ParameterDirection.Input
            theCommand.Parameters("IntegrationID").Value = integrationResources.Filter.IntegrationID

            theCommand.Parameters.Add("Name", SqlDbType.VarChar, 1024)
            theCommand.Parameters("Name").Direction = ParameterDirection.Input
            theCommand.Parameters("Name").Value = integrationResources.Filter.Name

            ' Passes the table name "IntegrationResource" and code 81001 with the filter.
            Return FillDataSet_Int(theCommand, integrationResources.Filter, "IntegrationResource", 81001, My.Resources.ErrorMsgs_SQL.Populating_Groups)
        End Using
    End Function

    '''<summary>Retrieve a list of labels for the given filter values.</summary>
    '''<returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_Labels(labels As LabelCollection) As DataSet
        ' Sends ProjectID, the filter's label ID and the ID list to FB_Label_List.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_Label_List"

            theCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            theCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            theCommand.Parameters("ProjectID").Value = labels.Filter.ProjectID

            ' The filter property is LabelID but the procedure parameter is named NetLabelID, so
            ' this name string follows the procedure, not the property.
            theCommand.Parameters.Add("NetLabelID", SqlDbType.Int)
            theCommand.Parameters("NetLabelID").Direction = ParameterDirection.Input
            theCommand.Parameters("NetLabelID").Value = labels.Filter.LabelID

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' A single label ID 40 gives "40,", and no IDs give String.Empty.
            Dim multiIDList As String = String.Empty
            For x As Integer = 0 To labels.Filter.MultiIDs.Count - 1
                multiIDList = multiIDList & labels.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            ' Passes "Labels", code 26001 and the Labels message to FillDataSet_Int.
            Return FillDataSet_Int(theCommand, labels.Filter, "Labels", 26001, My.Resources.ErrorMsgs_SQL.Populating_Labels)
        End Using
    End Function

    ''' <summary>Retrieve a list of monitors for the given filter values.</summary>
    ''' <returns>The results list as a dataset.</returns>
    Public Overrides Function GetCollection_Monitors(monitors As MonitorCollection) As DataSet
        ' Sends only MonitorID and the ID list to FB_Monitor_List.
        Using theCommand As SqlCommand = New SqlCommand()
            theCommand.Connection = MDataConn
            theCommand.CommandTimeout = MCommandTimeout
            theCommand.CommandType = CommandType.StoredProcedure
            theCommand.CommandText = "FB_Monitor_List"

            theCommand.Parameters.Add("MonitorID", SqlDbType.Int)
            theCommand.Parameters("MonitorID").Direction = ParameterDirection.Input
            theCommand.Parameters("MonitorID").Value = monitors.Filter.MonitorID

            theCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            theCommand.Parameters("MultiID").Direction = ParameterDirection.Input
            ' For example, IDs 12 and 13 give "12,13,", and an empty list leaves the value as
            ' String.Empty.
            Dim multiIDList As String = String.Empty
            For x As Integer = 0 To monitors.Filter.MultiIDs.Count - 1
                multiIDList = multiIDList & monitors.Filter.MultiIDs(x) & ","
            Next
            theCommand.Parameters("MultiID").Value = multiIDList

            ' Passes "Monitors", code 45001 and the Monitors message with the filter, and the
            ' DataSet from FillDataSet_Int is returned.
            Return FillDataSet_Int(theCommand, monitors.Filter, "Monitors", 45001, My.Resources.ErrorMsgs_SQL.Populating_Monitors)
        End Using
    End Function

End Class
End Namespace
