Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports HtmlAgilityPack
Imports Xceed.Zip
Imports JalneVan.Interfaces
Imports JalneVan.FBDiagramDesigner
Imports JalneVan.Classes


Namespace Data
Partial Class SQL_7_5
    Inherits BaseData
    Implements ISerializable
    Implements JalneVan.Interfaces.iGetAppliedGroup

#Region "Functions: Create, Read, Update (Save), Delete"

    ''' <summary>
    ''' Saves a UserGridSetting record to the database.
    ''' </summary>
    ''' <param name="oUserGridSetting">Instance of the UserGridSetting data item to be saved.</param>
    ''' <returns>The ID of the saved record.</returns>
    Public Overrides Function SaveObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Long
        ' An ID of 0 inserts a new record, and the ID the procedure returns is written back onto
        ' the item. Any other ID updates that record in place and is returned unchanged. The Using
        ' disposes only the command and leaves MDataConn open for the next call.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_UserGridSettings_Save"

            ' With CommandType.StoredProcedure the parameters are bound by name. Their order here
            ' does not need to match the procedure's declaration.
            oCommand.Parameters.Add("UserGridSettingID", SqlDbType.Int)
            oCommand.Parameters("UserGridSettingID").Direction = ParameterDirection.Input
            oCommand.Parameters("UserGridSettingID").Value = oUserGridSetting.UserGridSettingID

            oCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            oCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            oCommand.Parameters("ProjectID").Value = oUserGridSetting.ProjectID

            ' A longer value is cut to the declared Size before it is sent, with no error. For
            ' example, a 1,100-character KeyGroup reaches the procedure as its first 1,000
            ' characters.
            oCommand.Parameters.Add("KeyGroup", SqlDbType.VarChar, 1000)
            oCommand.Parameters("KeyGroup").Direction = ParameterDirection.Input
            ' If the value is Nothing, the parameter is not sent. The procedure then uses its own
            ' default, or fails if it has none. Only DBNull.Value sends SQL NULL.
            oCommand.Parameters("KeyGroup").Value = oUserGridSetting.KeyGroup

            oCommand.Parameters.Add("UserID", SqlDbType.Int)
            oCommand.Parameters("UserID").Direction = ParameterDirection.Input
            oCommand.Parameters("UserID").Value = oUserGridSetting.UserID

            oCommand.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
            oCommand.Parameters("PropertyKey").Direction = ParameterDirection.Input
            oCommand.Parameters("PropertyKey").Value = oUserGridSetting.PropertyKey

            ' The limit here is 1,024 characters, against 512 for a UserSetting value. Text past
            ' the limit is dropped silently.
            oCommand.Parameters.Add("PropertyValue", SqlDbType.VarChar, 1024)
            oCommand.Parameters("PropertyValue").Direction = ParameterDirection.Input
            oCommand.Parameters("PropertyValue").Value = oUserGridSetting.PropertyValue

            ' Execute stored procedure and read back the new ID
            Try
                ' Only the first row is read, and the result of Read is not checked. If a new
                ' record gets no row back, reading the ID column throws. The caller then sees the
                ' commit error, and the item's ID stays 0.
                Using oReader As SqlDataReader = oCommand.ExecuteReader()
                    oReader.Read()
                    ' The result column must be named UserGridSettingID and must convert to
                    ' Integer. A DBNull in that column throws InvalidCastException, which is
                    ' reported as the commit error.
                    If oUserGridSetting.UserGridSettingID = 0 Then oUserGridSetting.UserGridSettingID = CInt(oReader("UserGridSettingID"))
                End Using
            Catch ex As Exception

                ' Every failure gets this one error code: connection state, errors raised by the
                ' procedure, or the ID conversion. The original exception is passed along with it.
                Throw New FBException(FBEnumerations.ErrorCodes.UserGridSetting_Commit_Error, ex)

            End Try

            ' The Integer ID widens to Long on return. An existing record returns the ID that was
            ' passed in.
            Return oUserGridSetting.UserGridSettingID
        End Using
    End Function

    ''' <summary>
    ''' Saves a UserSetting record to the database.
    ''' </summary>
    ''' <param name="oUserSetting">Instance of the UserSetting data item to be saved.</param>
    ''' <returns>The ID of the saved record.</returns>
    Public Overrides Function SaveObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Long
        ' This follows the same contract as the grid setting save. An ID of 0 inserts, and the new
        ' ID is taken from the first result row.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_UserSettings_Save"

            oCommand.Parameters.Add("UserSettingID", SqlDbType.Int)
            oCommand.Parameters("UserSettingID").Direction = ParameterDirection.Input
            oCommand.Parameters("UserSettingID").Value = oUserSetting.UserSettingID

            oCommand.Parameters.Add("UserID", SqlDbType.Int)
            oCommand.Parameters("UserID").Direction = ParameterDirection.Input
            oCommand.Parameters("UserID").Value = oUserSetting.UserID

            oCommand.Parameters.Add("ReferenceObjectType", SqlDbType.Int)
            oCommand.Parameters("ReferenceObjectType").Direction = ParameterDirection.Input
            oCommand.Parameters("ReferenceObjectType").Value = oUserSetting.ReferenceObjectType

            oCommand.Parameters.Add("ReferenceObjectID", SqlDbType.Int)
            oCommand.Parameters("ReferenceObjectID").Direction = ParameterDirection.Input
            oCommand.Parameters("ReferenceObjectID").Value = oUserSetting.ReferenceObjectID

            oCommand.Parameters.Add("PropertyKey", SqlDbType.VarChar, 255)
            oCommand.Parameters("PropertyKey").Direction = ParameterDirection.Input
            oCommand.Parameters("PropertyKey").Value = oUserSetting.PropertyKey

            ' A 600-character value arrives at the procedure as its first 512 characters, with no
            ' error.
            oCommand.Parameters.Add("PropertyValue", SqlDbType.VarChar, 512)
            oCommand.Parameters("PropertyValue").Direction = ParameterDirection.Input
            oCommand.Parameters("PropertyValue").Value = oUserSetting.PropertyValue

            ' Both audit IDs are always sent, on insert and on update. Policy and PolicyRule send
            ' only one of them.
            oCommand.Parameters.Add("CreatedBy", SqlDbType.Int)
            oCommand.Parameters("CreatedBy").Direction = ParameterDirection.Input
            oCommand.Parameters("CreatedBy").Value = oUserSetting.CreatedBy

            oCommand.Parameters.Add("ModifiedBy", SqlDbType.Int)
            oCommand.Parameters("ModifiedBy").Direction = ParameterDirection.Input
            oCommand.Parameters("ModifiedBy").Value = oUserSetting.ModifiedBy

            ' Execute stored procedure and read back the new ID
            Try
                ' The reader must be disposed before the next command runs on the shared
                ' connection. The Using block ensures this even when the read throws.
                Using oReader As SqlDataReader = oCommand.ExecuteReader()
                    oReader.Read()
                    ' The result column must be named UserSettingID. On update it is not read at
                    ' all.
                    If oUserSetting.UserSettingID = 0 Then oUserSetting.UserSettingID = CInt(oReader("UserSettingID"))
                End Using
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.UserSetting_Commit_Error, ex)

            End Try

            Return oUserSetting.UserSettingID
        End Using
    End Function

    ''' <summary>
    ''' Saves a Policy record to the database.
    ''' </summary>
    ''' <param name="policy">Instance of the Policy data item to be saved.</param>
    ''' <returns>The ID of the saved record.</returns>
    Public Overrides Function SaveObjectItem_Policy(ByVal policy As Policy) As Long
        ' The ID parameter is typed Int, so only values in the 32-bit range can be sent. The new
        ' ID is still read back with CLng and returned as Long.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Policy_Save"

            oCommand.Parameters.Add("PolicyID", SqlDbType.Int)
            oCommand.Parameters("PolicyID").Direction = ParameterDirection.Input
            oCommand.Parameters("PolicyID").Value = policy.PolicyID

            oCommand.Parameters.Add("ProjectID", SqlDbType.Int)
            oCommand.Parameters("ProjectID").Direction = ParameterDirection.Input
            oCommand.Parameters("ProjectID").Value = policy.ProjectID

            ' Text parameters have no Size set, so names and descriptions are sent at full length
            ' without truncation.
            oCommand.Parameters.Add("PolicyName", SqlDbType.Text)
            oCommand.Parameters("PolicyName").Direction = ParameterDirection.Input
            oCommand.Parameters("PolicyName").Value = policy.Name

            oCommand.Parameters.Add("Description", SqlDbType.Text)
            oCommand.Parameters("Description").Direction = ParameterDirection.Input
            oCommand.Parameters("Description").Value = policy.Description

            oCommand.Parameters.Add("Status", SqlDbType.Int)
            oCommand.Parameters("Status").Direction = ParameterDirection.Input
            oCommand.Parameters("Status").Value = policy.Status

            ' The three destruction periods are passed separately and are not combined or
            ' validated here. For example, 0 years, 6 months and 15 days reaches the procedure as
            ' the three numbers 0, 6 and 15.
            oCommand.Parameters.Add("DestructionDays", SqlDbType.Int)
            oCommand.Parameters("DestructionDays").Direction = ParameterDirection.Input
            oCommand.Parameters("DestructionDays").Value = policy.DestructionDays

            oCommand.Parameters.Add("DestructionMonths", SqlDbType.Int)
            oCommand.Parameters("DestructionMonths").Direction = ParameterDirection.Input
            oCommand.Parameters("DestructionMonths").Value = policy.DestructionMonths

            oCommand.Parameters.Add("DestructionYears", SqlDbType.Int)
            oCommand.Parameters("DestructionYears").Direction = ParameterDirection.Input
            oCommand.Parameters("DestructionYears").Value = policy.DestructionYears

            ' Exactly one audit parameter is sent: UserCreated on insert, UserModified on update.
            ' The procedure must give the one left out a default, or the call fails.
            If policy.PolicyID = 0 Then
                oCommand.Parameters.Add("UserCreated", SqlDbType.Int)
                oCommand.Parameters("UserCreated").Direction = ParameterDirection.Input
                oCommand.Parameters("UserCreated").Value = policy.UserCreated
            Else
                oCommand.Parameters.Add("UserModified", SqlDbType.Int)
                oCommand.Parameters("UserModified").Direction = ParameterDirection.Input
                oCommand.Parameters("UserModified").Value = policy.UserModified
            End If

            oCommand.Parameters.Add("ScheduleDateField", SqlDbType.Text)
            oCommand.Parameters("ScheduleDateField").Direction = ParameterDirection.Input
            oCommand.Parameters("ScheduleDateField").Value = policy.ScheduleDateField

            oCommand.Parameters.Add("NotificationDays", SqlDbType.Int)
            oCommand.Parameters("NotificationDays").Direction = ParameterDirection.Input
            oCommand.Parameters("NotificationDays").Value = policy.NotificationDays

            oCommand.Parameters.Add("DispositionAction", SqlDbType.Int)
            oCommand.Parameters("DispositionAction").Direction = ParameterDirection.Input
            oCommand.Parameters("DispositionAction").Value = policy.DispositionAction

            ' The Boolean is sent as 1 or 0.
            oCommand.Parameters.Add("RetainRecordFile", SqlDbType.Bit)
            oCommand.Parameters("RetainRecordFile").Direction = ParameterDirection.Input
            oCommand.Parameters("RetainRecordFile").Value = policy.RetainRecordFile

            oCommand.Parameters.Add("TypeOfRules", SqlDbType.Int)
            oCommand.Parameters("TypeOfRules").Direction = ParameterDirection.Input
            oCommand.Parameters("TypeOfRules").Value = policy.TypeOfRules

            ' This flag is passed straight through, and nothing in this method acts on it.
            oCommand.Parameters.Add("ResetExistingRecord", SqlDbType.Bit)
            oCommand.Parameters("ResetExistingRecord").Direction = ParameterDirection.Input
            oCommand.Parameters("ResetExistingRecord").Value = policy.ResetExistingRecord

            ' Execute stored procedure and read back the new ID
            Try
                ' For a new policy the procedure must return a row with a PolicyID column. Without
                ' it, the indexer throws and the item keeps ID 0.
                Using oReader As SqlDataReader = oCommand.ExecuteReader()
                    oReader.Read()
                    If policy.PolicyID = 0 Then policy.PolicyID = CLng(oReader("PolicyID"))
                End Using
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Policy_Commit_Error, ex)

            End Try

            ' On update this is the ID that was passed in; on insert it is the ID just assigned.
            Return policy.PolicyID
        End Using
    End Function

    ''' <summary>
    ''' Saves a PolicyRule record to the database.
    ''' </summary>
    ''' <param name="policyRule">Instance of the PolicyRule data item to be saved.</param>
    ''' <returns>The ID of the saved record.</returns>
    Public Overrides Function SaveObjectItem_PolicyRule(ByVal policyRule As PolicyRule) As Long
        ' Inserts and updates are split the same way as Policy, depending on whether RuleID is 0.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_PolicyRule_Save"

            oCommand.Parameters.Add("RuleID", SqlDbType.Int)
            oCommand.Parameters("RuleID").Direction = ParameterDirection.Input
            oCommand.Parameters("RuleID").Value = policyRule.RuleID

            ' The rule carries its policy's ID as given. This method neither saves nor looks up
            ' that policy.
            oCommand.Parameters.Add("PolicyID", SqlDbType.Int)
            oCommand.Parameters("PolicyID").Direction = ParameterDirection.Input
            oCommand.Parameters("PolicyID").Value = policyRule.PolicyID

            oCommand.Parameters.Add("RuleName", SqlDbType.Text)
            oCommand.Parameters("RuleName").Direction = ParameterDirection.Input
            oCommand.Parameters("RuleName").Value = policyRule.Name

            oCommand.Parameters.Add("EvaluationObject", SqlDbType.Text)
            oCommand.Parameters("EvaluationObject").Direction = ParameterDirection.Input
            oCommand.Parameters("EvaluationObject").Value = policyRule.EvaluationObject

            oCommand.Parameters.Add("EvaluationProperty", SqlDbType.Text)
            oCommand.Parameters("EvaluationProperty").Direction = ParameterDirection.Input
            oCommand.Parameters("EvaluationProperty").Value = policyRule.EvaluationProperty

            oCommand.Parameters.Add("EvaluationOperator", SqlDbType.Text)
            oCommand.Parameters("EvaluationOperator").Direction = ParameterDirection.Input
            oCommand.Parameters("EvaluationOperator").Value = policyRule.EvaluationOperator

            oCommand.Parameters.Add("EvaluationPropertyValue", SqlDbType.Text)
            oCommand.Parameters("EvaluationPropertyValue").Direction = ParameterDirection.Input
            oCommand.Parameters("EvaluationPropertyValue").Value = policyRule.EvaluationPropertyValue

            oCommand.Parameters.Add("EvaluationPropertyType", SqlDbType.Text)
            oCommand.Parameters("EvaluationPropertyType").Direction = ParameterDirection.Input
            oCommand.Parameters("EvaluationPropertyType").Value = policyRule.EvaluationPropertyType

            oCommand.Parameters.Add("Status", SqlDbType.Int)
            oCommand.Parameters("Status").Direction = ParameterDirection.Input
            oCommand.Parameters("Status").Value = policyRule.Status

            ' As with Policy, only one of UserCreated or UserModified reaches the procedure.
            If policyRule.RuleID = 0 Then
                oCommand.Parameters.Add("UserCreated", SqlDbType.Int)
                oCommand.Parameters("UserCreated").Direction = ParameterDirection.Input
                oCommand.Parameters("UserCreated").Value = policyRule.UserCreated
            Else
                oCommand.Parameters.Add("UserModified", SqlDbType.Int)
                oCommand.Parameters("UserModified").Direction = ParameterDirection.Input
                oCommand.Parameters("UserModified").Value = policyRule.UserModified
            End If

            ' Execute stored procedure and read back the new ID
            Try
                Using oReader As SqlDataReader = oCommand.ExecuteReader()
                    oReader.Read()
                    ' The result column must be named RuleID, and it is read only when the rule is
                    ' new.
                    If policyRule.RuleID = 0 Then policyRule.RuleID = CLng(oReader("RuleID"))
                End Using
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.PolicyRule_Commit_Error, ex)

            End Try

            Return policyRule.RuleID
        End Using
    End Function

    ''' <summary>
    ''' Deletes a IPAddressRange record from the database.
    ''' </summary>
    ''' <param name="oIPAddressRange">Instance of the IPAddressRange data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_IPAddressRange(ByVal oIPAddressRange As IPAddressRange) As Boolean
        ' The method returns True whenever the procedure runs without error. The affected row
        ' count is ignored, so an ID that matches no row still returns True. A failure throws
        ' FBException instead of returning False.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_IPAddressRange_Delete"

            oCommand.Parameters.Add("IPAddressRangeID", SqlDbType.Int)
            oCommand.Parameters("IPAddressRangeID").Direction = ParameterDirection.Input
            oCommand.Parameters("IPAddressRangeID").Value = oIPAddressRange.IPAddressRangeID

            ' Execute stored procedure
            Try
                ' A count of deleted rows is available here but is discarded.
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.IPAddressRange_Delete_Custom_Error, ex)

            End Try


        End Using
        ' This line is reached only after ExecuteNonQuery returned without throwing.
        Return True
    End Function

    ''' <summary>
    ''' Deletes a Annotation record from the database.
    ''' </summary>
    ''' <param name="annotation">Instance of the Annotation data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Annotation(ByVal annotation As Annotation) As Boolean
        ' The ID is sent exactly as found on the item, and nothing here checks it. An AnnotationID
        ' of 0 reaches the procedure as 0.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Annotation_Delete"

            oCommand.Parameters.Add("AnnotationID", SqlDbType.Int)
            oCommand.Parameters("AnnotationID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnnotationID").Value = annotation.AnnotationID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Annotation_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonVisit record from the database.
    ''' </summary>
    ''' <param name="anonVisit">Instance of the AnonVisit data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonVisit(ByVal anonVisit As AnonVisit) As Boolean
        ' Same contract: True unless the procedure raises an error, however many rows it removes.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonVisit_Delete"

            oCommand.Parameters.Add("AnonVisitID", SqlDbType.Int)
            oCommand.Parameters("AnonVisitID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonVisitID").Value = anonVisit.AnonVisitID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonVisit_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonVisitStatus record from the database.
    ''' </summary>
    ''' <param name="anonVisitStatus">Instance of the AnonVisitStatus data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatus) As Boolean
        ' The only thing sent is the status record's own ID.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonVisitStatus_Delete"

            oCommand.Parameters.Add("AnonVisitStatusID", SqlDbType.Int)
            oCommand.Parameters("AnonVisitStatusID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonVisitStatusID").Value = anonVisitStatus.AnonVisitStatusID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonVisitStatus_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonFormHist record from the database.
    ''' </summary>
    ''' <param name="anonFormHist">Instance of the AnonFormHist data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonFormHist(ByVal anonFormHist As AnonFormHist) As Boolean
        ' Only AnonFormHistID is sent. Anything else the procedure removes is up to the procedure.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonFormHist_Delete"

            oCommand.Parameters.Add("AnonFormHistID", SqlDbType.Int)
            oCommand.Parameters("AnonFormHistID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonFormHistID").Value = anonFormHist.AnonFormHistID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonFormHist_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonFormHistStatus record from the database.
    ''' </summary>
    ''' <param name="anonFormHistStatus">Instance of the AnonFormHistStatus data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatus) As Boolean
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonFormHistStatus_Delete"

            oCommand.Parameters.Add("AnonFormHistStatusID", SqlDbType.Int)
            oCommand.Parameters("AnonFormHistStatusID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonFormHistStatusID").Value = anonFormHistStatus.AnonFormHistStatusID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonFormHistStatus_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonFormData record from the database.
    ''' </summary>
    ''' <param name="anonFormData">Instance of the AnonFormData data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonFormData(ByVal anonFormData As AnonFormData) As Boolean
        ' A failure is rethrown as FBException, so False never comes back from this method.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonFormData_Delete"

            oCommand.Parameters.Add("AnonFormDataID", SqlDbType.Int)
            oCommand.Parameters("AnonFormDataID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonFormDataID").Value = anonFormData.AnonFormDataID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonFormData_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AnonResetPasswordToken record from the database.
    ''' </summary>
    ''' <param name="anonResetPasswordToken">Instance of the AnonResetPasswordToken data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordToken) As Boolean
        ' The token is deleted by its numeric ID. The token value itself is never sent.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AnonResetPasswordToken_Delete"

            oCommand.Parameters.Add("AnonResetPasswordTokenID", SqlDbType.Int)
            oCommand.Parameters("AnonResetPasswordTokenID").Direction = ParameterDirection.Input
            oCommand.Parameters("AnonResetPasswordTokenID").Value = anonResetPasswordToken.AnonResetPasswordTokenID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AnonResetPasswordToken_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a Archive record from the database.
    ''' </summary>
    ''' <param name="archive">Instance of the Archive data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Archive(ByVal archive As Archive) As Boolean
        ' Only ArchiveID is sent. Whatever else the procedure removes for it happens inside the
        ' procedure, outside this method.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Archive_Delete"

            oCommand.Parameters.Add("ArchiveID", SqlDbType.Int)
            oCommand.Parameters("ArchiveID").Direction = ParameterDirection.Input
            oCommand.Parameters("ArchiveID").Value = archive.ArchiveID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Archive_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a AutomationEvent record from the database.
    ''' </summary>
    ''' <param name="automationEvent">Instance of the AutomationEvent data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_AutomationEvent(ByVal automationEvent As AutomationEvent) As Boolean
        ' Same contract: a missing AutomationEvent still returns True.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_AutomationEvent_Delete"

            oCommand.Parameters.Add("AutomationEventID", SqlDbType.Int)
            oCommand.Parameters("AutomationEventID").Direction = ParameterDirection.Input
            oCommand.Parameters("AutomationEventID").Value = automationEvent.AutomationEventID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.AutomationEvent_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a Batch record from the database.
    ''' </summary>
    ''' <param name="batch">Instance of the Batch data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Batch(ByVal batch As Batch) As Boolean
        ' Unlike the other deletes, this one sends UserID along with BatchID, so the caller must
        ' set both on the item.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Batch_Delete"

            oCommand.Parameters.Add("BatchID", SqlDbType.Int)
            oCommand.Parameters("BatchID").Direction = ParameterDirection.Input
            oCommand.Parameters("BatchID").Value = batch.BatchID

            ' The procedure receives whatever UserID the item holds. Nothing here checks it
            ' against the batch.
            oCommand.Parameters.Add("UserID", SqlDbType.Int)
            oCommand.Parameters("UserID").Direction = ParameterDirection.Input
            oCommand.Parameters("UserID").Value = batch.UserID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Batch_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a Box record from the database.
    ''' </summary>
    ''' <param name="box">Instance of the Box data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Box(ByVal box As Box) As Boolean
        ' Only BoxID is sent. Everything the procedure does with it happens inside the procedure.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Box_Delete"

            oCommand.Parameters.Add("BoxID", SqlDbType.Int)
            oCommand.Parameters("BoxID").Direction = ParameterDirection.Input
            oCommand.Parameters("BoxID").Value = box.BoxID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Box_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a CAR record from the database.
    ''' </summary>
    ''' <param name="car">Instance of the CAR data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_CAR(ByVal car As CAR) As Boolean
        ' The ID is passed through unchanged, with no check against 0.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_CAR_Delete"

            oCommand.Parameters.Add("CARID", SqlDbType.Int)
            oCommand.Parameters("CARID").Direction = ParameterDirection.Input
            oCommand.Parameters("CARID").Value = car.CARID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.CAR_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a ChecklistItem record from the database.
    ''' </summary>
    ''' <param name="checklistItem">Instance of the ChecklistItem data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_ChecklistItem(ByVal checklistItem As ChecklistItem) As Boolean
        ' Same contract: True once the procedure completes, without checking that a row was
        ' removed.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_ChecklistItem_Delete"

            oCommand.Parameters.Add("ChecklistItemID", SqlDbType.Int)
            oCommand.Parameters("ChecklistItemID").Direction = ParameterDirection.Input
            oCommand.Parameters("ChecklistItemID").Value = checklistItem.ChecklistItemID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.ChecklistItem_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes a Dashboard record from the database.
    ''' </summary>
    ''' <param name="dashboard">Instance of the Dashboard data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Dashboard(ByVal dashboard As Dashboard) As Boolean
        ' Only DashboardID is sent. Whatever else the procedure removes happens inside the
        ' procedure.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Dashboard_Delete"

            oCommand.Parameters.Add("DashboardID", SqlDbType.Int)
            oCommand.Parameters("DashboardID").Direction = ParameterDirection.Input
            oCommand.Parameters("DashboardID").Value = dashboard.DashboardID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Dashboard_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deleting a DataType record is not supported by this data provider.
    ''' </summary>
    ''' <param name="dataType">Instance of the DataType data item.</param>
    ''' <returns>Always False.</returns>
    Public Overrides Function DeleteObjectItem_DataType(ByVal dataType As DataType) As Boolean
        ' This returns without touching the database. Callers must treat False as "not deleted"
        ' and should not expect an exception.
        Return False
    End Function

    ''' <summary>
    ''' Deleting a DevKeyMonitoring record is not supported by this data provider.
    ''' </summary>
    ''' <param name="devKeyMonitoring">Instance of the DevKeyMonitoring data item.</param>
    ''' <returns>Always False.</returns>
    Public Overrides Function DeleteObjectItem_DevKeyMonitoring(ByVal devKeyMonitoring As DevKeyMonitoring) As Boolean
        ' This also returns without any database call, and never throws.
        Return False
    End Function

    ''' <summary>
    ''' Deletes a Divider record from the database.
    ''' </summary>
    ''' <param name="divider">Instance of the Divider data item that identifies the record to be deleted.</param>
    ''' <returns>True if the record is deleted successfully.</returns>
    Public Overrides Function DeleteObjectItem_Divider(ByVal divider As Divider) As Boolean
        ' Same delete contract: True once the procedure completes, FBException on any error.
        Using oCommand As New SqlCommand

            oCommand.Connection = MDataConn
            oCommand.CommandTimeout = MCommandTimeout
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.CommandText = "FB_Divider_Delete"

            oCommand.Parameters.Add("DividerID", SqlDbType.Int)
            oCommand.Parameters("DividerID").Direction = ParameterDirection.Input
            oCommand.Parameters("DividerID").Value = divider.DividerID

            ' Execute stored procedure
            Try
                oCommand.ExecuteNonQuery()
            Catch ex As Exception

                Throw New FBException(FBEnumerations.ErrorCodes.Divider_Delete_Custom_Error, ex)

            End Try

        End Using
        Return True
    End Function

#End Region

End Class
End Namespace
