' Writes business objects to SQL Server through stored procedures: dividers, document locations,
' documents, document comments and document relations. Each save method builds a stored-procedure
' command on the shared connection MDataConn with the shared timeout MCommandTimeout, binds every
' property as an input parameter, and returns the object's ID. It reads back a generated key only
' while that ID is still 0. Failures are wrapped in an FBException that carries an error code for
' the object type. SaveObjectItem_Document is the central path: it saves the document row, points
' its child collections at the document, optionally encrypts and stores binary data, and may issue
' a second save to restore an Active status.
Imports JalneVan.Data.Metadata
Imports System.IO
Imports JalneVan.Business
Imports JalneVan.Interfaces
Imports System.Data.SqlClient
Imports SqlBuilder
Imports System.Web.HttpUtility
Imports JalneVan.Data.Configuration
Imports JalneVan.ObjectSecurity
Imports System.Runtime.Serialization
Imports JalneVan.Security
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports System.Security.Principal
Imports JalneVan.Printing
Imports System.Security.AccessControl
Imports PackageManaging = JalneVan.Deployment.PackageManaging
Imports JalneVan.Deployment
Imports FBAuditing = JalneVan.Auditing
Imports System.Web
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Data.Sql
Imports Scripting = JalneVan.Scripting
Imports Core.Common.Enumerations
Imports Core.Common.FileCabinet.Metadata

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable, iGetAppliedGroup

#Region " Private Members "


#End Region

