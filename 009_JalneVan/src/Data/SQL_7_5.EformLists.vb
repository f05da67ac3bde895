Imports System.Data.SqlClient

Namespace Data
	Partial Public MustInherit Class SQL_7_5
		Inherits BaseData

		' SQL_7_5 leaves the document and field lists to SQL. The lists of the record types DevKeyMonitoring to
		' FormCategory each run FB_<Type>_List with the filter's own criteria as parameters of the same names,
		' plus MultiID, the ID list joined with a comma after every entry, as the other lists send it.

		Public Overrides Function GetCollection_DevKeyMonitoring(ByVal devKeyMonitoring As DevKeyMonitoringCollection) As DataSet
			' Each list method builds and runs its own command inside a Using block, so the
			' command is disposed once the result of FillDataSet_Int has been returned. That
			' includes the case where the call throws. Only the command is disposed here; the
			' shared connection in MDataConn is not closed or disposed by this block.
			Using selectCommand As New SqlCommand
				' Every list method in this class reuses the same MDataConn and MCommandTimeout
				' from the base class, so changing either affects all of these queries at once.
				' Nothing here opens the connection.
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				' StoredProcedure makes CommandText a procedure name rather than SQL text.
				' SqlClient then sends the parameters by name, so the order of the Add calls below
				' does not have to match the procedure's declaration order.
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DevKeyMonitoring_List"
				' Each criterion is added with an explicit SqlDbType, so the value is sent as that
				' type rather than one inferred from the .NET value. An ID that does not fit an
				' Int fails when the command runs, not here.
				selectCommand.Parameters.Add("DevKeyMonitoringID", SqlDbType.Int).Value = devKeyMonitoring.Filter.DevKeyMonitoringID
				selectCommand.Parameters.Add("EntityTypeID", SqlDbType.Int).Value = devKeyMonitoring.Filter.EntityTypeID
				selectCommand.Parameters.Add("EntityID", SqlDbType.Int).Value = devKeyMonitoring.Filter.EntityID
				selectCommand.Parameters.Add("ActionID", SqlDbType.Int).Value = devKeyMonitoring.Filter.ActionID
				' DateLogged is the only date criterion in this class and goes out as DateTime.
				' Its value must lie within the range SQL Server's datetime accepts, or the call
				' fails.
				selectCommand.Parameters.Add("DateLogged", SqlDbType.DateTime).Value = devKeyMonitoring.Filter.DateLogged
				' MultiIDs is enumerated through Cast(Of Object), so any element type works, and
				' each ID is turned into text by & and followed by a comma. For example, IDs 4, 17
				' and 23 become "4,17,23,", with the trailing comma. An empty list gives a
				' zero-length string, and a Nothing entry contributes a lone ",". The text is
				' sized to 4000 characters, and a longer join is cut to that size when sent.
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(devKeyMonitoring.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' FillDataSet_Int receives the command, the filter, a name for the result table,
				' an error code and a message, and its DataSet is returned unchanged. The error
				' code and message differ per record type, which lets a failure be told apart from
				' the other lists.
				Return FillDataSet_Int(selectCommand, devKeyMonitoring.Filter, "DevKeyMonitoring", FBEnumerations.ErrorCodes.DevKeyMonitoring_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DevKeyMonitoring)
			End Using
		End Function

		''' <summary>
		''' DevKeys is filtered by the ID list alone, unlike the other lists, which also pass
		''' single-value criteria.
		''' </summary>
		Public Overrides Function GetCollection_DevKeys(ByVal devKeys As DevKeyCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DevKey_List"
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(devKeys.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' DevKeys passes Error_None instead of a list-specific error code, and a literal
				' message instead of a resource string.
				Return FillDataSet_Int(selectCommand, devKeys.Filter, "DevKeys", FBEnumerations.ErrorCodes.Error_None, "Error populating DevKeys")
			End Using
		End Function

		''' <summary>
		''' Dividers are filtered by project, group and their own ID, plus three text criteria.
		''' </summary>
		Public Overrides Function GetCollection_Dividers(ByVal dividers As DividerCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Divider_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int).Value = dividers.Filter.ProjectID
				selectCommand.Parameters.Add("GroupID", SqlDbType.Int).Value = dividers.Filter.GroupID
				selectCommand.Parameters.Add("DividerID", SqlDbType.Int).Value = dividers.Filter.DividerID
				' Separator, Name and AliasName go out as VarChar sized 250, the same size used
				' for every short text criterion in this class.
				selectCommand.Parameters.Add("Separator", SqlDbType.VarChar, 250).Value = dividers.Filter.Separator
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 250).Value = dividers.Filter.Name
				selectCommand.Parameters.Add("AliasName", SqlDbType.VarChar, 250).Value = dividers.Filter.AliasName
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(dividers.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' The result table name passed here is "Dividers", the plural of the record type,
				' as most lists in this class use.
				Return FillDataSet_Int(selectCommand, dividers.Filter, "Dividers", FBEnumerations.ErrorCodes.Divider_List_Error, My.Resources.ErrorMsgs_SQL.Populating_Dividers)
			End Using
		End Function

		''' <summary>
		''' DocLocations take a project and their own ID as the only criteria besides the ID list.
		''' </summary>
		Public Overrides Function GetCollection_DocLocations(ByVal docLocations As DocLocationCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DocLocation_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int).Value = docLocations.Filter.ProjectID
				selectCommand.Parameters.Add("DocLocationID", SqlDbType.Int).Value = docLocations.Filter.DocLocationID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(docLocations.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, docLocations.Filter, "DocLocations", FBEnumerations.ErrorCodes.DocLocation_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DocLocations)
			End Using
		End Function

		''' <summary>
		''' Comments, relations, security entries, signatures, EformData and details of documents
		''' all take DocumentID as their first criterion, followed by the record's own ID.
		''' </summary>
		Public Overrides Function GetCollection_DocumentComments(ByVal documentComments As DocumentCommentCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DocumentComment_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = documentComments.Filter.DocumentID
				selectCommand.Parameters.Add("DocumentCommentID", SqlDbType.Int).Value = documentComments.Filter.DocumentCommentID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(documentComments.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, documentComments.Filter, "DocumentComments", FBEnumerations.ErrorCodes.DocumentComment_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DocumentComments)
			End Using
		End Function

		Public Overrides Function GetCollection_DocumentRels(ByVal documentRels As DocumentRelCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DocumentRel_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = documentRels.Filter.DocumentID
				selectCommand.Parameters.Add("DocumentRelID", SqlDbType.Int).Value = documentRels.Filter.DocumentRelID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(documentRels.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, documentRels.Filter, "DocumentRels", FBEnumerations.ErrorCodes.DocumentRel_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DocumentRels)
			End Using
		End Function

		''' <summary>
		''' DocumentSecs add a Status criterion, sent as an Int, to the document and record IDs.
		''' </summary>
		Public Overrides Function GetCollection_DocumentSecs(ByVal documentSecs As DocumentSecCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DocumentSec_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = documentSecs.Filter.DocumentID
				selectCommand.Parameters.Add("DocumentSecID", SqlDbType.Int).Value = documentSecs.Filter.DocumentSecID
				selectCommand.Parameters.Add("Status", SqlDbType.Int).Value = documentSecs.Filter.Status
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(documentSecs.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, documentSecs.Filter, "DocumentSecs", FBEnumerations.ErrorCodes.DocumentSec_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DocumentSecs)
			End Using
		End Function

		''' <summary>
		''' DocumentSigs carry the longest criteria set among the document lists: status, a
		''' binary-population flag, two external request identifiers, a type and a signature status.
		''' </summary>
		Public Overrides Function GetCollection_DocumentSigs(ByVal documentSigs As DocumentSigCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_DocumentSig_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = documentSigs.Filter.DocumentID
				selectCommand.Parameters.Add("DocumentSigID", SqlDbType.Int).Value = documentSigs.Filter.DocumentSigID
				selectCommand.Parameters.Add("Status", SqlDbType.Int).Value = documentSigs.Filter.Status
				' PopulateBinary goes out as Bit, so the filter's Boolean value is sent as 1 or 0.
				' The Eform list sends the same flag in the same way.
				selectCommand.Parameters.Add("PopulateBinary", SqlDbType.Bit).Value = documentSigs.Filter.PopulateBinary
				' DocuSignEnvelopeID and HelloSignRequestID are matched as text sized 250, so an
				' identifier longer than that is cut when sent.
				selectCommand.Parameters.Add("DocuSignEnvelopeID", SqlDbType.VarChar, 250).Value = documentSigs.Filter.DocuSignEnvelopeID
				selectCommand.Parameters.Add("HelloSignRequestID", SqlDbType.VarChar, 250).Value = documentSigs.Filter.HelloSignRequestID
				' Type and SignatureStatus are sent as plain Int values, so any enumeration behind
				' them reaches SQL as its underlying number.
				selectCommand.Parameters.Add("Type", SqlDbType.Int).Value = documentSigs.Filter.Type
				selectCommand.Parameters.Add("SignatureStatus", SqlDbType.Int).Value = documentSigs.Filter.SignatureStatus
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(documentSigs.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, documentSigs.Filter, "DocumentSigs", FBEnumerations.ErrorCodes.DocumentSig_List_Error, My.Resources.ErrorMsgs_SQL.Populating_DocumentSigs)
			End Using
		End Function

		''' <summary>
		''' Eforms have the widest filter of the form lists. It covers project, visibility, usage,
		''' layout, portal, security, category, name, revision parent, status and publication, each
		''' sent under its own name.
		''' </summary>
		Public Overrides Function GetCollection_Eforms(ByVal eforms As EformCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_Eform_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int).Value = eforms.Filter.ProjectID
				selectCommand.Parameters.Add("EformID", SqlDbType.Int).Value = eforms.Filter.EformID
				selectCommand.Parameters.Add("Extension", SqlDbType.VarChar, 250).Value = eforms.Filter.Extension
				' Hidden and Published are sent as Int, not Bit, so they can carry values other
				' than 0 and 1.
				selectCommand.Parameters.Add("Hidden", SqlDbType.Int).Value = eforms.Filter.Hidden
				selectCommand.Parameters.Add("PopulateBinary", SqlDbType.Bit).Value = eforms.Filter.PopulateBinary
				selectCommand.Parameters.Add("UsageType", SqlDbType.Int).Value = eforms.Filter.UsageType
				selectCommand.Parameters.Add("WebLayout", SqlDbType.Int).Value = eforms.Filter.WebLayout
				selectCommand.Parameters.Add("Type", SqlDbType.Int).Value = eforms.Filter.Type
				selectCommand.Parameters.Add("Portal", SqlDbType.Int).Value = eforms.Filter.Portal
				selectCommand.Parameters.Add("SecurityMode", SqlDbType.Int).Value = eforms.Filter.SecurityMode
				' RelSubmissionFormID and RevisionParentID are IDs of other forms, sent as Int
				' like the form's own EformID.
				selectCommand.Parameters.Add("RelSubmissionFormID", SqlDbType.Int).Value = eforms.Filter.RelSubmissionFormID
				selectCommand.Parameters.Add("FormCategoryID", SqlDbType.Int).Value = eforms.Filter.FormCategoryID
				selectCommand.Parameters.Add("EformName", SqlDbType.VarChar, 250).Value = eforms.Filter.EformName
				selectCommand.Parameters.Add("RevisionParentID", SqlDbType.Int).Value = eforms.Filter.RevisionParentID
				selectCommand.Parameters.Add("Status", SqlDbType.Int).Value = eforms.Filter.Status
				selectCommand.Parameters.Add("Published", SqlDbType.Int).Value = eforms.Filter.Published
				' The ID list is built the same way as in every other list here: each ID followed
				' by a comma, up to 4000 characters.
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eforms.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, eforms.Filter, "Eforms", FBEnumerations.ErrorCodes.Eform_List_Error, My.Resources.ErrorMsgs_SQL.Populating_Eforms)
			End Using
		End Function

		''' <summary>
		''' EformData matches a field by name and by value, both as 250-character text, within a
		''' document.
		''' </summary>
		Public Overrides Function GetCollection_EformData(ByVal eformData As EformDataCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_EformData_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = eformData.Filter.DocumentID
				selectCommand.Parameters.Add("EformDataID", SqlDbType.Int).Value = eformData.Filter.EformDataID
				selectCommand.Parameters.Add("FieldName", SqlDbType.VarChar, 250).Value = eformData.Filter.FieldName
				selectCommand.Parameters.Add("FieldValue", SqlDbType.VarChar, 250).Value = eformData.Filter.FieldValue
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eformData.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, eformData.Filter, "EformData", FBEnumerations.ErrorCodes.EformData_List_Error, My.Resources.ErrorMsgs_SQL.Populating_EformData)
			End Using
		End Function

		''' <summary>
		''' EformDetails use the same document, field name and field value criteria as EformData,
		''' plus a Row number sent as an Int.
		''' </summary>
		Public Overrides Function GetCollection_EformDetails(ByVal eFormDetails As EformDetailCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_EformDetail_List"
				selectCommand.Parameters.Add("DocumentID", SqlDbType.Int).Value = eFormDetails.Filter.DocumentID
				selectCommand.Parameters.Add("EformDetailID", SqlDbType.Int).Value = eFormDetails.Filter.EformDetailID
				selectCommand.Parameters.Add("FieldName", SqlDbType.VarChar, 250).Value = eFormDetails.Filter.FieldName
				selectCommand.Parameters.Add("FieldValue", SqlDbType.VarChar, 250).Value = eFormDetails.Filter.FieldValue
				selectCommand.Parameters.Add("Row", SqlDbType.Int).Value = eFormDetails.Filter.Row
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eFormDetails.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' This list names its table "EformDetail" in the singular and passes Error_None
				' instead of a list-specific code, unlike EformData just above.
				Return FillDataSet_Int(selectCommand, eFormDetails.Filter, "EformDetail", FBEnumerations.ErrorCodes.Error_None, My.Resources.ErrorMsgs_SQL.Populating_EformDetail)
			End Using
		End Function

		''' <summary>
		''' EformGroups link forms and groups, and can be narrowed by parent form and by Priority,
		''' both sent as Int.
		''' </summary>
		Public Overrides Function GetCollection_EformGroups(ByVal eformGroups As EFormGroupCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_EformGroup_List"
				selectCommand.Parameters.Add("EformID", SqlDbType.Int).Value = eformGroups.Filter.EformID
				selectCommand.Parameters.Add("GroupID", SqlDbType.Int).Value = eformGroups.Filter.GroupID
				selectCommand.Parameters.Add("EformGroupID", SqlDbType.Int).Value = eformGroups.Filter.EformGroupID
				selectCommand.Parameters.Add("ParentEformID", SqlDbType.Int).Value = eformGroups.Filter.ParentEformID
				selectCommand.Parameters.Add("Priority", SqlDbType.Int).Value = eformGroups.Filter.Priority
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eformGroups.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, eformGroups.Filter, "EformGroups", FBEnumerations.ErrorCodes.EformGroup_List_Error, My.Resources.ErrorMsgs_SQL.Populating_EformGroups)
			End Using
		End Function

		''' <summary>
		''' FormCategories can be narrowed by project, form, portal type and name.
		''' </summary>
		Public Overrides Function GetCollection_FormCategories(ByVal formCategories As FormCategoryCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_FormCategory_List"
				selectCommand.Parameters.Add("FormCategoryID", SqlDbType.Int).Value = formCategories.Filter.FormCategoryID
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int).Value = formCategories.Filter.ProjectID
				selectCommand.Parameters.Add("EformID", SqlDbType.Int).Value = formCategories.Filter.EformID
				' PortalType here corresponds to the Portal criterion of the Eform list, but it is
				' sent under a different parameter name.
				selectCommand.Parameters.Add("PortalType", SqlDbType.Int).Value = formCategories.Filter.PortalType
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 250).Value = formCategories.Filter.Name
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(formCategories.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, formCategories.Filter, "FormCategories", FBEnumerations.ErrorCodes.FormCategory_List_Error, My.Resources.ErrorMsgs_SQL.Populating_FormCategories)
			End Using
		End Function

		''' <summary>
		''' EformProcesses are filtered by project, name and their own ID.
		''' </summary>
		Public Overrides Function GetCollection_EformProcesses(ByVal eformProcesses As EformProcessCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_EformProcess_List"
				selectCommand.Parameters.Add("ProjectID", SqlDbType.Int).Value = eformProcesses.Filter.ProjectID
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 250).Value = eformProcesses.Filter.Name
				selectCommand.Parameters.Add("EformProcessID", SqlDbType.Int).Value = eformProcesses.Filter.EformProcessID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eformProcesses.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' The failure message is a literal string rather than a resource entry, so it is
				' not taken from the localized message set.
				Return FillDataSet_Int(selectCommand, eformProcesses.Filter, "EformProcesses", FBEnumerations.ErrorCodes.EformProcess_List_Error, "Error populating EformProcesses")
			End Using
		End Function

		''' <summary>
		''' EformProcessSteps are narrowed by their parent process, name and own ID. This mirrors
		''' the process list, with EformProcessID as the parent key.
		''' </summary>
		Public Overrides Function GetCollection_EformProcessSteps(ByVal eformProcessSteps As EformProcessStepCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_EformProcessStep_List"
				selectCommand.Parameters.Add("EformProcessID", SqlDbType.Int).Value = eformProcessSteps.Filter.EformProcessID
				selectCommand.Parameters.Add("Name", SqlDbType.VarChar, 250).Value = eformProcessSteps.Filter.Name
				selectCommand.Parameters.Add("EformProcessStepID", SqlDbType.Int).Value = eformProcessSteps.Filter.EformProcessStepID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(eformProcessSteps.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' As with the process list, a literal message is passed to FillDataSet_Int in
				' place of a resource string.
				Return FillDataSet_Int(selectCommand, eformProcessSteps.Filter, "EformProcessSteps", FBEnumerations.ErrorCodes.EformProcessStep_List_Error, "Error populating EformProcessSteps")
			End Using
		End Function

		''' <summary>
		''' ExtendedProperties are keyed by an object type and ID, an optional reference object type
		''' and ID, a property key and ten text key groups.
		''' </summary>
		Public Overrides Function GetCollection_ExtendedProperties(ByVal extendedProperties As ExtendedPropertyCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_ExtendedProperty_List"
				selectCommand.Parameters.Add("ExtendedPropertyID", SqlDbType.Int).Value = extendedProperties.Filter.ExtendedPropertyID
				selectCommand.Parameters.Add("ObjectType", SqlDbType.Int).Value = extendedProperties.Filter.ObjectType
				selectCommand.Parameters.Add("ObjectID", SqlDbType.Int).Value = extendedProperties.Filter.ObjectID
				selectCommand.Parameters.Add("PropertyKey", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.PropertyKey
				selectCommand.Parameters.Add("ReferenceObjectType", SqlDbType.Int).Value = extendedProperties.Filter.ReferenceObjectType
				selectCommand.Parameters.Add("ReferenceObjectID", SqlDbType.Int).Value = extendedProperties.Filter.ReferenceObjectID
				' KeyGroup1 to KeyGroup10 are added one by one with the same VarChar size of 250,
				' each under its own parameter name. A new group needs both a filter property and
				' a matching Add line.
				selectCommand.Parameters.Add("KeyGroup1", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup1
				selectCommand.Parameters.Add("KeyGroup2", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup2
				selectCommand.Parameters.Add("KeyGroup3", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup3
				selectCommand.Parameters.Add("KeyGroup4", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup4
				selectCommand.Parameters.Add("KeyGroup5", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup5
				selectCommand.Parameters.Add("KeyGroup6", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup6
				selectCommand.Parameters.Add("KeyGroup7", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup7
				selectCommand.Parameters.Add("KeyGroup8", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup8
				selectCommand.Parameters.Add("KeyGroup9", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup9
				selectCommand.Parameters.Add("KeyGroup10", SqlDbType.VarChar, 250).Value = extendedProperties.Filter.KeyGroup10
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(extendedProperties.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				Return FillDataSet_Int(selectCommand, extendedProperties.Filter, "ExtendedProperties", FBEnumerations.ErrorCodes.ExtendedProperty_List_Error, My.Resources.ErrorMsgs_SQL.Populating_ExtendedProperties)
			End Using
		End Function

		''' <summary>
		''' ExtraDatas are filtered by the file they belong to and by their own ID.
		''' </summary>
		Public Overrides Function GetCollection_ExtraDatas(ByVal extraDatas As ExtraDataCollection) As DataSet
			Using selectCommand As New SqlCommand
				selectCommand.Connection = MDataConn
				selectCommand.CommandTimeout = MCommandTimeout
				selectCommand.CommandType = System.Data.CommandType.StoredProcedure
				selectCommand.CommandText = "FB_ExtraData_List"
				selectCommand.Parameters.Add("FileID", SqlDbType.Int).Value = extraDatas.Filter.FileID
				selectCommand.Parameters.Add("ExtraDataID", SqlDbType.Int).Value = extraDatas.Filter.ExtraDataID
				selectCommand.Parameters.Add("MultiID", SqlDbType.VarChar, 4000).Value = String.Concat(extraDatas.Filter.MultiIDs.Cast(Of Object)().Select(Function(id) id & ","))
				' The result table is named "ExtraData", not the plural used for the collection,
				' and the resource message follows the same singular naming.
				Return FillDataSet_Int(selectCommand, extraDatas.Filter, "ExtraData", FBEnumerations.ErrorCodes.ExtraData_List_Error, My.Resources.ErrorMsgs_SQL.Populating_ExtraData)
			End Using
		End Function

	End Class
End Namespace
