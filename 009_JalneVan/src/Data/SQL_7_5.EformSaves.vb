' Saves document security records, document signature records, sub dividers, eforms, eform
' processes, process steps and form categories through one save stored procedure per entity, all
' on the shared MDataConn and MCommandTimeout. Every method follows the same path: it builds a
' stored procedure command with typed input parameters copied from the object, executes it as a
' reader, and reads one row. When the object's ID is zero, it copies the new ID from that row back
' into the object, and then it returns the ID. The signature and eform saves also write the
' object's binary data after the row is saved, either to S3 or to disk depending on the file name
' prefix. Nothing here opens the connection, so MDataConn must already be open before any of these
' methods is called.
#Region "Imports"

Imports System.Data.SqlClient
Imports JalneVan.DocuSign.DSModule
Imports JalneVan.Interfaces
Imports System.Security.Cryptography.X509Certificates
Imports HelloSign
Imports Utils = JalneVan.Data.BaseData

#End Region

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements System.Runtime.Serialization.ISerializable
    Implements iGetAppliedGroup

#Region " Class Level Declarations "

#End Region


#Region " Methods "

#Region " Save "

    ''' <summary>
    ''' Inserts or updates a document security row through FB_DocumentSec_Save. A DocumentSecID of
    ''' zero marks a new record. The object is changed in place when the procedure hands back its
    ''' new ID, so any caller holding the same instance sees the ID without using the return value.
    ''' </summary>
    Public Overrides Function SaveObjectItem_DocumentSec(ByVal documentSec As DocumentSec) As Long

        ' The Using block disposes the command when the method leaves, including on the Return
        ' inside it, because the return value is evaluated before disposal.
        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_DocumentSec_Save"

            ' Parameters are added by name, so each name must match a parameter of the stored
            ' procedure. Setting the direction to Input repeats the default and changes no
            ' behavior.
            lCmd.Parameters.Add("DocumentSecID", SqlDbType.Int)
            lCmd.Parameters("DocumentSecID").Direction = ParameterDirection.Input
            lCmd.Parameters("DocumentSecID").Value = documentSec.DocumentSecID

            lCmd.Parameters.Add("Status", SqlDbType.Int)
            lCmd.Parameters("Status").Direction = ParameterDirection.Input
            lCmd.Parameters("Status").Value = documentSec.Status

            lCmd.Parameters.Add("DocumentID", SqlDbType.Int)
            lCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            lCmd.Parameters("DocumentID").Value = documentSec.DocumentID

            lCmd.Parameters.Add("UserID", SqlDbType.Int)
            lCmd.Parameters("UserID").Direction = ParameterDirection.Input
            lCmd.Parameters("UserID").Value = documentSec.UserID

            lCmd.Parameters.Add("SecDate", SqlDbType.DateTime)
            lCmd.Parameters("SecDate").Direction = ParameterDirection.Input
            lCmd.Parameters("SecDate").Value = documentSec.SecDate

            Try
                ' ExecuteReader is used instead of ExecuteNonQuery because the procedure returns
                ' the saved ID as a result set. The result of Read is not checked. If no row comes
                ' back and the ID was zero, the column access below throws, and the Catch turns
                ' that into the commit error.
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    ' Only a new record takes its ID from the row. For example, an object saved
                    ' with ID 0 that gets 57 from the procedure returns 57, while an object saved
                    ' with ID 12 returns 12 whatever the row holds.
                    If documentSec.DocumentSecID = 0 Then
                        documentSec.DocumentSecID = lDr("DocumentSecID")
                    End If
                End Using

            Catch ex As Exception
                ' Any failure in execution, reading or converting the ID is rethrown as an
                ' FBException with DocumentSec_Commit_Error, and the original exception is kept as
                ' the inner cause.
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSec_Commit_Error, ex)
            End Try

            Return documentSec.DocumentSecID

        End Using

    End Function

    ''' <summary>
    ''' Saves a document signature row through FB_DocumentSig_Save, filling in DocumentSigID for new
    ''' records the same way the security save does. It then writes the signature's binary data, but
    ''' only after the row exists. It returns the final ID.
    ''' </summary>
    Public Overrides Function SaveObjectItem_DocumentSig(ByVal documentSig As DocumentSig) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_DocumentSig_Save"

            lCmd.Parameters.Add("DocumentSigID", SqlDbType.Int)
            lCmd.Parameters("DocumentSigID").Direction = ParameterDirection.Input
            lCmd.Parameters("DocumentSigID").Value = documentSig.DocumentSigID

            lCmd.Parameters.Add("Status", SqlDbType.Int)
            lCmd.Parameters("Status").Direction = ParameterDirection.Input
            lCmd.Parameters("Status").Value = documentSig.Status

            lCmd.Parameters.Add("DocumentID", SqlDbType.Int)
            lCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            lCmd.Parameters("DocumentID").Value = documentSig.DocumentID

            lCmd.Parameters.Add("UserID", SqlDbType.Int)
            lCmd.Parameters("UserID").Direction = ParameterDirection.Input
            lCmd.Parameters("UserID").Value = documentSig.UserID

            lCmd.Parameters.Add("DelUserID", SqlDbType.Int)
            lCmd.Parameters("DelUserID").Direction = ParameterDirection.Input
            lCmd.Parameters("DelUserID").Value = documentSig.DelUserID

            lCmd.Parameters.Add("DelDate", SqlDbType.DateTime)
            lCmd.Parameters("DelDate").Direction = ParameterDirection.Input
            lCmd.Parameters("DelDate").Value = documentSig.DelDate

            lCmd.Parameters.Add("SignDate", SqlDbType.DateTime)
            lCmd.Parameters("SignDate").Direction = ParameterDirection.Input
            lCmd.Parameters("SignDate").Value = documentSig.SignDate

            lCmd.Parameters.Add("SigPad", SqlDbType.Int)
            lCmd.Parameters("SigPad").Direction = ParameterDirection.Input
            lCmd.Parameters("SigPad").Value = documentSig.SigPad

            ' With a size set, a string longer than 250 characters is cut to that length when it
            ' is sent, so long comments are stored shortened and no error is raised.
            lCmd.Parameters.Add("Comments", SqlDbType.VarChar, 250)
            lCmd.Parameters("Comments").Direction = ParameterDirection.Input
            lCmd.Parameters("Comments").Value = documentSig.Comments

            ' The envelope and request identifiers are sent as NVarChar, limited to 38 and 50
            ' characters, and are passed through unchanged from the object.
            lCmd.Parameters.Add("DocuSignEnvelopeID", SqlDbType.NVarChar, 38)
            lCmd.Parameters("DocuSignEnvelopeID").Direction = ParameterDirection.Input
            lCmd.Parameters("DocuSignEnvelopeID").Value = documentSig.DocuSignEnvelopeID

            lCmd.Parameters.Add("HelloSignRequestID", SqlDbType.NVarChar, 50)
            lCmd.Parameters("HelloSignRequestID").Direction = ParameterDirection.Input
            lCmd.Parameters("HelloSignRequestID").Value = documentSig.HelloSignRequestID

            lCmd.Parameters.Add("Type", SqlDbType.Int)
            lCmd.Parameters("Type").Direction = ParameterDirection.Input
            lCmd.Parameters("Type").Value = documentSig.Type

            lCmd.Parameters.Add("SignatureStatus", SqlDbType.Int)
            lCmd.Parameters("SignatureStatus").Direction = ParameterDirection.Input
            lCmd.Parameters("SignatureStatus").Value = documentSig.SignatureStatus

            ' The row is committed before any file is written. A file failure below therefore
            ' still leaves the saved row and its new ID in place.
            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If documentSig.DocumentSigID = 0 Then
                        documentSig.DocumentSigID = lDr("DocumentSigID")
                    End If
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Commit_Error, ex)
            End Try

            ' A signature with no binary data, whether Nothing or a zero-length array, is saved as
            ' a row only and no file is touched. The Nothing check must come first, or reading
            ' Length would throw.
            If Not documentSig.BinaryData Is Nothing Then
                If documentSig.BinaryData.Length > 0 Then
                    Try
                        ' The sig pad name starts empty and is checked after the call, so it stays
                        ' empty unless the name lookup sets it. An empty name means only the main
                        ' file is written.
                        Dim lSigPadFileName As String = String.Empty
                        Dim lFileName As String = GetDocumentSigFileName(documentSig, lSigPadFileName)
                        ' ToUpper makes the prefix test ignore case, so a name starting with "s3:"
                        ' or "S3:" goes to S3 and any other name is treated as a disk path.
                        If lFileName.ToUpper.StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(documentSig.BinaryData, lFileName)
                        Else
                            documentSig.SaveToDisk(lFileName)
                        End If
                        ' When a sig pad name is present, the same bytes are written a second time
                        ' to that location, and the same S3-or-disk rule decides where they go.
                        If Not lSigPadFileName = String.Empty Then
                            If lSigPadFileName.ToUpper.StartsWith("S3:") Then
                                JalneVan.AWS_S3.Functions.S3SaveBinaryData(documentSig.BinaryData, lSigPadFileName)
                            Else
                                documentSig.SaveToDisk(lSigPadFileName)
                            End If
                        End If
                    Catch ex As Exception
                        ' Write failures get DocumentSig_Save_Error, which is separate from the
                        ' commit code, so callers can tell a failed database save from a failed
                        ' file save.
                        Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Save_Error, ex)
                    End Try
                End If
            End If

            Return documentSig.DocumentSigID

        End Using

    End Function

    ''' <summary>
    ''' Saves a sub divider row through FB_SubDivider_Save and fills in SubDividerId for new records
    ''' from the returned row. Failures are reported with Route_Commit_Error_UnableToAssign, so code
    ''' that handles errors by code must look for that value here.
    ''' </summary>
    Public Overrides Function SaveObjectItem_SubDivider(ByVal subDivider As SubDivider) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_SubDivider_Save"

            lCmd.Parameters.Add("SubDividerID", SqlDbType.Int)
            lCmd.Parameters("SubDividerID").Direction = ParameterDirection.Input
            lCmd.Parameters("SubDividerID").Value = subDivider.SubDividerId

            lCmd.Parameters.Add("FileID", SqlDbType.Int)
            lCmd.Parameters("FileID").Direction = ParameterDirection.Input
            lCmd.Parameters("FileID").Value = subDivider.FileId

            ' The Name parameter carries SubDividerName, with a limit of 200 characters.
            lCmd.Parameters.Add("Name", SqlDbType.VarChar, 200)
            lCmd.Parameters("Name").Direction = ParameterDirection.Input
            lCmd.Parameters("Name").Value = subDivider.SubDividerName

            lCmd.Parameters.Add("LockedBy", SqlDbType.Int)
            lCmd.Parameters("LockedBy").Direction = ParameterDirection.Input
            lCmd.Parameters("LockedBy").Value = subDivider.LockedBy

            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If subDivider.SubDividerId = 0 Then
                        subDivider.SubDividerId = lDr("SubDividerID")
                    End If
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Route_Commit_Error_UnableToAssign, ex)
            End Try

            Return subDivider.SubDividerId

        End Using

    End Function

    ''' <summary>
    ''' Saves an eform definition through FB_Eform_Save and then writes its binary data when there
    ''' is any. It returns EformID, which is filled in from the returned row when it was zero.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Eform(ByVal eform As Eform) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_Eform_Save"

            lCmd.Parameters.Add("EformID", SqlDbType.Int)
            lCmd.Parameters("EformID").Direction = ParameterDirection.Input
            lCmd.Parameters("EformID").Value = eform.EformID

            lCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            lCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProjectID").Value = eform.ProjectID

            ' Several parameter names differ from the property names. EformName comes from Name,
            ' DividerName comes from Divider, and the DetailEform parameters come from the
            ' DetailEForm properties, so a rename on either side has to keep this mapping.
            lCmd.Parameters.Add("EformName", SqlDbType.VarChar, 50)
            lCmd.Parameters("EformName").Direction = ParameterDirection.Input
            lCmd.Parameters("EformName").Value = eform.Name

            lCmd.Parameters.Add("DividerName", SqlDbType.VarChar, 200)
            lCmd.Parameters("DividerName").Direction = ParameterDirection.Input
            lCmd.Parameters("DividerName").Value = eform.Divider

            lCmd.Parameters.Add("Extension", SqlDbType.VarChar, 20)
            lCmd.Parameters("Extension").Direction = ParameterDirection.Input
            lCmd.Parameters("Extension").Value = eform.Extension

            lCmd.Parameters.Add("ExtraData", SqlDbType.VarChar, 250)
            lCmd.Parameters("ExtraData").Direction = ParameterDirection.Input
            lCmd.Parameters("ExtraData").Value = eform.ExtraData

            lCmd.Parameters.Add("DateChanged", SqlDbType.DateTime)
            lCmd.Parameters("DateChanged").Direction = ParameterDirection.Input
            lCmd.Parameters("DateChanged").Value = eform.DateChanged

            lCmd.Parameters.Add("Separator", SqlDbType.VarChar, 200)
            lCmd.Parameters("Separator").Direction = ParameterDirection.Input
            lCmd.Parameters("Separator").Value = eform.Separator

            lCmd.Parameters.Add("DetailEformID", SqlDbType.Int)
            lCmd.Parameters("DetailEformID").Direction = ParameterDirection.Input
            lCmd.Parameters("DetailEformID").Value = eform.DetailEFormID

            lCmd.Parameters.Add("DetailEformName", SqlDbType.VarChar, 255)
            lCmd.Parameters("DetailEformName").Direction = ParameterDirection.Input
            lCmd.Parameters("DetailEformName").Value = eform.DetailEFormName

            ' These settings and flags are all sent as Int, so their values reach the procedure in
            ' whatever integer form the properties convert to.
            lCmd.Parameters.Add("Hidden", SqlDbType.Int)
            lCmd.Parameters("Hidden").Direction = ParameterDirection.Input
            lCmd.Parameters("Hidden").Value = eform.Hidden

            lCmd.Parameters.Add("InFormsMenu", SqlDbType.Int)
            lCmd.Parameters("InFormsMenu").Direction = ParameterDirection.Input
            lCmd.Parameters("InFormsMenu").Value = eform.InFormsMenu

            lCmd.Parameters.Add("Portal", SqlDbType.Int)
            lCmd.Parameters("Portal").Direction = ParameterDirection.Input
            lCmd.Parameters("Portal").Value = eform.Portal

            lCmd.Parameters.Add("ShareData", SqlDbType.Int)
            lCmd.Parameters("ShareData").Direction = ParameterDirection.Input
            lCmd.Parameters("ShareData").Value = eform.ShareData

            lCmd.Parameters.Add("UsageType", SqlDbType.Int)
            lCmd.Parameters("UsageType").Direction = ParameterDirection.Input
            lCmd.Parameters("UsageType").Value = eform.UsageType

            lCmd.Parameters.Add("WebLayout", SqlDbType.Int)
            lCmd.Parameters("WebLayout").Direction = ParameterDirection.Input
            lCmd.Parameters("WebLayout").Value = eform.WebLayout

            lCmd.Parameters.Add("Type", SqlDbType.Int)
            lCmd.Parameters("Type").Direction = ParameterDirection.Input
            lCmd.Parameters("Type").Value = eform.Type

            lCmd.Parameters.Add("SecurityMode", SqlDbType.Int)
            lCmd.Parameters("SecurityMode").Direction = ParameterDirection.Input
            lCmd.Parameters("SecurityMode").Value = eform.SecurityMode

            lCmd.Parameters.Add("RelSubmissionFormID", SqlDbType.Int)
            lCmd.Parameters("RelSubmissionFormID").Direction = ParameterDirection.Input
            lCmd.Parameters("RelSubmissionFormID").Value = eform.RelSubmissionFormID

            lCmd.Parameters.Add("UseEformName", SqlDbType.Int)
            lCmd.Parameters("UseEformName").Direction = ParameterDirection.Input
            lCmd.Parameters("UseEformName").Value = eform.UseEformName

            lCmd.Parameters.Add("CreateFileOnly", SqlDbType.Int)
            lCmd.Parameters("CreateFileOnly").Direction = ParameterDirection.Input
            lCmd.Parameters("CreateFileOnly").Value = eform.CreateFileOnly

            lCmd.Parameters.Add("OfflineEnabled", SqlDbType.Int)
            lCmd.Parameters("OfflineEnabled").Direction = ParameterDirection.Input
            lCmd.Parameters("OfflineEnabled").Value = eform.OfflineEnabled

            lCmd.Parameters.Add("OverwriteIndex", SqlDbType.Int)
            lCmd.Parameters("OverwriteIndex").Direction = ParameterDirection.Input
            lCmd.Parameters("OverwriteIndex").Value = eform.OverwriteIndex

            lCmd.Parameters.Add("IsJalneVanUser", SqlDbType.Int)
            lCmd.Parameters("IsJalneVanUser").Direction = ParameterDirection.Input
            lCmd.Parameters("IsJalneVanUser").Value = eform.IsJalneVanUser

            lCmd.Parameters.Add("SuccessPageFormID", SqlDbType.Int)
            lCmd.Parameters("SuccessPageFormID").Direction = ParameterDirection.Input
            lCmd.Parameters("SuccessPageFormID").Value = eform.SuccessPageFormID

            ' The version, publish, revision parent and status values are passed through exactly
            ' as set on the object. This method never computes or bumps them.
            lCmd.Parameters.Add("MajorVersion", SqlDbType.Int)
            lCmd.Parameters("MajorVersion").Direction = ParameterDirection.Input
            lCmd.Parameters("MajorVersion").Value = eform.MajorVersion

            lCmd.Parameters.Add("MinorVersion", SqlDbType.Int)
            lCmd.Parameters("MinorVersion").Direction = ParameterDirection.Input
            lCmd.Parameters("MinorVersion").Value = eform.MinorVersion

            lCmd.Parameters.Add("Published", SqlDbType.Int)
            lCmd.Parameters("Published").Direction = ParameterDirection.Input
            lCmd.Parameters("Published").Value = eform.Published

            lCmd.Parameters.Add("RevisionParentID", SqlDbType.Int)
            lCmd.Parameters("RevisionParentID").Direction = ParameterDirection.Input
            lCmd.Parameters("RevisionParentID").Value = eform.RevisionParentID

            lCmd.Parameters.Add("Status", SqlDbType.Int)
            lCmd.Parameters("Status").Direction = ParameterDirection.Input
            lCmd.Parameters("Status").Value = eform.Status

            lCmd.Parameters.Add("Notes", SqlDbType.VarChar, 255)
            lCmd.Parameters("Notes").Direction = ParameterDirection.Input
            lCmd.Parameters("Notes").Value = eform.Notes

            ' The commit error code here is Eform_Commit_Error. The file write below uses
            ' Eform_Save_Error, so the two kinds of failure stay separate.
            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If eform.EformID = 0 Then
                        eform.EformID = lDr("EformID")
                    End If
                End Using

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Eform_Commit_Error, ex)
            End Try

            ' The eform file is written the same way as the signature file: only for non-empty
            ' data, and only after the row and its ID are saved.
            If Not eform.BinaryData Is Nothing Then
                If eform.BinaryData.Length > 0 Then
                    Try
                        Dim lSmallImageFileName As String = String.Empty

                        ' The small image name starts empty and gets a copy of the same bytes only
                        ' if the name lookup sets it to a non-empty value.
                        Dim lFileName As String = GetEformFileName(eform, lSmallImageFileName)
                        If lFileName.ToUpper.StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(eform.BinaryData, lFileName)
                        Else
                            ' Disk writes pass Nothing as the second argument to SaveToDisk. The
                            ' S3 branch above ignores that argument entirely.
                            eform.SaveToDisk(lFileName, Nothing)
                        End If
                        If Not lSmallImageFileName = String.Empty Then
                            If lSmallImageFileName.ToUpper.StartsWith("S3:") Then
                                JalneVan.AWS_S3.Functions.S3SaveBinaryData(eform.BinaryData, lSmallImageFileName)
                            Else
                                eform.SaveToDisk(lSmallImageFileName, Nothing)
                            End If
                        End If

                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Eform_Save_Error, ex)
                    End Try
                End If
            End If

            Return eform.EformID

        End Using

    End Function


    ''' <summary>
    ''' Saves an eform process header through FB_EformProcess_Save. The procedure's ProcessID
    ''' parameter and result column map to EformProcessID, which is filled in for new records.
    ''' </summary>
    Public Overrides Function SaveObjectItem_EformProcess(ByVal eformProcess As EformProcess) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_EformProcess_Save"

            lCmd.Parameters.Add("ProcessID", SqlDbType.Int)
            lCmd.Parameters("ProcessID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProcessID").Value = eformProcess.EformProcessID

            lCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            lCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProjectID").Value = eformProcess.ProjectID

            lCmd.Parameters.Add("ProcessName", SqlDbType.VarChar, 50)
            lCmd.Parameters("ProcessName").Direction = ParameterDirection.Input
            lCmd.Parameters("ProcessName").Value = eformProcess.Name

            ' AutoRun is sent as Int together with the project and name, and these four values are
            ' the only data saved for a process.
            lCmd.Parameters.Add("AutoRun", SqlDbType.Int)
            lCmd.Parameters("AutoRun").Direction = ParameterDirection.Input
            lCmd.Parameters("AutoRun").Value = eformProcess.AutoRun

            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If eformProcess.EformProcessID = 0 Then
                        eformProcess.EformProcessID = lDr("ProcessID")
                    End If
                End Using

            Catch ex As Exception
                ' Failures here are reported with Vendor_Commit_Error, not with a code specific to
                ' processes.
                Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Commit_Error, ex)
            End Try

            Return eformProcess.EformProcessID

        End Using

    End Function

    ''' <summary>
    ''' Saves one step of an eform process through FB_EformProcessStep_Save. The step links to its
    ''' parent through EformProcessID and to an eform and a route by their IDs. The step's ID comes
    ''' back in the ProcessStepID column for new records.
    ''' </summary>
    Public Overrides Function SaveObjectItem_EformProcessStep(ByVal eformProcessStep As EformProcessStep) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_EformProcessStep_Save"

            lCmd.Parameters.Add("ProcessStepID", SqlDbType.Int)
            lCmd.Parameters("ProcessStepID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProcessStepID").Value = eformProcessStep.EformProcessStepID

            lCmd.Parameters.Add("ProcessID", SqlDbType.Int)
            lCmd.Parameters("ProcessID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProcessID").Value = eformProcessStep.EformProcessID

            lCmd.Parameters.Add("ProcessStepName", SqlDbType.VarChar, 200)
            lCmd.Parameters("ProcessStepName").Direction = ParameterDirection.Input
            lCmd.Parameters("ProcessStepName").Value = eformProcessStep.Name

            ' StepNumber is passed as given. This method does not check it for gaps or duplicates
            ' within the process.
            lCmd.Parameters.Add("StepNumber", SqlDbType.Int)
            lCmd.Parameters("StepNumber").Direction = ParameterDirection.Input
            lCmd.Parameters("StepNumber").Value = eformProcessStep.StepNumber

            lCmd.Parameters.Add("EFormID", SqlDbType.Int)
            lCmd.Parameters("EFormID").Direction = ParameterDirection.Input
            lCmd.Parameters("EFormID").Value = eformProcessStep.EformID

            lCmd.Parameters.Add("RouteID", SqlDbType.Int)
            lCmd.Parameters("RouteID").Direction = ParameterDirection.Input
            lCmd.Parameters("RouteID").Value = eformProcessStep.RouteID

            ' The three text fields use VarChar with a size of 8000, the largest fixed size
            ' VarChar allows, and longer values are cut to that length when sent.
            lCmd.Parameters.Add("Instructions", SqlDbType.VarChar, 8000)
            lCmd.Parameters("Instructions").Direction = ParameterDirection.Input
            lCmd.Parameters("Instructions").Value = eformProcessStep.Instructions

            lCmd.Parameters.Add("ExtraData", SqlDbType.VarChar, 8000)
            lCmd.Parameters("ExtraData").Direction = ParameterDirection.Input
            lCmd.Parameters("ExtraData").Value = eformProcessStep.ExtraData

            lCmd.Parameters.Add("DefaultPrinter", SqlDbType.VarChar, 8000)
            lCmd.Parameters("DefaultPrinter").Direction = ParameterDirection.Input
            lCmd.Parameters("DefaultPrinter").Value = eformProcessStep.DefaultPrinter


            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If eformProcessStep.EformProcessStepID = 0 Then
                        eformProcessStep.EformProcessStepID = lDr("ProcessStepID")
                    End If
                End Using

            Catch ex As Exception
                ' Like the process save, this method reports failures with Vendor_Commit_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Commit_Error, ex)
            End Try

            Return eformProcessStep.EformProcessStepID

        End Using

    End Function

    ''' <summary>
    ''' Saves a form category through FB_FormCategory_Save and fills in FormCategoryID for new
    ''' records from the returned row. It returns the final ID.
    ''' </summary>
    Public Overrides Function SaveObjectItem_FormCategory(ByVal formCategory As FormCategory) As Long

        Using lCmd As New SqlCommand
            lCmd.Connection = MDataConn
            lCmd.CommandTimeout = MCommandTimeout
            lCmd.CommandType = CommandType.StoredProcedure
            lCmd.CommandText = "FB_FormCategory_Save"

            lCmd.Parameters.Add("FormCategoryID", SqlDbType.Int)
            lCmd.Parameters("FormCategoryID").Direction = ParameterDirection.Input
            lCmd.Parameters("FormCategoryID").Value = formCategory.FormCategoryID

            lCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            lCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            lCmd.Parameters("ProjectID").Value = formCategory.ProjectID

            lCmd.Parameters.Add("PortalType", SqlDbType.Int)
            lCmd.Parameters("PortalType").Direction = ParameterDirection.Input
            lCmd.Parameters("PortalType").Value = formCategory.PortalType

            ' Name and Description are NVarChar with no size given, so the parameter size is taken
            ' from each value and the strings are sent without being cut.
            lCmd.Parameters.Add("Name", SqlDbType.NVarChar)
            lCmd.Parameters("Name").Direction = ParameterDirection.Input
            lCmd.Parameters("Name").Value = formCategory.Name

            lCmd.Parameters.Add("Description", SqlDbType.NVarChar)
            lCmd.Parameters("Description").Direction = ParameterDirection.Input
            lCmd.Parameters("Description").Value = formCategory.Description

            ' InMaster is sent as Bit. It is the only Bit parameter in this file, while the flags
            ' in the other saves are sent as Int.
            lCmd.Parameters.Add("InMaster", SqlDbType.Bit)
            lCmd.Parameters("InMaster").Direction = ParameterDirection.Input
            lCmd.Parameters("InMaster").Value = formCategory.InMaster

            lCmd.Parameters.Add("DisplayOrder", SqlDbType.Int)
            lCmd.Parameters("DisplayOrder").Direction = ParameterDirection.Input
            lCmd.Parameters("DisplayOrder").Value = formCategory.DisplayOrder

            Try
                Using lDr As SqlDataReader = lCmd.ExecuteReader
                    lDr.Read()

                    If formCategory.FormCategoryID = 0 Then
                        formCategory.FormCategoryID = lDr("FormCategoryID")
                    End If
                End Using

            Catch ex As Exception
                ' Any failure during execution or while reading the ID is wrapped as
                ' FormCategory_Commit_Error, with the original exception kept as the inner cause.
                Throw New FBException(FBEnumerations.ErrorCodes.FormCategory_Commit_Error, ex)
            End Try

            Return formCategory.FormCategoryID

        End Using

    End Function

#End Region

#End Region

End Class
End Namespace
