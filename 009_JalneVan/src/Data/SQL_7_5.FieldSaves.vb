' Saves five kinds of records through SQL Server stored procedures: extended properties, extra
' data, external document shares, field definitions and file relations. There is one Overrides
' save method for each. Every method builds a stored-procedure SqlCommand on the shared connection
' MDataConn with the shared timeout MCommandTimeout, copies the entity's properties into typed
' input parameters, and then runs the command as a reader. All five follow the same
' insert-or-update rule: an ID of 0 on the entity means a new record, and only then is the ID
' column of the first returned row written back onto the entity, so the object passed in is
' changed in place and the same ID is returned. Errors raised while executing or reading are
' wrapped in an FBException with an entity-specific error code. None of the methods opens
' MDataConn, so it must already be open before any save is called, as ExecuteReader requires.
Imports System.Data.SqlClient
Imports JalneVan.Core.Extensions
Imports JalneVan.Interfaces
Imports System.Security.Cryptography
Imports JalneVan.Core.HLL
Imports Aspose.BarCode
Imports HiQPdf
Imports System.Runtime.Serialization

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements ISerializable, iGetAppliedGroup

#Region " Private Variables "
#End Region

        ''' <summary>
        ''' Saves one ExtendedProperty through FB_ExtendedProperty_Save and returns its ID. The
        ''' value is keyed by its owner (OwnerType and OwnerID sent as ObjectType and ObjectID) plus
        ''' PropertyKey, with an optional reference object and ten 50-character key-group strings.
        ''' An ExtendedPropertyID of 0 asks for a new row, and the ID the procedure returns is then
        ''' stored back on the argument.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExtendedProperty(ByVal extendedProperty As ExtendedProperty) As Int64
            ' The Using block disposes only the command; the connection it borrows is shared and
            ' stays open for the next save.
            Using MCommand As New SqlCommand
                With MCommand
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_ExtendedProperty_Save"

                    ' All parameters are declared first and their values are filled in further
                    ' down. For a stored-procedure call SqlClient matches parameters by name, so
                    ' these names must equal the procedure's parameter names, and their order in
                    ' the collection does not matter.
                    .Parameters.Add("ExtendedPropertyID", SqlDbType.Int)
                    .Parameters("ExtendedPropertyID").Direction = ParameterDirection.Input

                    .Parameters.Add("ObjectType", SqlDbType.Int)
                    .Parameters("ObjectType").Direction = ParameterDirection.Input

                    .Parameters.Add("ObjectID", SqlDbType.Int)
                    .Parameters("ObjectID").Direction = ParameterDirection.Input

                    ' PropertyKey is declared as varchar(250) and PropertyValue as varchar(8000),
                    ' unlike the varchar(max) parameters used for large text in the other saves.
                    .Parameters.Add("PropertyKey", SqlDbType.VarChar, 250)
                    .Parameters("PropertyKey").Direction = ParameterDirection.Input

                    .Parameters.Add("PropertyValue", SqlDbType.VarChar, 8000)
                    .Parameters("PropertyValue").Direction = ParameterDirection.Input

                    .Parameters.Add("ReferenceObjectType", SqlDbType.Int)
                    .Parameters("ReferenceObjectType").Direction = ParameterDirection.Input

                    .Parameters.Add("ReferenceObjectID", SqlDbType.Int)
                    .Parameters("ReferenceObjectID").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup1", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup1").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup2", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup2").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup3", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup3").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup4", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup4").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup5", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup5").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup6", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup6").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup7", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup7").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup8", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup8").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup9", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup9").Direction = ParameterDirection.Input

                    .Parameters.Add("KeyGroup10", SqlDbType.VarChar, 50)
                    .Parameters("KeyGroup10").Direction = ParameterDirection.Input

                    ' OwnerType and OwnerID are sent under the procedure's ObjectType and ObjectID
                    ' parameter names.
                    .Parameters("ExtendedPropertyID").Value = extendedProperty.ExtendedPropertyID
                    .Parameters("ObjectType").Value = extendedProperty.OwnerType
                    .Parameters("ObjectID").Value = extendedProperty.OwnerID
                    .Parameters("PropertyKey").Value = extendedProperty.PropertyKey
                    ' A Nothing value is replaced with an empty string on the entity itself, not
                    ' just on the parameter, so the caller's object holds "" after the save. A
                    ' parameter whose Value is Nothing counts as not supplied to the procedure,
                    ' which is why it is never sent.
                    If extendedProperty.PropertyValue Is Nothing Then
                        extendedProperty.PropertyValue = String.Empty
                    End If
                    .Parameters("PropertyValue").Value = extendedProperty.PropertyValue
                    .Parameters("ReferenceObjectType").Value = extendedProperty.ReferenceObjectType
                    .Parameters("ReferenceObjectID").Value = extendedProperty.ReferenceObjectID
                    .Parameters("KeyGroup1").Value = extendedProperty.KeyGroup1
                    .Parameters("KeyGroup2").Value = extendedProperty.KeyGroup2
                    .Parameters("KeyGroup3").Value = extendedProperty.KeyGroup3
                    .Parameters("KeyGroup4").Value = extendedProperty.KeyGroup4
                    .Parameters("KeyGroup5").Value = extendedProperty.KeyGroup5
                    .Parameters("KeyGroup6").Value = extendedProperty.KeyGroup6
                    .Parameters("KeyGroup7").Value = extendedProperty.KeyGroup7
                    .Parameters("KeyGroup8").Value = extendedProperty.KeyGroup8
                    .Parameters("KeyGroup9").Value = extendedProperty.KeyGroup9
                    .Parameters("KeyGroup10").Value = extendedProperty.KeyGroup10

                    ' RemoteID is declared and assigned after the other values. That placement is
                    ' harmless because parameters are bound by name.
                    .Parameters.Add("RemoteID", SqlDbType.Int)
                    .Parameters("RemoteID").Direction = ParameterDirection.Input
                    .Parameters("RemoteID").Value = extendedProperty.RemoteID

                    Try
                        ' Only the first result row is read. For a new record (ID 0) its
                        ' ExtendedPropertyID column becomes the entity's ID; for an existing
                        ' record the row is ignored and the ID passed in is kept. If a new record
                        ' gets no row back, Read returns False and reading the column throws,
                        ' which the Catch turns into an FBException.
                        Using mDataReader As SqlDataReader = .ExecuteReader
                            mDataReader.Read()
                            If extendedProperty.ExtendedPropertyID = 0 Then
                                extendedProperty.ExtendedPropertyID = CType(mDataReader("ExtendedPropertyID"), Int64)
                            End If
                        End Using
                    Catch ex As Exception
                        ' Any failure from the database call or the cast is rethrown as an
                        ' FBException with ExtendedProperty_Edit_Custom_Error, keeping the
                        ' original exception as the inner one.
                        Throw New FBException(FBEnumerations.ErrorCodes.ExtendedProperty_Edit_Custom_Error, ex)
                    End Try

                    ' For example, an entity saved with ExtendedPropertyID 0, for which the
                    ' procedure returns 57, comes back with 57 both on the object and as the
                    ' return value.
                    Return extendedProperty.ExtendedPropertyID
                End With
            End Using
        End Function

        ''' <summary>
        ''' Saves a Variable/Value pair tied to a file and a document through FB_ExtraData_Save and
        ''' returns its ID. Unlike the extended-property save, each parameter gets its value right
        ''' where it is declared, and Value is sent as given with no Nothing-to-empty substitution.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExtraData(ByVal extraData As ExtraData) As Int64
            Using MCommand As New SqlCommand
                With MCommand
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_ExtraData_Save"

                    .Parameters.Add("ExtraDataID", SqlDbType.Int)
                    .Parameters("ExtraDataID").Direction = ParameterDirection.Input
                    .Parameters("ExtraDataID").Value = extraData.ExtraDataID

                    .Parameters.Add("FileID", SqlDbType.Int)
                    .Parameters("FileID").Direction = ParameterDirection.Input
                    .Parameters("FileID").Value = extraData.FileID

                    .Parameters.Add("Variable", SqlDbType.VarChar, 500)
                    .Parameters("Variable").Direction = ParameterDirection.Input
                    .Parameters("Variable").Value = extraData.Variable

                    ' A size of -1 declares varchar(max), so Value has no fixed length cap,
                    ' whereas Variable is declared as varchar(500).
                    .Parameters.Add("Value", SqlDbType.VarChar, -1)
                    .Parameters("Value").Direction = ParameterDirection.Input
                    .Parameters("Value").Value = extraData.Value

                    .Parameters.Add("DocumentID", SqlDbType.Int)
                    .Parameters("DocumentID").Direction = ParameterDirection.Input
                    .Parameters("DocumentID").Value = extraData.DocumentID

                    ' LastUpdated and LastUpdatedBy are taken from the entity as given; this
                    ' method does not stamp the current time or user, so the caller must set them
                    ' before saving.
                    .Parameters.Add("LastUpdated", SqlDbType.DateTime)
                    .Parameters("LastUpdated").Direction = ParameterDirection.Input
                    .Parameters("LastUpdated").Value = extraData.LastUpdated

                    .Parameters.Add("LastUpdatedBy", SqlDbType.Int)
                    .Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
                    .Parameters("LastUpdatedBy").Value = extraData.LastUpdatedBy

                    Try
                        ' The same new-record rule applies: the ExtraDataID column of the first
                        ' row is copied onto the entity only when the entity's ExtraDataID was 0.
                        Using mDataReader As SqlDataReader = .ExecuteReader
                            mDataReader.Read()
                            If extraData.ExtraDataID = 0 Then
                                extraData.ExtraDataID = CType(mDataReader("ExtraDataID"), Int64)
                            End If
                        End Using
                    Catch ex As Exception
                        ' Failures are wrapped under ExtraData_Commit_Error, keeping the original
                        ' exception as the inner one.
                        Throw New FBException(FBEnumerations.ErrorCodes.ExtraData_Commit_Error, ex)
                    End Try

                    Return extraData.ExtraDataID
                End With
            End Using
        End Function

        ''' <summary>
        ''' Records that a document has been shared with a user, through FB_ExternalDocument_Save.
        ''' The record holds the expiry and share dates, a token, a status, the file and a security
        ''' user. The entity's ExternalDocID is sent under the parameter name ExternalDocumentID,
        ''' but a new ID is read back from a result column named ExternalDocID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExternalDocument(externalDocument As ExternalDocument) As Int64
            Using MCommand As New SqlCommand
                With MCommand
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_ExternalDocument_Save"

                    .Parameters.Add("ExternalDocumentID", SqlDbType.Int)
                    .Parameters("ExternalDocumentID").Direction = ParameterDirection.Input
                    .Parameters("ExternalDocumentID").Value = externalDocument.ExternalDocID

                    .Parameters.Add("DocumentID", SqlDbType.Int)
                    .Parameters("DocumentID").Direction = ParameterDirection.Input
                    .Parameters("DocumentID").Value = externalDocument.DocumentID

                    .Parameters.Add("UserID", SqlDbType.Int)
                    .Parameters("UserID").Direction = ParameterDirection.Input
                    .Parameters("UserID").Value = externalDocument.UserID

                    ' SqlDbType.Date carries only the calendar date, so any time of day on
                    ' ExpirationDate or DateShared is dropped when sent.
                    .Parameters.Add("ExpirationDate", SqlDbType.Date)
                    .Parameters("ExpirationDate").Direction = ParameterDirection.Input
                    .Parameters("ExpirationDate").Value = externalDocument.ExpirationDate

                    .Parameters.Add("DateShared", SqlDbType.Date)
                    .Parameters("DateShared").Direction = ParameterDirection.Input
                    .Parameters("DateShared").Value = externalDocument.DateShared

                    ' The entity's ExternalToken is sent as Token, declared as varchar(1000).
                    .Parameters.Add("Token", SqlDbType.VarChar, 1000)
                    .Parameters("Token").Direction = ParameterDirection.Input
                    .Parameters("Token").Value = externalDocument.ExternalToken

                    .Parameters.Add("Status", SqlDbType.Int)
                    .Parameters("Status").Direction = ParameterDirection.Input
                    .Parameters("Status").Value = externalDocument.Status

                    .Parameters.Add("FileID", SqlDbType.Int)
                    .Parameters("FileID").Direction = ParameterDirection.Input
                    .Parameters("FileID").Value = externalDocument.FileID

                    .Parameters.Add("SecurityUser", SqlDbType.Int)
                    .Parameters("SecurityUser").Direction = ParameterDirection.Input
                    .Parameters("SecurityUser").Value = externalDocument.SecurityUser

                    Try
                        ' The entity's ExternalDocID is replaced from the first row only when it
                        ' was 0; an existing share keeps its ID.
                        Using mDataReader As SqlDataReader = .ExecuteReader
                            mDataReader.Read()
                            If externalDocument.ExternalDocID = 0 Then
                                externalDocument.ExternalDocID = CType(mDataReader("ExternalDocID"), Int64)
                            End If
                        End Using
                    Catch ex As Exception
                        ' Failures from this save are wrapped under FileComment_Commit_Error, so
                        ' code that branches on error codes has to look for that code here.
                        Throw New FBException(FBEnumerations.ErrorCodes.FileComment_Commit_Error, ex)
                    End Try

                    Return externalDocument.ExternalDocID
                End With
            End Using
        End Function

        ''' <summary>
        ''' Saves one field definition of a project through FB_Fields_Save and returns its FieldID.
        ''' Boolean settings are turned into 1/0 integers, the option list is joined into one
        ''' comma-separated string, and the remaining properties (length limits, masks, cascade and
        ''' related-project links, modification stamp) are passed through unchanged.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Field(ByVal field As Field) As Int64
            Using MCommand As New SqlCommand
                With MCommand
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_Fields_Save"

                    ' FieldID
                    .Parameters.Add("FieldID", SqlDbType.Int)
                    .Parameters("FieldID").Direction = ParameterDirection.Input
                    .Parameters("FieldID").Value = field.FieldID

                    ' FieldNumber
                    .Parameters.Add("FieldNumber", SqlDbType.Int)
                    .Parameters("FieldNumber").Direction = ParameterDirection.Input
                    .Parameters("FieldNumber").Value = field.Number

                    ' Name
                    .Parameters.Add("FieldName", SqlDbType.VarChar, 50)
                    .Parameters("FieldName").Direction = ParameterDirection.Input
                    ' Double quotes are removed from the name before sending, e.g. Order "Ref" No
                    ' is stored as Order Ref No. This runs before the Try, so a Nothing name
                    ' raises a plain NullReferenceException rather than an FBException.
                    .Parameters("FieldName").Value = field.Name.Replace("""", String.Empty)

                    ' Type
                    .Parameters.Add("FieldType", SqlDbType.SmallInt)
                    .Parameters("FieldType").Direction = ParameterDirection.Input
                    .Parameters("FieldType").Value = field.Type

                    ' Order
                    .Parameters.Add("Order", SqlDbType.Int)
                    .Parameters("Order").Direction = ParameterDirection.Input
                    .Parameters("Order").Value = field.Order

                    ' KeyField
                    .Parameters.Add("KeyField", SqlDbType.Int)
                    .Parameters("KeyField").Direction = ParameterDirection.Input
                    ' IIf returns the Object 1 or 0, so the Int parameter receives an integer flag
                    ' rather than a Boolean. The same conversion is used for KeyVisualField,
                    ' Required, SortField, FieldUnique, SepRelation, DoubleEnter and
                    ' ShowOnHomePage.
                    .Parameters("KeyField").Value = IIf(field.KeyField, 1, 0)

                    ' KeyVisualField
                    .Parameters.Add("KeyVisualField", SqlDbType.Int)
                    .Parameters("KeyVisualField").Direction = ParameterDirection.Input
                    .Parameters("KeyVisualField").Value = IIf(field.KeyVisualField, 1, 0)

                    ' Required
                    .Parameters.Add("Required", SqlDbType.Int)
                    .Parameters("Required").Direction = ParameterDirection.Input
                    .Parameters("Required").Value = IIf(field.Required, 1, 0)

                    'ProjectID
                    .Parameters.Add("ProjectID", SqlDbType.Int)
                    .Parameters("ProjectID").Direction = ParameterDirection.Input
                    .Parameters("ProjectID").Value = field.ProjectID

                    'MinLen
                    .Parameters.Add("MinLen", SqlDbType.Int)
                    .Parameters("MinLen").Direction = ParameterDirection.Input
                    .Parameters("MinLen").Value = field.MinLen

                    'Maxlen
                    .Parameters.Add("MaxLen", SqlDbType.Int)
                    .Parameters("MaxLen").Direction = ParameterDirection.Input
                    .Parameters("MaxLen").Value = field.MaxLen

                    'FieldMask
                    .Parameters.Add("FieldMask", SqlDbType.VarChar, 50)
                    .Parameters("FieldMask").Direction = ParameterDirection.Input
                    .Parameters("FieldMask").Value = field.Mask

                    'Sort
                    .Parameters.Add("SortField", SqlDbType.Int)
                    .Parameters("SortField").Direction = ParameterDirection.Input
                    .Parameters("SortField").Value = IIf(field.SortField, 1, 0)

                    'Unique
                    .Parameters.Add("FieldUnique", SqlDbType.Int)
                    .Parameters("FieldUnique").Direction = ParameterDirection.Input
                    .Parameters("FieldUnique").Value = IIf(field.Unique, 1, 0)

                    'FieldOptions
                    .Parameters.Add("FieldOptions", SqlDbType.Text)
                    .Parameters("FieldOptions").Direction = ParameterDirection.Input
                    Dim fieldOptions As String
                    ' Each non-blank option is appended with a leading comma, and Mid from
                    ' position 2 then drops the first comma. Items that are empty after Trim are
                    ' skipped, but kept items are sent untrimmed. Example: "Red", " ", "Blue"
                    ' builds ",Red,Blue" and sends "Red,Blue". If every item is blank the string
                    ' stays empty, and an empty list takes the Else branch, which also sends an
                    ' empty string.
                    If field.FieldOptions.Count > 0 Then
                        fieldOptions = String.Empty
                        ' The loop counter is Int64, but each index is narrowed with CInt for the
                        ' collection's indexer.
                        For i As Int64 = 0 To field.FieldOptions.Count - 1
                            If field.FieldOptions(CInt(i)).ToString.Trim <> String.Empty Then
                                fieldOptions &= "," & field.FieldOptions(CInt(i)).ToString
                            End If
                        Next i
                        fieldOptions = Mid(fieldOptions, 2)
                        .Parameters("FieldOptions").Value = fieldOptions
                    Else
                        .Parameters("FieldOptions").Value = String.Empty
                    End If

                    'DefaultValue
                    .Parameters.Add("DefaultValue", SqlDbType.VarChar, 255)
                    .Parameters("DefaultValue").Direction = ParameterDirection.Input
                    .Parameters("DefaultValue").Value = field.DefaultValue

                    'KeyVisualMask
                    .Parameters.Add("KeyVisualMask", SqlDbType.VarChar, 100)
                    .Parameters("KeyVisualMask").Direction = ParameterDirection.Input
                    .Parameters("KeyVisualMask").Value = field.KeyVisualMask

                    'SepRelation
                    .Parameters.Add("SepRelation", SqlDbType.Int)
                    .Parameters("SepRelation").Direction = ParameterDirection.Input
                    .Parameters("SepRelation").Value = IIf(field.SepRelation, 1, 0)

                    'Display
                    .Parameters.Add("Display", SqlDbType.Int)
                    .Parameters("Display").Direction = ParameterDirection.Input
                    .Parameters("Display").Value = field.Display

                    'DoubleEnter
                    .Parameters.Add("DoubleEnter", SqlDbType.Int)
                    .Parameters("DoubleEnter").Direction = ParameterDirection.Input
                    .Parameters("DoubleEnter").Value = IIf(field.DoubleEnter, 1, 0)

                    'show on home page
                    .Parameters.Add("ShowOnHomePage", SqlDbType.Int)
                    .Parameters("ShowOnHomePage").Direction = ParameterDirection.Input
                    .Parameters("ShowOnHomePage").Value = IIf(field.ShowOnHomePage, 1, 0)

                    ' RemoteID
                    .Parameters.Add("RemoteID", SqlDbType.Int)
                    .Parameters("RemoteID").Direction = ParameterDirection.Input
                    .Parameters("RemoteID").Value = field.RemoteID

                    ' FB Drive
                    .Parameters.Add("FBDrive", SqlDbType.Bit)
                    .Parameters("FBDrive").Direction = ParameterDirection.Input
                    .Parameters("FBDrive").Value = field.EnableFBDrive

                    .Parameters.Add("FBDriveSortOrder", SqlDbType.Int)
                    .Parameters("FBDriveSortOrder").Direction = ParameterDirection.Input
                    .Parameters("FBDriveSortOrder").Value = field.FBDriveSortOrder

                    ' Cascade Parent Field
                    .Parameters.Add("CascadeParentField", SqlDbType.Int)
                    .Parameters("CascadeParentField").Direction = ParameterDirection.Input
                    .Parameters("CascadeParentField").Value = field.CascadeParentField

                    ' Cascade Level
                    .Parameters.Add("CascadeLevel", SqlDbType.Int)
                    .Parameters("CascadeLevel").Direction = ParameterDirection.Input
                    .Parameters("CascadeLevel").Value = field.CascadeLevel

                    ' RelatedProject
                    .Parameters.Add("RelatedProject", SqlDbType.Int)
                    .Parameters("RelatedProject").Direction = ParameterDirection.Input
                    .Parameters("RelatedProject").Value = field.RelatedProject

                    ' RelatedKeyField
                    .Parameters.Add("RelatedKeyField", SqlDbType.Int)
                    .Parameters("RelatedKeyField").Direction = ParameterDirection.Input
                    .Parameters("RelatedKeyField").Value = field.RelatedKeyField

                    ' RelatedKeyVisualField
                    .Parameters.Add("RelatedKeyVisualField", SqlDbType.Int)
                    .Parameters("RelatedKeyVisualField").Direction = ParameterDirection.Input
                    .Parameters("RelatedKeyVisualField").Value = field.RelatedKeyVisualField

                    ' ModifiedDate / ModifiedByID
                    .Parameters.Add("ModifiedDate", SqlDbType.DateTime)
                    .Parameters("ModifiedDate").Direction = ParameterDirection.Input
                    .Parameters("ModifiedDate").Value = field.ModifiedDate
                    .Parameters.Add("ModifiedByID", SqlDbType.Int)
                    .Parameters("ModifiedByID").Direction = ParameterDirection.Input
                    .Parameters("ModifiedByID").Value = field.ModifiedByID

                    Try
                        ' FieldID is copied from the first result row only for a new field
                        ' (FieldID 0); an existing field keeps its ID and the row is ignored.
                        Using mDataReader As SqlDataReader = .ExecuteReader
                            mDataReader.Read()
                            If field.FieldID = 0 Then
                                field.FieldID = CType(mDataReader("FieldID"), Int64)
                            End If
                        End Using
                    Catch ex As Exception
                        ' Failures in execution or in the FieldID cast are wrapped under
                        ' Field_Commit_Error, keeping the original exception as the inner one.
                        Throw New FBException(FBEnumerations.ErrorCodes.Field_Commit_Error, ex)
                    End Try

                    Return field.FieldID
                End With
            End Using
        End Function

        ''' <summary>
        ''' Saves the link between a project and a related project through FB_FileRelations_Save and
        ''' returns its FileRelationID. The link carries its matching fields, total fields, GL,
        ''' lookup and update targets, rights, and audit stamps. Boolean settings such as
        ''' IsDeleteRelatedFiles, IsAdvanceMode and OpenFileViewer go to Bit parameters as Booleans,
        ''' not as 1/0 integers.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileRelation(ByVal fileRelation As FileRelation) As Int64
            Using MCommand As New SqlCommand
                With MCommand
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_FileRelations_Save"

                    ' FileRelationID
                    .Parameters.Add("FileRelationID", SqlDbType.Int)
                    .Parameters("FileRelationID").Direction = ParameterDirection.Input
                    .Parameters("FileRelationID").Value = fileRelation.FileRelationID

                    ' ProjectID
                    .Parameters.Add("ProjectID", SqlDbType.Int)
                    .Parameters("ProjectID").Direction = ParameterDirection.Input
                    .Parameters("ProjectID").Value = fileRelation.ProjectID

                    ' RelatedProjectID
                    .Parameters.Add("RelatedProjectID", SqlDbType.Int)
                    .Parameters("RelatedProjectID").Direction = ParameterDirection.Input
                    .Parameters("RelatedProjectID").Value = fileRelation.RelatedProjectID

                    ' DeleteRelatedFiles
                    .Parameters.Add("DeleteRelatedFiles", SqlDbType.Bit)
                    .Parameters("DeleteRelatedFiles").Direction = ParameterDirection.Input
                    .Parameters("DeleteRelatedFiles").Value = fileRelation.IsDeleteRelatedFiles

                    ' ImportMode
                    .Parameters.Add("ImportMode", SqlDbType.Int)
                    .Parameters("ImportMode").Direction = ParameterDirection.Input
                    .Parameters("ImportMode").Value = fileRelation.ImportMode

                    ' Status
                    .Parameters.Add("Status", SqlDbType.Int)
                    .Parameters("Status").Direction = ParameterDirection.Input
                    .Parameters("Status").Value = fileRelation.Status

                    ' MainProjectField
                    .Parameters.Add("MainProjectField", SqlDbType.Int)
                    .Parameters("MainProjectField").Direction = ParameterDirection.Input
                    .Parameters("MainProjectField").Value = fileRelation.MainProjectField

                    ' RelatedProjectField
                    .Parameters.Add("RelatedProjectField", SqlDbType.Int)
                    .Parameters("RelatedProjectField").Direction = ParameterDirection.Input
                    .Parameters("RelatedProjectField").Value = fileRelation.RelatedProjectField

                    ' MainTotalField
                    .Parameters.Add("MainTotalField", SqlDbType.Int)
                    .Parameters("MainTotalField").Direction = ParameterDirection.Input
                    .Parameters("MainTotalField").Value = fileRelation.MainTotalField

                    ' RelatedTotalField
                    .Parameters.Add("RelatedTotalField", SqlDbType.Int)
                    .Parameters("RelatedTotalField").Direction = ParameterDirection.Input
                    .Parameters("RelatedTotalField").Value = fileRelation.RelatedTotalField

                    ' AdvanceMode
                    .Parameters.Add("AdvanceMode", SqlDbType.Bit)
                    .Parameters("AdvanceMode").Direction = ParameterDirection.Input
                    .Parameters("AdvanceMode").Value = fileRelation.IsAdvanceMode

                    ' GL Project ID
                    .Parameters.Add("GLProjectID", SqlDbType.Int)
                    .Parameters("GLProjectID").Direction = ParameterDirection.Input
                    .Parameters("GLProjectID").Value = fileRelation.GLProjectID

                    ' GL Key Field
                    .Parameters.Add("GLKeyField", SqlDbType.Int)
                    .Parameters("GLKeyField").Direction = ParameterDirection.Input
                    .Parameters("GLKeyField").Value = fileRelation.GLKeyField

                    ' GL Key Visual Field
                    .Parameters.Add("GLKeyVisualField", SqlDbType.Int)
                    .Parameters("GLKeyVisualField").Direction = ParameterDirection.Input
                    .Parameters("GLKeyVisualField").Value = fileRelation.GLKeyVisualField

                    ' LookupProjectID
                    .Parameters.Add("LookupProjectID", SqlDbType.Int)
                    .Parameters("LookupProjectID").Direction = ParameterDirection.Input
                    .Parameters("LookupProjectID").Value = fileRelation.LookupProjectID

                    ' LookupFields
                    .Parameters.Add("LookupFields", SqlDbType.VarChar, -1)
                    .Parameters("LookupFields").Direction = ParameterDirection.Input
                    .Parameters("LookupFields").Value = fileRelation.LookupFields

                    ' UpdateProjectID
                    .Parameters.Add("UpdateProjectID", SqlDbType.Int)
                    .Parameters("UpdateProjectID").Direction = ParameterDirection.Input
                    .Parameters("UpdateProjectID").Value = fileRelation.UpdateProjectID

                    ' UpdateFields
                    .Parameters.Add("UpdateFields", SqlDbType.VarChar, -1)
                    .Parameters("UpdateFields").Direction = ParameterDirection.Input
                    .Parameters("UpdateFields").Value = fileRelation.UpdateFields

                    ' Rights
                    .Parameters.Add("Rights", SqlDbType.Int)
                    .Parameters("Rights").Direction = ParameterDirection.Input
                    .Parameters("Rights").Value = fileRelation.Rights

                    ' ExtraData
                    .Parameters.Add("ExtraData", SqlDbType.VarChar, -1)
                    .Parameters("ExtraData").Direction = ParameterDirection.Input
                    .Parameters("ExtraData").Value = fileRelation.ExtraData

                    ' DateCreated
                    .Parameters.Add("DateCreated", SqlDbType.DateTime)
                    .Parameters("DateCreated").Direction = ParameterDirection.Input
                    .Parameters("DateCreated").Value = fileRelation.DateCreated

                    ' UserCreated
                    .Parameters.Add("UserCreated", SqlDbType.Int)
                    .Parameters("UserCreated").Direction = ParameterDirection.Input
                    .Parameters("UserCreated").Value = fileRelation.UserCreated

                    ' LastModifiedUser
                    .Parameters.Add("UserModified", SqlDbType.Int)
                    .Parameters("UserModified").Direction = ParameterDirection.Input
                    .Parameters("UserModified").Value = fileRelation.LastModifiedUser

                    ' LastModifiedDate
                    .Parameters.Add("DateModified", SqlDbType.DateTime)
                    .Parameters("DateModified").Direction = ParameterDirection.Input
                    .Parameters("DateModified").Value = fileRelation.LastModifiedDate

                    ' OpenFileViewer
                    .Parameters.Add("OpenFileViewer", SqlDbType.Bit)
                    .Parameters("OpenFileViewer").Direction = ParameterDirection.Input
                    .Parameters("OpenFileViewer").Value = fileRelation.OpenFileViewer


                    ' The relationship name is declared as varchar(50).
                    .Parameters.Add("FileRelationshipName", SqlDbType.VarChar, 50)
                    .Parameters("FileRelationshipName").Direction = ParameterDirection.Input
                    .Parameters("FileRelationshipName").Value = fileRelation.FileRelationshipName

                    Try
                        Using mDataReader As SqlDataReader = .ExecuteReader
                            mDataReader.Read()
                            ' As in the other saves, the first row's FileRelationID is used only
                            ' when the entity's ID was 0.
                            If fileRelation.FileRelationID = 0 Then fileRelation.FileRelationID = CType(mDataReader("FileRelationID"), Int64)
                        End Using
                    Catch ex As Exception
                        ' Failures are wrapped under FileRelation_Commit_Error, keeping the
                        ' original exception as the inner one.
                        Throw New FBException(FBEnumerations.ErrorCodes.FileRelation_Commit_Error, ex)
                    End Try
                    ' Returns the entity's ID after the save, which is either the ID passed in or
                    ' the one the procedure returned for a new relation.
                    Return fileRelation.FileRelationID
                End With
            End Using
        End Function

    End Class
End Namespace
