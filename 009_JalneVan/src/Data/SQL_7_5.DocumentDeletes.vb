' Deletes stored business objects by running one stored procedure per object type on the class's
' shared MDataConn connection and MCommandTimeout, passing the object's ID and, for some types, a
' user ID and status. Each method turns a failed procedure call into an FBException with a
' type-specific error code and the original exception inside, so callers get either True or an
' exception and never False. The document, signature and file deletes do extra work after the row
' call: they sync extended properties and remove stored files. A file is removed either from the
' local file system or, when its path starts with "S3:", through the S3 helper functions; document
' deletes also remove child pages and revision files. The field delete first flags the owning
' project's matching advanced-search extended properties for deletion and syncs them, and only
' then removes the field row. None of these methods opens or closes the connection, so it must
' already be open when they are called.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports JalneVan.AWS_S3
Imports JalneVan.Business
Imports JalneVan.Data
Imports JalneVan.Data.SqlHelper
Imports JalneVan.Enumerations.ValueList
Imports System.IO
Imports JalneVan.UserSec
Imports System.Web
Imports JalneVan.Extensions
Imports JalneVan.Interfaces
Imports Newtonsoft.Json
Imports JalneVan.UTF8
Namespace Data
Partial Public Class SQL_7_5
    Inherits JalneVan.Data.BaseData
    Implements IGetAppliedGroup, System.Runtime.Serialization.ISerializable

#Region "Fields"

#End Region