#Region " Setting Values "

    ''' <summary>
    ''' Inserts or updates a divider through FB_Divider_Save and returns its ID. A DividerID of 0
    ''' marks a new divider: the first result row supplies the new ID, which is written back onto
    ''' the passed object, so callers get the key both on the object and as the return value. A
    ''' nonzero ID is returned unchanged, whatever the procedure sends back.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Divider(ByVal divider As Divider) As Long
        Using MCmd As SqlCommand = New SqlCommand
            ' Runs on the class's shared connection, which must already be open for ExecuteReader
            ' to succeed. The command is disposed at End Using, but the connection is not.
            MCmd.Connection = MDataConn
            MCmd.CommandTimeout = MCommandTimeout
            MCmd.CommandType = CommandType.StoredProcedure
            MCmd.CommandText = "FB_Divider_Save"

            MCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            MCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            MCmd.Parameters("ProjectID").Value = divider.ProjectID
            MCmd.Parameters.Add("DividerID", SqlDbType.Int)
            MCmd.Parameters("DividerID").Direction = ParameterDirection.Input
            MCmd.Parameters("DividerID").Value = divider.DividerID
            ' The name is taken from OriginalName. SqlClient trims an input string longer than the
            ' declared 200-character size to that size rather than failing.
            MCmd.Parameters.Add("DividerName", SqlDbType.VarChar, 200)
            MCmd.Parameters("DividerName").Direction = ParameterDirection.Input
            MCmd.Parameters("DividerName").Value = divider.OriginalName
            MCmd.Parameters.Add("Alias", SqlDbType.VarChar, 250)
            MCmd.Parameters("Alias").Direction = ParameterDirection.Input
            MCmd.Parameters("Alias").Value = divider.AliasName
            MCmd.Parameters.Add("MasterSheet", SqlDbType.Bit)
            MCmd.Parameters("MasterSheet").Direction = ParameterDirection.Input
            MCmd.Parameters("MasterSheet").Value = divider.MasterSheet
            ' MasterSheetHeader, MasterSheetFooter and MasterSheetEntry use the Text type, so no
            ' length limit is declared for them here, unlike the VarChar fields around them.
            MCmd.Parameters.Add("MasterSheetHeader", SqlDbType.Text)
            MCmd.Parameters("MasterSheetHeader").Direction = ParameterDirection.Input
            MCmd.Parameters("MasterSheetHeader").Value = divider.MasterSheetHeader
            MCmd.Parameters.Add("MasterSheetFooter", SqlDbType.Text)
            MCmd.Parameters("MasterSheetFooter").Direction = ParameterDirection.Input
            MCmd.Parameters("MasterSheetFooter").Value = divider.MasterSheetFooter
            MCmd.Parameters.Add("MasterSheetEntry", SqlDbType.Text)
            MCmd.Parameters("MasterSheetEntry").Direction = ParameterDirection.Input
            MCmd.Parameters("MasterSheetEntry").Value = divider.MasterSheetEntry
            MCmd.Parameters.Add("Separator", SqlDbType.VarChar, 250)
            MCmd.Parameters("Separator").Direction = ParameterDirection.Input
            MCmd.Parameters("Separator").Value = divider.Separator
            MCmd.Parameters.Add("Normalized", SqlDbType.VarChar, 250)
            MCmd.Parameters("Normalized").Direction = ParameterDirection.Input
            MCmd.Parameters("Normalized").Value = divider.NormalizedName
            MCmd.Parameters.Add("SortOrder", SqlDbType.Int)
            MCmd.Parameters("SortOrder").Direction = ParameterDirection.Input
            MCmd.Parameters("SortOrder").Value = divider.SortOrder
            MCmd.Parameters.Add("Required", SqlDbType.Bit)
            MCmd.Parameters("Required").Direction = ParameterDirection.Input
            MCmd.Parameters("Required").Value = divider.Required
            ' The procedure parameter is named Default while the property is IsDefault. The string
            ' must match the procedure's parameter name, not the property.
            MCmd.Parameters.Add("Default", SqlDbType.Bit)
            MCmd.Parameters("Default").Direction = ParameterDirection.Input
            MCmd.Parameters("Default").Value = divider.IsDefault
            Try
                ' A reader is opened even for updates, so one call serves both insert and update;
                ' only the first row is read.
                Using MReader As SqlDataReader = MCmd.ExecuteReader()
                    MReader.Read()
                    ' The generated key is read only for a new divider. If no row comes back, Read
                    ' returns False and indexing the reader throws, which the Catch below turns
                    ' into a Divider_Commit_Error. For an existing divider no column is read, so
                    ' an empty result passes silently.
                    If divider.DividerID = 0 Then divider.DividerID = MReader("DividerID")
                End Using
            Catch ex As Exception
                ' Any failure, whether from the connection, the procedure or the key read,
                ' surfaces as an FBException carrying Divider_Commit_Error with the original
                ' exception attached.
                Throw New FBException(FBEnumerations.ErrorCodes.Divider_Commit_Error, ex)
            End Try
            ' For a new divider this is the key just assigned. For example, a divider saved with
            ' DividerID 0 that gets 57 back returns 57 and keeps 57 on the object.
            Return divider.DividerID
        End Using
    End Function

    ''' <summary>
    ''' Saves a document location through FB_DocLocation_Save with the same pattern as dividers.
    ''' Every field is an input, a DocLocationID of 0 is replaced by the DocLocationID column of the
    ''' first result row, and the final ID is returned.
    ''' </summary>
    Public Overrides Function SaveObjectItem_DocLocation(ByVal docLocation As DocLocation) As Long
        Using MCmd As SqlCommand = New SqlCommand
            MCmd.Connection = MDataConn
            MCmd.CommandTimeout = MCommandTimeout
            MCmd.CommandType = CommandType.StoredProcedure
            MCmd.CommandText = "FB_DocLocation_Save"

            MCmd.Parameters.Add("DocLocationID", SqlDbType.Int)
            MCmd.Parameters("DocLocationID").Direction = ParameterDirection.Input
            MCmd.Parameters("DocLocationID").Value = docLocation.DocLocationID
            MCmd.Parameters.Add("FirstDocID", SqlDbType.Int)
            MCmd.Parameters("FirstDocID").Direction = ParameterDirection.Input
            MCmd.Parameters("FirstDocID").Value = docLocation.FirstDocID
            ' DocLoc and DocLocAlt are each bounded at 250 characters. FirstDocID and ProjectID
            ' are passed as plain integers, with no check here that they refer to existing rows.
            MCmd.Parameters.Add("DocLoc", SqlDbType.VarChar, 250)
            MCmd.Parameters("DocLoc").Direction = ParameterDirection.Input
            MCmd.Parameters("DocLoc").Value = docLocation.DocLoc
            MCmd.Parameters.Add("DocLocAlt", SqlDbType.VarChar, 250)
            MCmd.Parameters("DocLocAlt").Direction = ParameterDirection.Input
            MCmd.Parameters("DocLocAlt").Value = docLocation.DocLocAlt
            MCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            MCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            MCmd.Parameters("ProjectID").Value = docLocation.ProjectID
            Try
                Using MReader As SqlDataReader = MCmd.ExecuteReader()
                    MReader.Read()
                    ' Uses the same insert-only key read as dividers: a missing result row throws
                    ' only when the ID is 0, and that error is rethrown as
                    ' DocLocation_Commit_Error.
                    If docLocation.DocLocationID = 0 Then docLocation.DocLocationID = MReader("DocLocationID")
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocLocation_Commit_Error, ex)
            End Try
            Return docLocation.DocLocationID
        End Using
    End Function

    ''' <summary>
    ''' Saves a document row and, unless only full text is being saved, ties its child collections
    ''' to it and stores its binary data. Returns the document's ID, which is also assigned on the
    ''' object for a new document. Within one call the status may be switched and restored, and the
    ''' row may be written twice.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Document(ByVal document As Document) As Long
        'Fixes a bug where a new active doc doesn't begin as "checked out"
        'Without this, the data doesn't save because, when saving binary data, the status of
        'the document must be checked out so no conflicts occur with two people accessing the data
        'at once.  This bug appears to have been introduced when "Save File Type" preference was
        'added.
        Dim bChangeStatus As Boolean = False 'True = need to change status after save
        ' All four conditions must hold: a new document (ID 0), Active status, a non-Nothing byte
        ' array, and binary saving allowed. The last two also guard the binary block below, so on
        ' the full save path a set flag always reaches the status-restoring second save unless an
        ' exception is thrown first.
        If document.DocumentID = 0 AndAlso
           document.Status = FBEnumerations.DocumentStatus.Active AndAlso
           document.BinaryData IsNot Nothing AndAlso
           document.AllowSaveBinaryData Then
            bChangeStatus = True
            ' The row is first written with Deleted status, and the status is set back to Active
            ' only after SaveBinaryData returns. If the binary save throws, the stored row stays
            ' Deleted and document.Status in memory also stays Deleted.
            document.Status = FBEnumerations.DocumentStatus.Deleted
        End If

        'Save the parent object, the document.
        If document.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly Then
            ' FullTextOnly sends only the ID and FullText to FB_Document_SaveFullText. No
            ' metadata, child collections or binary data are written, and the method returns right
            ' after this block.
            Using MCmd As New SqlCommand
                MCmd.Connection = MDataConn
                MCmd.CommandTimeout = MCommandTimeout
                MCmd.CommandType = CommandType.StoredProcedure
                MCmd.CommandText = "FB_Document_SaveFullText"
                MCmd.Parameters.Add("DocumentID", SqlDbType.Int)
                MCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
                MCmd.Parameters("DocumentID").Value = document.DocumentID
                MCmd.Parameters.Add("Contents", SqlDbType.Text)
                MCmd.Parameters("Contents").Direction = ParameterDirection.Input
                MCmd.Parameters("Contents").Value = document.FullText
                Try
                    Using MReader As SqlDataReader = MCmd.ExecuteReader
                        MReader.Read()
                        ' A new document also gets its ID from this procedure's result row, so a
                        ' FullTextOnly save with ID 0 still yields a key.
                        If document.DocumentID = 0 Then document.DocumentID = MReader("DocumentID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Document_Commit_Error, ex, Nothing)
                End Try
            End Using
            ' Only the in-memory status is restored here. The Deleted value never reached the
            ' database on this path, because this procedure receives no Status parameter.
            If bChangeStatus Then document.Status = FBEnumerations.DocumentStatus.Active
            Return document.DocumentID
        End If

        ' On the full save path every document field is bound to FB_Documents_Save. The command
        ' stays alive to the end of the method because the status-restoring second save reuses it
        ' with its parameters intact.
        Using mCmd As New SqlCommand
            mCmd.Connection = MDataConn
            mCmd.CommandTimeout = MCommandTimeout
            mCmd.CommandType = CommandType.StoredProcedure
            mCmd.CommandText = "FB_Documents_Save"
            ' Parameters are bound by name, so their order here does not have to match the
            ' procedure's declaration.
            mCmd.Parameters.Add("RelProjectID", SqlDbType.Int)
            mCmd.Parameters("RelProjectID").Direction = ParameterDirection.Input
            mCmd.Parameters("RelProjectID").Value = document.RelProjectID
            mCmd.Parameters.Add("FileID", SqlDbType.Int)
            mCmd.Parameters("FileID").Direction = ParameterDirection.Input
            mCmd.Parameters("FileID").Value = document.FileID
            mCmd.Parameters.Add("DocumentID", SqlDbType.Int)
            mCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            mCmd.Parameters("DocumentID").Value = document.DocumentID
            ' DividerName is filled from document.Divider, the divider as text rather than as an
            ' ID. It has the same 200-character limit as the divider save.
            mCmd.Parameters.Add("DividerName", SqlDbType.VarChar, 200)
            mCmd.Parameters("DividerName").Direction = ParameterDirection.Input
            mCmd.Parameters("DividerName").Value = document.Divider
            mCmd.Parameters.Add("Separator", SqlDbType.VarChar, 200)
            mCmd.Parameters("Separator").Direction = ParameterDirection.Input
            mCmd.Parameters("Separator").Value = document.Separator
            mCmd.Parameters.Add("UserCreated", SqlDbType.Int)
            mCmd.Parameters("UserCreated").Direction = ParameterDirection.Input
            mCmd.Parameters("UserCreated").Value = document.UserCreated
            mCmd.Parameters.Add("DateCreated", SqlDbType.DateTime)
            mCmd.Parameters("DateCreated").Direction = ParameterDirection.Input
            mCmd.Parameters("DateCreated").Value = document.DateCreated
            mCmd.Parameters.Add("UserFiled", SqlDbType.Int)
            mCmd.Parameters("UserFiled").Direction = ParameterDirection.Input
            mCmd.Parameters("UserFiled").Value = document.UserFiled
            mCmd.Parameters.Add("DateFiled", SqlDbType.DateTime)
            mCmd.Parameters("DateFiled").Direction = ParameterDirection.Input
            mCmd.Parameters("DateFiled").Value = document.DateFiled
            ' Description and Extension are limited to 50 characters each, much shorter than
            ' DocText below, which holds document.Name at up to 1024.
            mCmd.Parameters.Add("Description", SqlDbType.VarChar, 50)
            mCmd.Parameters("Description").Direction = ParameterDirection.Input
            mCmd.Parameters("Description").Value = document.Description
            mCmd.Parameters.Add("Extension", SqlDbType.VarChar, 50)
            mCmd.Parameters("Extension").Direction = ParameterDirection.Input
            mCmd.Parameters("Extension").Value = document.Extension
            ' Status is sent as SmallInt from the enum. For a new Active document with binary
            ' data, this is Deleted on the first execution because of the switch above.
            mCmd.Parameters.Add("Status", SqlDbType.SmallInt)
            mCmd.Parameters("Status").Direction = ParameterDirection.Input
            mCmd.Parameters("Status").Value = document.Status
            mCmd.Parameters.Add("Pages", SqlDbType.Int)
            mCmd.Parameters("Pages").Direction = ParameterDirection.Input
            mCmd.Parameters("Pages").Value = document.Pages
            mCmd.Parameters.Add("SortOrder", SqlDbType.Int)
            mCmd.Parameters("SortOrder").Direction = ParameterDirection.Input
            mCmd.Parameters("SortOrder").Value = document.SortOrder
            mCmd.Parameters.Add("ArchiveID", SqlDbType.Int)
            mCmd.Parameters("ArchiveID").Direction = ParameterDirection.Input
            mCmd.Parameters("ArchiveID").Value = document.ArchiveID
            mCmd.Parameters.Add("FileSize", SqlDbType.Int)
            mCmd.Parameters("FileSize").Direction = ParameterDirection.Input
            ' FileSize uses the actual byte count when bytes are loaded: 2048 loaded bytes give
            ' 2048, and an empty array gives 0. A Nothing array falls back to the stored
            ' DocumentSize, so a metadata-only save keeps the recorded size instead of zeroing it.
            If document.BinaryData IsNot Nothing Then
                If document.BinaryData.Length > 0 Then
                    mCmd.Parameters("FileSize").Value = document.BinaryData.Length
                Else
                    mCmd.Parameters("FileSize").Value = 0
                End If
            Else
                mCmd.Parameters("FileSize").Value = document.DocumentSize
            End If
            ' LastView, EFormDue and EFormComplete are SmallDateTime, which has a narrower range
            ' and minute precision compared with the DateTime fields. A value outside that range
            ' fails when the command runs.
            mCmd.Parameters.Add("LastView", SqlDbType.SmallDateTime)
            mCmd.Parameters("LastView").Direction = ParameterDirection.Input
            mCmd.Parameters("LastView").Value = document.LastView
            mCmd.Parameters.Add("AnnoSize", SqlDbType.Int)
            mCmd.Parameters("AnnoSize").Direction = ParameterDirection.Input
            mCmd.Parameters("AnnoSize").Value = document.AnnotationSize
            mCmd.Parameters.Add("EFormID", SqlDbType.Int)
            mCmd.Parameters("EFormID").Direction = ParameterDirection.Input
            mCmd.Parameters("EFormID").Value = document.EformID
            mCmd.Parameters.Add("EFormDue", SqlDbType.SmallDateTime)
            mCmd.Parameters("EFormDue").Direction = ParameterDirection.Input
            mCmd.Parameters("EFormDue").Value = document.EFormDue
            mCmd.Parameters.Add("EFormComplete", SqlDbType.SmallDateTime)
            mCmd.Parameters("EFormComplete").Direction = ParameterDirection.Input
            mCmd.Parameters("EFormComplete").Value = document.EFormComplete
            mCmd.Parameters.Add("ProcessStepID", SqlDbType.Int)
            mCmd.Parameters("ProcessStepID").Direction = ParameterDirection.Input
            mCmd.Parameters("ProcessStepID").Value = document.ProcessStepID
            mCmd.Parameters.Add("RevDocumentID", SqlDbType.Int)
            mCmd.Parameters("RevDocumentID").Direction = ParameterDirection.Input
            mCmd.Parameters("RevDocumentID").Value = document.RevDocumentID
            ' The Locked parameter carries LockedBy, an integer, rather than a Boolean flag.
            mCmd.Parameters.Add("Locked", SqlDbType.Int)
            mCmd.Parameters("Locked").Direction = ParameterDirection.Input
            mCmd.Parameters("Locked").Value = document.LockedBy
            mCmd.Parameters.Add("DocPtr", SqlDbType.Int)
            mCmd.Parameters("DocPtr").Direction = ParameterDirection.Input
            mCmd.Parameters("DocPtr").Value = document.DocPtr
            mCmd.Parameters.Add("BatchDate", SqlDbType.DateTime)
            mCmd.Parameters("BatchDate").Direction = ParameterDirection.Input
            mCmd.Parameters("BatchDate").Value = document.BatchDate
            mCmd.Parameters.Add("Cleaned", SqlDbType.Int)
            mCmd.Parameters("Cleaned").Direction = ParameterDirection.Input
            mCmd.Parameters("Cleaned").Value = document.Cleaned
            ' A DocumentDate equal to the literal checked here is replaced by DateCreated on the
            ' object itself before binding, so the caller's document keeps the substituted date
            ' after the save.
            If document.DocumentDate = #1/1/1990# Then document.DocumentDate = document.DateCreated
            mCmd.Parameters.Add("DocDate", SqlDbType.DateTime)
            mCmd.Parameters("DocDate").Direction = ParameterDirection.Input
            mCmd.Parameters("DocDate").Value = document.DocumentDate
            mCmd.Parameters.Add("Encrypted", SqlDbType.Int)
            mCmd.Parameters("Encrypted").Direction = ParameterDirection.Input
            ' Encrypted and Secured are sent as 1 or 0. The stored Encrypted flag is the same one
            ' that decides below whether the bytes are encrypted, so the row and the stored data
            ' agree.
            mCmd.Parameters("Encrypted").Value = IIf(document.Encrypted, 1, 0)
            mCmd.Parameters.Add("Secured", SqlDbType.Int)
            mCmd.Parameters("Secured").Direction = ParameterDirection.Input
            mCmd.Parameters("Secured").Value = IIf(document.Secured, 1, 0)
            mCmd.Parameters.Add("DocText", SqlDbType.VarChar, 1024)
            mCmd.Parameters("DocText").Direction = ParameterDirection.Input
            mCmd.Parameters("DocText").Value = document.Name
            mCmd.Parameters.Add("Contents", SqlDbType.Text)
            mCmd.Parameters("Contents").Direction = ParameterDirection.Input
            mCmd.Parameters("Contents").Value = document.FullText
            mCmd.Parameters.Add("Notes", SqlDbType.Text)
            mCmd.Parameters("Notes").Direction = ParameterDirection.Input
            mCmd.Parameters("Notes").Value = document.Notes
            mCmd.Parameters.Add("RemoteID", SqlDbType.Int)
            mCmd.Parameters("RemoteID").Direction = ParameterDirection.Input
            mCmd.Parameters("RemoteID").Value = document.RemoteID
            mCmd.Parameters.Add("DocSetRole", SqlDbType.Int)
            mCmd.Parameters("DocSetRole").Direction = ParameterDirection.Input
            mCmd.Parameters("DocSetRole").Value = document.DocSetRole
            mCmd.Parameters.Add("DocSetGUID", SqlDbType.VarChar, 255)
            mCmd.Parameters("DocSetGUID").Direction = ParameterDirection.Input
            ' An empty Guid is stored as an empty string rather than its all-zero text form; any
            ' other Guid is sent as its string. IIf evaluates both branches, which does no harm
            ' here because ToString on a Guid does not fail.
            mCmd.Parameters("DocSetGUID").Value = IIf(document.DocSetGUID = System.Guid.Empty, String.Empty, document.DocSetGUID.ToString)
            mCmd.Parameters.Add("SubDividerID", SqlDbType.Int)
            mCmd.Parameters("SubDividerID").Direction = ParameterDirection.Input
            ' A SubDividerID of 0 becomes Nothing, and ADO.NET treats a parameter whose Value is
            ' Nothing as not supplied rather than as DBNull. The procedure's own default for
            ' SubDividerID then applies; any other value is sent as it is.
            mCmd.Parameters("SubDividerID").Value = IIf(document.SubDividerID = 0, Nothing, document.SubDividerID)
            mCmd.Parameters.Add("ModifiedDate", SqlDbType.DateTime)
            mCmd.Parameters("ModifiedDate").Direction = ParameterDirection.Input
            mCmd.Parameters("ModifiedDate").Value = document.ModifiedDate
            mCmd.Parameters.Add("ModifiedByID", SqlDbType.Int)
            mCmd.Parameters("ModifiedByID").Direction = ParameterDirection.Input
            mCmd.Parameters("ModifiedByID").Value = document.ModifiedByID

            ' Uses the usual key read. The new ID must be on the object before SaveBinaryData and
            ' the second save, both of which take it from the document.
            Try
                Using mReader As SqlDataReader = mCmd.ExecuteReader
                    mReader.Read()
                    If document.DocumentID = 0 Then document.DocumentID = mReader("DocumentID")
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Commit_Error, ex)
            End Try

            ' Points every loaded annotation at the document's OriginID. Only the in-memory
            ' objects change; nothing here saves them, and the value comes from OriginID, not from
            ' the DocumentID just read back.
            For Each MAnnotation As Annotation In document.Annotations
                MAnnotation.DocumentID = document.OriginID
            Next
            ' Comments, relations, security entries, signatures, eform data and eform details are
            ' stamped with OriginID in the same way.
            For Each MComment As DocumentComment In document.Comments
                MComment.DocumentID = document.OriginID
            Next
            For Each mDocRel As DocumentRel In document.DocumentRels
                mDocRel.DocumentID = document.OriginID
            Next
            For Each mDocSec As DocumentSec In document.DocumentSecs
                mDocSec.DocumentID = document.OriginID
            Next
            For Each mDocSig As DocumentSig In document.DocumentSigs
                mDocSig.DocumentID = document.OriginID
            Next
            For Each mEformData As EformData In document.EformData
                mEformData.DocumentID = document.OriginID
            Next
            For Each mEformDetail As EformDetail In document.EformDetails
                mEformDetail.DocumentID = document.OriginID
            Next
            ' Extended properties get the same link through OwnerID rather than DocumentID.
            For Each mExtendedProp As ExtendedProperty In document.ExtendedProperties
                mExtendedProp.OwnerID = document.OriginID
            Next

            ' Binary data is handled only when saving it is allowed and a byte array is present.
            ' Otherwise the method ends after the row save and the child stamping.
            If document.AllowSaveBinaryData Then
                If Not document.BinaryData Is Nothing Then

                    'This is a little tricky.  First, find the parent business
                    'object in order to obtain the appropriate encryption key.
                    'Second, check to make sure this is enabled.
                    'Third, get the key.
                    'Fourth, encrypt the data.
                    Dim mBusiness As BaseBusiness = document.FindParent(FBEnumerations.ObjectType.Business)
                    ' The encrypted path needs a Business ancestor, whose settings supply the
                    ' cipher type, key and IV. The data is encrypted first and the header added
                    ' after, so the stored bytes are the header followed by ciphertext.
                    If document.Encrypted Then
                        Dim mBinaryData() As Byte = document.BinaryData
                        If document.Encrypted Then
                            If mBusiness Is Nothing Then
                                Throw New FBException("Cannot find Business object for encryption.")
                            Else
                                ' Settings are filled lazily, only when they have not been filled
                                ' yet.
                                If Not mBusiness.Settings.Filled Then mBusiness.Settings.Fill()
                                ' EncryptionType, EncryptionKey and EncryptionIv are members of
                                ' this instance and are assigned right before EncryptData. Each
                                ' encrypted save therefore reloads them from the document's own
                                ' business instead of reusing values from an earlier save.
                                EncryptionType = CType(mBusiness.Settings.GetPropertyValue("EncryptionType"), FBEnumerations.EncryptionType)
                                EncryptionKey = mBusiness.Settings.GetPropertyValue("EncryptionKey")
                                EncryptionIv = mBusiness.Settings.GetPropertyValue("EncryptionIV")
                                mBinaryData = EncryptData(mBinaryData)
                                ' The header is added to the already encrypted bytes; swapping
                                ' these two calls would encrypt the header as well.
                                mBinaryData = FBFunctions.AddEncHeader(mBinaryData)
                            End If
                        End If
                        ' When the business uses AD, Impersonate(IntPtr.Zero) drops any
                        ' impersonated caller identity, so SaveBinaryData runs as the process
                        ' identity until the context is disposed at End Using.
                        If mBusiness.IsADEnabled = True Then
                            Using AD As WindowsImpersonationContext = WindowsIdentity.Impersonate(IntPtr.Zero)
                                ' Encrypted bytes go to SaveBinaryData with -1 as the last
                                ' argument, while the plain path below passes 0. The document
                                ' passed along already carries its DocumentID.
                                SaveBinaryData(document, mBinaryData, -1)
                            End Using
                        Else
                            SaveBinaryData(document, mBinaryData, -1)
                        End If
                    Else

                        ' IsADEnabled is read from the Business parent on this plain-data path
                        ' too, when one is found; without it the data is saved without
                        ' impersonation. The Nothing check above covers only the encrypted path.
                        If mBusiness IsNot Nothing AndAlso mBusiness.IsADEnabled = True Then
                            Using AD As WindowsImpersonationContext = WindowsIdentity.Impersonate(IntPtr.Zero)
                                SaveBinaryData(document, document.BinaryData, 0)
                            End Using
                        Else
                            SaveBinaryData(document, document.BinaryData, 0)
                        End If

                    End If

                    'If we saved a doc and had to change the status, do it.
                    If bChangeStatus Then
                        ' The second execution reuses every parameter from the first call and
                        ' changes only Status, now Active, and DocumentID, which now carries the
                        ' key from the first call instead of 0. ExecuteNonQuery ignores any row
                        ' the procedure returns.
                        Try
                            document.Status = FBEnumerations.DocumentStatus.Active
                            mCmd.Parameters("Status").Value = document.Status
                            mCmd.Parameters("DocumentID").Value = document.DocumentID
                            mCmd.ExecuteNonQuery()
                        Catch ex As Exception
                            ' A failure here leaves the binary data saved and the row still marked
                            ' Deleted, while document.Status in memory already reads Active.
                            Throw New FBException(FBEnumerations.ErrorCodes.Document_Commit_Error, ex)
                        End Try
                    End If

                End If
            End If

        End Using

        ' Returns the ID for both new and existing documents; a new document's ID was set from the
        ' first result row.
        Return document.DocumentID

    End Function

    ''' <summary>
    ''' Saves one comment through FB_DocumentComment_Save with the same insert-or-update pattern: a
    ''' DocumentCommentID of 0 is filled from the first result row, and the ID is returned.
    ''' DocumentID is sent as held, and SaveObjectItem_Document sets it in memory to the parent's
    ''' OriginID when it saves the parent.
    ''' </summary>
    Public Overrides Function SaveObjectItem_DocumentComment(ByVal documentComment As DocumentComment) As Long
        Using MCmd As SqlCommand = New SqlCommand
            MCmd.Connection = MDataConn
            MCmd.CommandTimeout = MCommandTimeout
            MCmd.CommandType = CommandType.StoredProcedure
            MCmd.CommandText = "FB_DocumentComment_Save"

            MCmd.Parameters.Add("DocumentCommentID", SqlDbType.Int)
            MCmd.Parameters("DocumentCommentID").Direction = ParameterDirection.Input
            MCmd.Parameters("DocumentCommentID").Value = documentComment.DocumentCommentID
            MCmd.Parameters.Add("DocumentID", SqlDbType.Int)
            MCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            MCmd.Parameters("DocumentID").Value = documentComment.DocumentID
            MCmd.Parameters.Add("UserID", SqlDbType.Int)
            MCmd.Parameters("UserID").Direction = ParameterDirection.Input
            MCmd.Parameters("UserID").Value = documentComment.UserID
            MCmd.Parameters.Add("CommentDate", SqlDbType.DateTime)
            MCmd.Parameters("CommentDate").Direction = ParameterDirection.Input
            MCmd.Parameters("CommentDate").Value = documentComment.CommentDate
            ' Comment text is declared with a size of 2048 characters.
            MCmd.Parameters.Add("CommentText", SqlDbType.VarChar, 2048)
            MCmd.Parameters("CommentText").Direction = ParameterDirection.Input
            MCmd.Parameters("CommentText").Value = documentComment.CommentText
            Try
                Using MReader As SqlDataReader = MCmd.ExecuteReader()
                    MReader.Read()
                    ' A missing result row for a new comment throws here and is rethrown as
                    ' DocumentComment_Commit_Error.
                    If documentComment.DocumentCommentID = 0 Then documentComment.DocumentCommentID = MReader("DocumentCommentID")
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentComment_Commit_Error, ex)
            End Try
            Return documentComment.DocumentCommentID
        End Using
    End Function

    ''' <summary>
    ''' Saves a link between two documents through FB_DocumentRel_Save, with ParentDocumentID and
    ''' DocumentID naming the two ends. A DocumentRelID of 0 is replaced by the key from the first
    ''' result row before the ID is returned.
    ''' </summary>
    Public Overrides Function SaveObjectItem_DocumentRel(ByVal documentRel As DocumentRel) As Long
        Using MCmd As SqlCommand = New SqlCommand
            MCmd.Connection = MDataConn
            MCmd.CommandTimeout = MCommandTimeout
            MCmd.CommandType = CommandType.StoredProcedure
            MCmd.CommandText = "FB_DocumentRel_Save"

            MCmd.Parameters.Add("DocumentRelID", SqlDbType.Int)
            MCmd.Parameters("DocumentRelID").Direction = ParameterDirection.Input
            MCmd.Parameters("DocumentRelID").Value = documentRel.DocumentRelID
            MCmd.Parameters.Add("ParentDocumentID", SqlDbType.Int)
            MCmd.Parameters("ParentDocumentID").Direction = ParameterDirection.Input
            MCmd.Parameters("ParentDocumentID").Value = documentRel.ParentDocumentID
            MCmd.Parameters.Add("DocumentID", SqlDbType.Int)
            MCmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            ' DocumentID holds whatever the relation carries. For relations in a saved document's
            ' DocumentRels, SaveObjectItem_Document has stamped it with that document's OriginID.
            MCmd.Parameters("DocumentID").Value = documentRel.DocumentID
            MCmd.Parameters.Add("Description", SqlDbType.VarChar, 250)
            MCmd.Parameters("Description").Direction = ParameterDirection.Input
            MCmd.Parameters("Description").Value = documentRel.Description
            MCmd.Parameters.Add("UserID", SqlDbType.Int)
            MCmd.Parameters("UserID").Direction = ParameterDirection.Input
            MCmd.Parameters("UserID").Value = documentRel.UserID
            MCmd.Parameters.Add("RelDate", SqlDbType.DateTime)
            MCmd.Parameters("RelDate").Direction = ParameterDirection.Input
            MCmd.Parameters("RelDate").Value = documentRel.RelDate
            Try
                Using MReader As SqlDataReader = MCmd.ExecuteReader()
                    MReader.Read()
                    If documentRel.DocumentRelID = 0 Then documentRel.DocumentRelID = MReader("DocumentRelID")
                End Using
            Catch ex As Exception
                ' Any failure, including a missing key row for a new relation, is rethrown as
                ' DocumentRel_Commit_Error with the original exception attached.
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentRel_Commit_Error, ex)
            End Try
            Return documentRel.DocumentRelID
        End Using
    End Function

#End Region

End Class

End Namespace