#Region "Delete Objects"
    ''' <summary>
    ''' Removes one doc location row through FB_DocLocation_Delete, keyed only by DocLocationID. Any
    ''' database error is rethrown as DocLocation_Delete_Custom_Error, so the True result only means
    ''' the call completed.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_DocLocation(ByVal docLocation As DocLocation) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            ' The command borrows the shared connection. Disposing the command at End Using leaves
            ' that connection as it was.
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_DocLocation_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("DocLocationID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DocLocationID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("DocLocationID").Value = docLocation.DocLocationID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocLocation_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Deletes a document row through FB_Document_Delete, passing the document's own Status, then
    ''' acts on that Status. A Deleted document gets its extended properties synced. An Active
    ''' document, unless the DocDelete setting is 2, also gets its stored file, content file, pages
    ''' and revision files removed.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Document(ByVal document As Document) As Boolean
        ' The document must have a business ancestor, because the DocDelete setting reads below go
        ' through this result.
        Dim _MBaseBusiness As BaseBusiness = CType(document.FindParent(FBEnumerations.ObjectType.Business), BaseBusiness)
        Dim ds As DataSet
        ' delete all the revisions when deleting ONLY the actual document

        Using revColl As New DocumentCollection
            ' Revisions are gathered only for an Active document with a FileID above zero and a
            ' DocDelete setting other than 2. For example, an Active document with FileID 0 skips
            ' the lookup, yet still reaches the main-file and page cleanup below, which does not
            ' test FileID.
            If document.Status = FBEnumerations.DocumentStatus.Active AndAlso
               document.FileID > 0 AndAlso
               _MBaseBusiness.Settings.GetPropertyValue("DocDelete") <> 2 Then
                'fill collection
                revColl.Filter.DocumentRevID = document.DocumentID
                revColl.Filter.Status = FBEnumerations.DocumentStatus.Revision
                ' GetCollection_Documents builds a DataSet from the filter just set, and Populate
                ' loads that DataSet into revColl. The list is gathered before the delete call
                ' below runs.
                ds = GetCollection_Documents(revColl)
                revColl.Populate(ds)
            End If

            ' The same procedure runs for Active and Deleted documents. Only the Status value sent
            ' differs, and the branches after the call also depend on it.
            Using _MDataCommand As New System.Data.SqlClient.SqlCommand
                _MDataCommand.Connection = MDataConn
                _MDataCommand.CommandTimeout = MCommandTimeout
                _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
                _MDataCommand.CommandText = "FB_Document_Delete"

                _MDataCommand.Parameters.Add("DocumentID", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("DocumentID").Direction = System.Data.ParameterDirection.Input
                _MDataCommand.Parameters("DocumentID").Value = document.DocumentID

                _MDataCommand.Parameters.Add("UserID", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("UserID").Direction = System.Data.ParameterDirection.Input
                ' The document's UserFiled value is what the procedure receives as UserID.
                _MDataCommand.Parameters("UserID").Value = document.UserFiled

                _MDataCommand.Parameters.Add("Status", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("Status").Direction = System.Data.ParameterDirection.Input
                _MDataCommand.Parameters("Status").Value = document.Status

                ' A failure here throws before any extended property sync or file removal. Stored
                ' files are therefore touched only after the row call has succeeded.
                Try
                    _MDataCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Document_Delete_Custom_Error, ex)
                End Try
            End Using

            'if the item has been deleted, then we need syncing of extended properties
            If document.Status = FBEnumerations.DocumentStatus.Deleted Then
                ' Every extended property of the document is flagged DeleteObject. The whole
                ' collection is then passed once to SyncCollection_ExtendedProperties.
                For Each extProp As ExtendedProperty In document.ExtendedProperties
                    extProp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteObject
                Next
                SyncCollection_ExtendedProperties(document.ExtendedProperties)
            End If

            ' physically delete file (only on actual document delete)
            If document.Status = FBEnumerations.DocumentStatus.Active AndAlso
               _MBaseBusiness.Settings.GetPropertyValue("DocDelete") <> 2 Then

                ' contentPath is handed to GetDocumentFileName with the document. Afterwards it is
                ' treated as the location of the content file that belongs with the returned main
                ' file.
                Dim contentPath As String = String.Empty
                Dim physicalFile As String = GetDocumentFileName(document, contentPath)
                ' Storage is chosen by the main file's prefix, ignoring case through ToUpper. For
                ' example, "s3:x" takes the S3 branch and "C:\x" takes the local branch. The
                ' content path always follows the main file's branch, not its own prefix.
                If physicalFile.ToUpper.StartsWith("S3:") = False Then
                    Try
                        ' The Exists checks turn a missing local file into a no-op. A real IO
                        ' failure, such as denied access, is wrapped as
                        ' Document_Delete_Custom_Error.
                        If System.IO.File.Exists(physicalFile) Then System.IO.File.Delete(physicalFile)
                        If System.IO.File.Exists(contentPath) Then System.IO.File.Delete(contentPath)
                    Catch ex As System.Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Document_Delete_Custom_Error, ex)
                    End Try
                Else
                    ' The S3 branch has no Try, so exceptions from S3Exists or S3DeleteItem reach
                    ' the caller as thrown.
                    If Functions.S3Exists(physicalFile) Then
                        Functions.S3DeleteItem(physicalFile)
                    End If
                    If Functions.S3Exists(contentPath) Then
                        Functions.S3DeleteItem(contentPath)
                    End If
                End If
                ' Physically delete any pages under this doc.
                Using pages As New PageCollection
                    ' Pages are loaded by this document's ID, and each one is passed to
                    ' DeleteObjectItem_Page for its own cleanup. An exception from any page stops
                    ' the remaining pages and all revision cleanup.
                    pages.Filter.DocumentID = document.DocumentID
                    pages.Populate(GetCollection_Pages(pages))
                    For Each page As Page In pages
                        DeleteObjectItem_Page(page)
                    Next
                End Using

                ' physically delete revision files
                If revColl IsNot Nothing Then
                    ' Each revision's paths come from GetDocumentFileName, just as for the main
                    ' document. Each revision picks S3 or local storage by its own main path's
                    ' prefix.
                    For Each rev As Document In revColl
                        Dim revContentPath As String = String.Empty
                        Dim revPhysicalFile As String = GetDocumentFileName(rev, revContentPath)
                        ' Here both storage branches sit inside the Try, so S3 errors for a
                        ' revision are also wrapped, as DocumentRevision_Delete_Custom_Error. The
                        ' first failing revision stops the loop, and later revision files are left
                        ' in place.
                        Try
                            If revPhysicalFile.ToUpper.StartsWith("S3:") = False Then
                                If System.IO.File.Exists(revPhysicalFile) Then System.IO.File.Delete(revPhysicalFile)
                                If System.IO.File.Exists(revContentPath) Then System.IO.File.Delete(revContentPath)
                            Else
                                If Functions.S3Exists(revPhysicalFile) Then
                                    Functions.S3DeleteItem(revPhysicalFile)
                                End If
                                If Functions.S3Exists(revContentPath) Then
                                    Functions.S3DeleteItem(revContentPath)
                                End If
                            End If
                        Catch ex As System.Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.DocumentRevision_Delete_Custom_Error, ex)
                        End Try
                    Next
                End If
            End If
        End Using

        ' Every failure above throws, so reaching this line means all the steps for the document's
        ' status completed.
        Return True

    End Function

    ''' <summary>
    ''' Removes one comment row by DocumentCommentID through FB_DocumentComment_Delete. A failure
    ''' surfaces as DocumentComment_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_DocumentComment(ByVal documentComment As DocumentComment) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_DocumentComment_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("DocumentCommentID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DocumentCommentID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("DocumentCommentID").Value = documentComment.DocumentCommentID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentComment_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one document relation row by DocumentRelID through FB_DocumentRel_Delete. Errors are
    ''' wrapped as DocumentRel_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_DocumentRel(ByVal documentRel As DocumentRel) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_DocumentRel_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("DocumentRelID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DocumentRelID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("DocumentRelID").Value = documentRel.DocumentRelID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentRel_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one document security row by DocumentSecID through FB_DocumentSec_Delete. Errors are
    ''' wrapped as DocumentSec_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_DocumentSec(ByVal documentSec As DocumentSec) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_DocumentSec_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("DocumentSecID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DocumentSecID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("DocumentSecID").Value = documentSec.DocumentSecID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSec_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one subdivider row through FB_SubDivider_Delete. The object's SubDividerId is sent
    ''' as the SubDividerID parameter, and errors are wrapped as SubDivider_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_SubDivider(ByVal subDivider As SubDivider) As Boolean
        Using _MDataCommand As New SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_SubDivider_Delete"
            '-----------------------------------------------
            _MDataCommand.Parameters.Add("SubDividerID", SqlDbType.Int)
            _MDataCommand.Parameters("SubDividerID").Direction = ParameterDirection.Input
            _MDataCommand.Parameters("SubDividerID").Value = subDivider.SubDividerId
            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.SubDivider_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    '''   Physically deletes a signature file, which is identified by the DocumentSigObject passed into Sqldataaccess
    ''' </summary>
    ''' <param name="documentSig">The DocumentSigObject to be deleted</param>
    ''' <returns>True</returns>
    Public Overrides Function DeleteObjectItem_DocumentSig(ByVal documentSig As DocumentSig) As Boolean
        ' Both paths are resolved before the procedure runs. An exception from
        ' GetDocumentSigFileName therefore stops the method before the row or any file is deleted.
        ' contentFile is passed in alongside the signature and later deleted as the second file.
        Dim contentFile As String = String.Empty
        Dim imgFile As String = GetDocumentSigFileName(documentSig, contentFile)
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_DocumentSig_Delete"

            _MDataCommand.Parameters.Add("DocumentSigID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DocumentSigID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("DocumentSigID").Value = documentSig.DocumentSigID

            _MDataCommand.Parameters.Add("DelUserID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("DelUserID").Direction = System.Data.ParameterDirection.Input
            ' The deleting user is sent as DelUserID, next to the signature's ID.
            _MDataCommand.Parameters("DelUserID").Value = documentSig.DelUserID

            Try
                ' If the procedure fails, the throw happens before the file removal below, so both
                ' stored files are kept.
                _MDataCommand.ExecuteNonQuery()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Delete_Custom_Error, ex)
            End Try

            ' delete the physical files!!
            If imgFile.ToUpper.StartsWith("S3:") Then
                If Functions.S3Exists(imgFile) Then Functions.S3DeleteItem(imgFile)
            Else
                If System.IO.File.Exists(imgFile) Then System.IO.File.Delete(imgFile)
            End If

            If contentFile.ToUpper.StartsWith("S3:") Then
                If Functions.S3Exists(contentFile) Then Functions.S3DeleteItem(contentFile)
            Else
                If System.IO.File.Exists(contentFile) Then System.IO.File.Delete(contentFile)
            End If


            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one eform row by EformID through FB_Eform_Delete. Here True is returned after the
    ''' Using block ends; since the Catch always throws, the result is the same as in the other
    ''' methods.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Eform(ByVal eform As Eform) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_Eform_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("EformID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("EformID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("EformID").Value = eform.EformID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Eform_Delete_Custom_Error, ex)
            End Try

        End Using
        Return True
    End Function

    ''' <summary>
    ''' Removes one eform data row by EformDataID through FB_EformData_Delete. Errors are wrapped as
    ''' EformData_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_EformData(ByVal eformData As EformData) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_EformData_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("EformDataID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("EformDataID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("EformDataID").Value = eformData.EformDataID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.EformData_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one eform process through FB_EformProcess_Delete. The object's EformProcessID is
    ''' sent under the parameter name ProcessID, which the procedure expects.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_EformProcess(ByVal eformProcess As EformProcess) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_EformProcess_Delete"

            _MDataCommand.Parameters.Add("ProcessID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("ProcessID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("ProcessID").Value = eformProcess.EformProcessID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one eform process step through FB_EformProcessStep_Delete. The object's
    ''' EformProcessStepID is sent under the parameter name ProcessStepID.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_EformProcessStep(ByVal eformProcessStep As EformProcessStep) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_EformProcessStep_Delete"

            _MDataCommand.Parameters.Add("ProcessStepID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("ProcessStepID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("ProcessStepID").Value = eformProcessStep.EformProcessStepID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one form category row by FormCategoryID through FB_FormCategory_Delete. Errors are
    ''' wrapped as FormCategory_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FormCategory(ByVal formCategory As FormCategory) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FormCategory_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FormCategoryID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FormCategoryID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FormCategoryID").Value = formCategory.FormCategoryID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.FormCategory_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one extended property row by its ID through FB_ExtendedProperty_Delete. The With
    ''' block only qualifies .MDataConn; every other member is reached directly.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ExtendedProperty(ByVal extendedProperty As ExtendedProperty) As Boolean
        With Me
            ' _MReturnValue starts False and becomes True only after ExecuteNonQuery returns.
            ' Because the Catch always throws, a False return cannot occur.
            Dim _MReturnValue As Boolean
            Using _MDataCommand As New System.Data.SqlClient.SqlCommand
                _MDataCommand.Connection = .MDataConn
                _MDataCommand.CommandTimeout = MCommandTimeout
                _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
                _MDataCommand.CommandText = "FB_ExtendedProperty_Delete"

                _MDataCommand.Parameters.Add("ExtendedPropertyID", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("ExtendedPropertyID").Direction = System.Data.ParameterDirection.Input
                _MDataCommand.Parameters("ExtendedPropertyID").Value = extendedProperty.ExtendedPropertyID

                Try
                    _MDataCommand.ExecuteNonQuery()
                    _MReturnValue = True
                Catch ex As System.Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.ExternalDocument_Delete_Error, ex)
                End Try
            End Using
            Return _MReturnValue
        End With
    End Function

    ''' <summary>
    ''' Removes one external document row. The object's ExternalDocID is sent as the
    ''' ExternalDocumentID parameter, and the result follows the same set-after-success pattern as
    ''' the method above.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ExternalDocument(ByVal externalDocument As ExternalDocument) As Boolean
        With Me
            Dim _MReturnValue As Boolean
            Using _MDataCommand As New System.Data.SqlClient.SqlCommand
                _MDataCommand.Connection = .MDataConn
                _MDataCommand.CommandTimeout = MCommandTimeout
                _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
                _MDataCommand.CommandText = "FB_ExternalDocument_Delete"

                _MDataCommand.Parameters.Add("ExternalDocumentID", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("ExternalDocumentID").Direction = System.Data.ParameterDirection.Input
                _MDataCommand.Parameters("ExternalDocumentID").Value = externalDocument.ExternalDocID

                Try
                    _MDataCommand.ExecuteNonQuery()
                    _MReturnValue = True
                Catch ex As System.Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.ExternalDocument_Delete_Error, ex)
                End Try
            End Using
            Return _MReturnValue
        End With
    End Function

    ''' <summary>
    ''' Removes one extra data row by ExtraDataID through FB_ExtraData_Delete. _MReturnValue is set
    ''' only after the call succeeds, and errors are wrapped as ExtraData_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_ExtraData(ByVal extraData As ExtraData) As Boolean
        With Me
            Dim _MReturnValue As Boolean
            Using _MDataCommand As New System.Data.SqlClient.SqlCommand
                _MDataCommand.Connection = .MDataConn
                _MDataCommand.CommandTimeout = MCommandTimeout
                _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
                _MDataCommand.CommandText = "FB_ExtraData_Delete"

                _MDataCommand.Parameters.Add("ExtraDataID", System.Data.SqlDbType.Int)
                _MDataCommand.Parameters("ExtraDataID").Direction = System.Data.ParameterDirection.Input
                _MDataCommand.Parameters("ExtraDataID").Value = extraData.ExtraDataID

                Try
                    _MDataCommand.ExecuteNonQuery()
                    _MReturnValue = True
                Catch ex As System.Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.ExtraData_Delete_Custom_Error, ex)
                End Try
            End Using
            Return _MReturnValue
        End With
    End Function
    ' Delete Object Item - FBSamlConfiguration
    Public Overrides Function DeleteObjectItem_FBSamlConfiguration(ByVal fbSamlConfig As FBSamlConfiguration) As Boolean
        ' The configuration is identified by two IDs, the service provider setting ID and the
        ' identity provider setting ID. Both are sent as Int parameters, and errors are wrapped as
        ' Saml_Delete_Custom_Error.
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FBSamlConfiguration_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("ServiceProviderSettingId", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("ServiceProviderSettingId").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("ServiceProviderSettingId").Value = fbSamlConfig.ServiceProviderSettingId

            _MDataCommand.Parameters.Add("IdentityProviderSettingId", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("IdentityProviderSettingId").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("IdentityProviderSettingId").Value = fbSamlConfig.IdentityProviderSettingId

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Saml_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function
    ''' <summary>
    ''' Deletes a field in two stages. First, the project named by the field's ProjectID is fetched
    ''' through the business object, and its advanced-search extended properties that refer to this
    ''' field by name are flagged for deletion and synced. Then the field row is removed through
    ''' FB_Fields_Delete.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_Field(ByVal field As Field) As Boolean
        Try
            Dim _MBaseBusiness As BaseBusiness = CType(field.FindParent(FBEnumerations.ObjectType.Business), BaseBusiness)
            Dim relevantProject As Project = CType(_MBaseBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, field.ProjectID), Project)
            ' The three filter values are set before Fill, so the collection holds only the
            ' project's properties with key FBWeb_V6AdvancedSearch and reference type Field.
            relevantProject.ExtendedProperties.Filter.ObjectID = relevantProject.ProjectID
            relevantProject.ExtendedProperties.Filter.PropertyKey = "FBWeb_V6AdvancedSearch"
            relevantProject.ExtendedProperties.Filter.ReferenceObjectType = CLng(Core.Models.Enums.ObjectType.Field)
            relevantProject.ExtendedProperties.Fill()
            For Each exprop As ExtendedProperty In relevantProject.ExtendedProperties
                ' The match compares PropertyValue with the field's Name using VB string equality,
                ' so case handling follows the file's Option Compare setting. Non-matching
                ' properties keep their flags, but Sync still runs over the whole filtered
                ' collection.
                If exprop.PropertyValue = field.Name Then exprop.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteObject
            Next
            relevantProject.ExtendedProperties.Sync()
        Catch ex As Exception
            ' Any failure in the lookup-and-sync stage, including a missing business ancestor or
            ' project, throws Field_Delete_Custom_Error. In that case the field row is never
            ' deleted.
            Throw New FBException(FBEnumerations.ErrorCodes.Field_Delete_Custom_Error, ex, Nothing)
        End Try
        ' The row delete runs only after the sync has succeeded. If the row delete then fails, the
        ' extended property deletions already synced are not undone here.
        Using _MDataCommand As New SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_Fields_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FieldID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FieldID").Direction = ParameterDirection.Input
            _MDataCommand.Parameters("FieldID").Value = field.FieldID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Field_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Deletes a file row through FB_File_Delete, sending the file's ChangedBy as UserID and its
    ''' current Status. The same procedure therefore serves both status values, and only a Deleted
    ''' status triggers the extended property step afterwards.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_File(ByVal file As File) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_File_Delete"
            '-------------------------------------------------------
            _MDataCommand.Parameters.Add("FileID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FileID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FileID").Value = file.FileID
            _MDataCommand.Parameters.Add("UserID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("UserID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("UserID").Value = file.ChangedBy
            _MDataCommand.Parameters.Add("Status", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("Status").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("Status").Value = file.Status
            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.File_Delete_Custom_Error, ex)
            End Try
        End Using
        'if the file object is been deleted, then we need syncing of extended properties
        If file.Status = FBEnumerations.FileStatus.Deleted Then
            ' For files, each extended property's PropertyValue is blanked rather than flagged
            ' DeleteObject as the document delete does. The collection is then synced once.
            For Each extProp As ExtendedProperty In file.ExtendedProperties
                extProp.PropertyValue = String.Empty
            Next
            SyncCollection_ExtendedProperties(file.ExtendedProperties)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes one file comment row by FileCommentID through FB_FileComment_Delete. Errors are
    ''' wrapped as FileComment_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FileComment(ByVal fileComment As FileComment) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FileComment_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FileCommentID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FileCommentID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FileCommentID").Value = fileComment.FileCommentID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.FileComment_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes a file relation by FileRelationID together with ProjectID. This command sets no
    ''' CommandTimeout, so it runs with the SqlCommand default rather than MCommandTimeout.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FileRelation(ByVal fileRelation As FileRelation) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FileRelations_Delete"
            '--------------------------------------
            _MDataCommand.Parameters.Add("FileRelationID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FileRelationID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FileRelationID").Value = fileRelation.FileRelationID

            _MDataCommand.Parameters.Add("ProjectID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("ProjectID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("ProjectID").Value = fileRelation.ProjectID

            Try
                _MDataCommand.ExecuteNonQuery()

            Catch ex As System.Exception
                ' Only this method writes the wrapped exception through WriteLog before throwing
                ' it. The caller still receives the same FBException.
                Dim fbExc As New FBException(FBEnumerations.ErrorCodes.FileRelation_Delete_Custom_Error, ex)
                WriteLog(fbExc)
                Throw fbExc
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one file security row by FileSecurityID through FB_FileSecurity_Delete. Errors are
    ''' wrapped as FileSecurity_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FileSecurity(ByVal fileSecurity As FileSecurity) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FileSecurity_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FileSecurityID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FileSecurityID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FileSecurityID").Value = fileSecurity.FileSecurityID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.FileSecurity_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one field security row by FieldSecurityID through FB_FieldSecurity_Delete. Errors
    ''' are wrapped as FieldSecurity_Delete_Custom_Error.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FieldSecurity(ByVal fieldSecurity As FieldSecurity) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FieldSecurity_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FieldSecurityID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FieldSecurityID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FieldSecurityID").Value = fieldSecurity.FieldSecurityID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.FieldSecurity_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Removes one form token row by FormTokenID through FB_FormToken_Delete. Any failure surfaces
    ''' as FormToken_Delete_Custom_Error, and success returns True.
    ''' </summary>
    Public Overrides Function DeleteObjectItem_FormToken(ByVal formToken As FormToken) As Boolean
        Using _MDataCommand As New System.Data.SqlClient.SqlCommand
            _MDataCommand.Connection = MDataConn
            _MDataCommand.CommandTimeout = MCommandTimeout
            _MDataCommand.CommandType = System.Data.CommandType.StoredProcedure
            _MDataCommand.CommandText = "FB_FormToken_Delete"
            '---------------------------------------------
            _MDataCommand.Parameters.Add("FormTokenID", System.Data.SqlDbType.Int)
            _MDataCommand.Parameters("FormTokenID").Direction = System.Data.ParameterDirection.Input
            _MDataCommand.Parameters("FormTokenID").Value = formToken.FormTokenID

            Try
                _MDataCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Throw New FBException(FBEnumerations.ErrorCodes.FormToken_Delete_Custom_Error, ex)
            End Try
            Return True
        End Using
    End Function


#End Region

End Class
End Namespace
