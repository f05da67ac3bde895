' Writes several record types to SQL Server through stored procedures, one save method per type.
' Every method follows the same path. It builds a SqlCommand on the shared connection MDataConn
' with timeout MCommandTimeout, binds each property as an input parameter, and runs ExecuteReader.
' When the object's ID was 0, it reads the new key from the first result row and writes it back to
' the object. Any failure is rethrown as an FBException carrying a type-specific error code. The
' file and security header saves load the stored copy before writing, so they can add change-log
' entries that compare the old values with the new ones.
Imports System.Web.UI
Imports System.Data.SqlClient
Imports JalneVan.Interfaces
Imports System.Security.Cryptography
Imports System.Runtime.Serialization

Namespace Data


    Partial Public Class SQL_7_5

        Inherits BaseData
        Implements ISerializable
        Implements iGetAppliedGroup

#Region " Private Constant Definitions "
#End Region

#Region " Save Methods "

        ''' <summary>
        ''' Inserts or updates a checklist definition. A ChecklistDefID of 0 marks a new row: the
        ''' procedure's first row supplies the key in a column named CheckID, which is stored on the
        ''' object and returned. For an existing definition the passed ID is returned unchanged, and
        ''' the result row is read but ignored.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ChecklistDef(checklistDef As ChecklistDef) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_ChecklistDef_Save"

                command.Parameters.Add("ChecklistDefID", SqlDbType.Int)
                command.Parameters("ChecklistDefID").Direction = ParameterDirection.Input
                command.Parameters("ChecklistDefID").Value = checklistDef.ChecklistDefID

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = checklistDef.ProjectID

                ' The declared sizes (2 here, 50 for Description) are the lengths ADO.NET sends
                ' for these VarChar parameters, so they should match the procedure's parameter
                ' definitions.
                command.Parameters.Add("CheckCode", SqlDbType.VarChar, 2)
                command.Parameters("CheckCode").Direction = ParameterDirection.Input
                command.Parameters("CheckCode").Value = checklistDef.CheckCode

                command.Parameters.Add("Description", SqlDbType.VarChar, 50)
                command.Parameters("Description").Direction = ParameterDirection.Input
                command.Parameters("Description").Value = checklistDef.Description

                command.Parameters.Add("DueDays", SqlDbType.Int)
                command.Parameters("DueDays").Direction = ParameterDirection.Input
                command.Parameters("DueDays").Value = checklistDef.DueDays

                command.Parameters.Add("DuePast", SqlDbType.Int)
                command.Parameters("DuePast").Direction = ParameterDirection.Input
                command.Parameters("DuePast").Value = checklistDef.DuePast

                command.Parameters.Add("DueGroup", SqlDbType.Int)
                command.Parameters("DueGroup").Direction = ParameterDirection.Input
                command.Parameters("DueGroup").Value = checklistDef.DueGroup

                Try
                    ' The reader is opened and closed inside the Try, so a failed execute or a
                    ' failed key read both land in the Catch.
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        ' Only new records take a key from the result, which keeps an update from
                        ' replacing the caller's ID.
                        If checklistDef.ChecklistDefID = 0 Then
                            checklistDef.ChecklistDefID = CLng(reader.Item("CheckID"))
                        End If
                    End Using
                Catch ex As Exception
                    ' The original exception is kept as the inner exception, so the SQL or cast
                    ' error stays available to whoever handles the commit error.
                    Throw New FBException(FBEnumerations.ErrorCodes.CheckListDef_Commit_Error, ex)
                End Try
                Return checklistDef.ChecklistDefID
            End Using
        End Function

        ''' <summary>
        ''' Saves a file record, then stamps the resulting FileID onto every child collection, and
        ''' finally writes audit entries when auditing is switched on. The file must have a Business
        ''' ancestor, because that object supplies both the audit setting and the lookups of stored
        ''' copies. Returns the file's ID, which is newly assigned when FileID was 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_File(file As File) As Long
            Dim mBus As Business.BaseBusiness = CType(file.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            ' This is a substring test against the text "2,3": a setting value of "2" or "3" turns
            ' auditing on, and a value of "1" leaves it off.
            Dim bLogAudit As Boolean = "2,3".Contains(mBus.Settings.GetPropertyValue("ActivityAuditLevel"))

            Dim valueFile As File = Nothing
            Dim projectOriginal As String = String.Empty
            Dim projectTransfer As String = String.Empty

            ' Captured before the save because FileID is overwritten with the new key after an
            ' insert. Later code needs to know whether this was an add or an edit, both to pick
            ' the log action and to decide whether a project move can apply.
            Dim addFile As Boolean = (file.FileID = 0)

            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_Files_Save"

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = file.FileID

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = file.ProjectID

                command.Parameters.Add("Status", SqlDbType.Int)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = file.Status

                command.Parameters.Add("Notes", SqlDbType.Text)
                command.Parameters("Notes").Direction = ParameterDirection.Input
                command.Parameters("Notes").Value = file.Notes

                command.Parameters.Add("DateChanged", SqlDbType.SmallDateTime)
                command.Parameters("DateChanged").Direction = ParameterDirection.Input
                command.Parameters("DateChanged").Value = file.DateChanged

                command.Parameters.Add("Destruction", SqlDbType.SmallDateTime)
                command.Parameters("Destruction").Direction = ParameterDirection.Input
                command.Parameters("Destruction").Value = file.Destruction

                ' Adds parameters Field1 through FieldN, where N is FBFunctions.FieldCount, each a
                ' VarChar of up to 255. Values are trimmed before sending, so " A12 " is stored as
                ' "A12".
                For x As Integer = 1 To FBFunctions.FieldCount
                    command.Parameters.Add("Field" & x.ToString, SqlDbType.VarChar, 255)
                    command.Parameters("Field" & x.ToString).Direction = ParameterDirection.Input
                    command.Parameters("Field" & x.ToString).Value = file.Field(x).Trim
                Next

                command.Parameters.Add("BoxID", SqlDbType.VarChar, 20)
                command.Parameters("BoxID").Direction = ParameterDirection.Input
                command.Parameters("BoxID").Value = file.BoxID

                command.Parameters.Add("DateStarted", SqlDbType.SmallDateTime)
                command.Parameters("DateStarted").Direction = ParameterDirection.Input
                command.Parameters("DateStarted").Value = file.DateStarted

                command.Parameters.Add("ChangedBy", SqlDbType.Int)
                command.Parameters("ChangedBy").Direction = ParameterDirection.Input
                command.Parameters("ChangedBy").Value = file.ChangedBy

                command.Parameters.Add("LabelPrinted", SqlDbType.SmallDateTime)
                command.Parameters("LabelPrinted").Direction = ParameterDirection.Input
                command.Parameters("LabelPrinted").Value = file.LabelPrinted

                command.Parameters.Add("FilePtr", SqlDbType.Int)
                command.Parameters("FilePtr").Direction = ParameterDirection.Input
                command.Parameters("FilePtr").Value = file.FilePtr

                command.Parameters.Add("SaveStyle", SqlDbType.Int)
                command.Parameters("SaveStyle").Direction = ParameterDirection.Input
                command.Parameters("SaveStyle").Value = file.SaveStyle

                command.Parameters.Add("RemoteID", SqlDbType.Int)
                command.Parameters("RemoteID").Direction = ParameterDirection.Input
                command.Parameters("RemoteID").Value = file.RemoteID

                command.Parameters.Add("Locked", SqlDbType.Int)
                command.Parameters("Locked").Direction = ParameterDirection.Input
                ' The procedure's Locked parameter receives the file's LockedBy value.
                command.Parameters("Locked").Value = file.LockedBy

                ' The stored copy is fetched before the procedure runs, so it still holds the
                ' values this save will replace. Those values are what the audit compares against.
                If bLogAudit Then
                    If file.FileID > 0 Then
                        valueFile = CType(mBus.GetObjectItem(FBEnumerations.ObjectType.File, file.FileID), File)
                    End If
                    ' For an existing file, both project names are formatted as "Name (ID)", for
                    ' example "Records (12)". These strings are only used if the project turns out
                    ' to have changed.
                    If Not (addFile) Then
                        Dim ProjectOrig As Project = CType(mBus.GetObjectItem(FBEnumerations.ObjectType.Project, valueFile.ProjectID), Project)
                        projectOriginal = String.Format("{0} ({1})", ProjectOrig.Name, valueFile.ProjectID)
                        Dim ProjectDest As Project = CType(mBus.GetObjectItem(FBEnumerations.ObjectType.Project, file.ProjectID), Project)
                        projectTransfer = String.Format("{0} ({1})", ProjectDest.Name, file.ProjectID)
                    End If
                End If
                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        ' A new file takes its key from the FileID column of the procedure's first
                        ' row.
                        If file.FileID = 0 Then file.FileID = CLng(reader.Item("FileID"))
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.File_Commit_Error, ex)
                End Try
            End Using
            ' Each CAR, checklist entry, checkout, document, extended property, extra-data item
            ' and label is pointed at this file's ID. For a newly inserted file, this is where
            ' those children first receive the real key. Extended properties hold it in OwnerID
            ' rather than FileID.
            For Each carItem As CAR In file.CARs
                carItem.FileID = file.FileID
            Next
            For Each checklistEntry As ChecklistItem In file.Checklist
                checklistEntry.FileID = file.FileID
            Next
            For Each checkOutItem As Checkout In file.Checkouts
                checkOutItem.FileID = file.FileID
            Next
            For Each fileDocument As Document In file.Documents
                fileDocument.FileID = file.FileID
            Next
            For Each extendedProp As ExtendedProperty In file.ExtendedProperties
                extendedProp.OwnerID = file.FileID
            Next
            For Each extraDataItem As ExtraData In file.ExtraData
                extraDataItem.FileID = file.FileID
            Next
            For Each label As FileLabel In file.FileLabels
                label.FileID = file.FileID
            Next
            ' An existing file whose project changed gets one Move entry, logged under the
            ' FileTransfer object type with the two project descriptions. Because this is an
            ' If/Else, field edits made in the same save are not logged in that case.
            If bLogAudit = True Then
                If (Not addFile) AndAlso (file.ProjectID <> valueFile.ProjectID) Then
                    LogObjectChange(file.FileID, FBEnumerations.ObjectType.FileTransfer, file.ChangedBy, FBEnumerations.ChangeLogType.Move, FBEnumerations.ChangeLogFields.None, projectOriginal, projectTransfer)
                Else
                    ' Fields 1 to 20 are compared one by one. For a new file the old value is
                    ' empty, so each field with text is logged as an Add. For example, field 3 set
                    ' to "X" logs "" to "X" with field number 3. An edit logs only the fields
                    ' whose text differs.
                    For i As Integer = 1 To 20
                        Dim valueOld As String = If(Not IsNothing(valueFile), valueFile.Field(i), String.Empty)
                        Dim valueCurrent As String = file.Field(i)
                        If valueOld <> valueCurrent Then
                            Dim logAction As FBEnumerations.ChangeLogType = If(addFile, FBEnumerations.ChangeLogType.Add, FBEnumerations.ChangeLogType.Edit)
                            ' The loop index is passed as the field identifier of the log entry,
                            ' so entry numbers line up with Field(i).
                            LogObjectChange(file.FileID, FBEnumerations.ObjectType.File, file.ChangedBy, logAction, i, valueOld, valueCurrent)
                        End If
                    Next
                End If
            End If
            ' Returned after the child updates and logging, so the caller receives the same key
            ' that was stamped on the children.
            Return file.FileID
        End Function

        ''' <summary>
        ''' Inserts or updates a file comment. When FileCommentID is 0, the new key is read from the
        ''' FileCommentID column and stored back on the comment. The comment's FileID must already
        ''' be set, which the file save does for its children.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileComment(fileComment As FileComment) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_FileComment_Save"

                command.Parameters.Add("FileCommentID", SqlDbType.Int)
                command.Parameters("FileCommentID").Direction = ParameterDirection.Input
                command.Parameters("FileCommentID").Value = fileComment.FileCommentID

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = fileComment.FileID

                command.Parameters.Add("UserID", SqlDbType.Int)
                command.Parameters("UserID").Direction = ParameterDirection.Input
                command.Parameters("UserID").Value = fileComment.UserID

                command.Parameters.Add("CommentDate", SqlDbType.DateTime)
                command.Parameters("CommentDate").Direction = ParameterDirection.Input
                command.Parameters("CommentDate").Value = fileComment.CommentDate

                ' Comment text is sent as a VarChar of up to 2048 characters.
                command.Parameters.Add("CommentText", SqlDbType.VarChar, 2048)
                command.Parameters("CommentText").Direction = ParameterDirection.Input
                command.Parameters("CommentText").Value = fileComment.CommentText

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If fileComment.FileCommentID = 0 Then
                            fileComment.FileCommentID = CLng(reader.Item("FileCommentID"))
                        End If
                    End Using
                Catch ex As Exception
                    ' Failures are wrapped with the file-comment commit code, keeping the original
                    ' exception as the inner exception.
                    Throw New FBException(FBEnumerations.ErrorCodes.FileComment_Commit_Error, ex)
                End Try
                Return fileComment.FileCommentID
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates a record of a label print for a file, including the user and the
        ''' print date. A FileLabelID of 0 gets its key from the FileLabelID column of the result
        ''' row, and that key is returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileLabel(fileLabel As FileLabel) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_FileLabel_Save"

                command.Parameters.Add("FileLabelID", SqlDbType.Int)
                command.Parameters("FileLabelID").Direction = ParameterDirection.Input
                command.Parameters("FileLabelID").Value = fileLabel.FileLabelID

                command.Parameters.Add("FileID", SqlDbType.Int)
                command.Parameters("FileID").Direction = ParameterDirection.Input
                command.Parameters("FileID").Value = fileLabel.FileID

                command.Parameters.Add("UserID", SqlDbType.Int)
                command.Parameters("UserID").Direction = ParameterDirection.Input
                command.Parameters("UserID").Value = fileLabel.UserID

                ' SmallDateTime stores values to the minute, so any seconds in DatePrinted are not
                ' kept as given.
                command.Parameters.Add("DatePrinted", SqlDbType.SmallDateTime)
                command.Parameters("DatePrinted").Direction = ParameterDirection.Input
                command.Parameters("DatePrinted").Value = fileLabel.DatePrinted

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If fileLabel.FileLabelID = 0 Then
                            fileLabel.FileLabelID = CLng(reader.Item("FileLabelID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileLabel_Commit_Error, ex)
                End Try
                Return fileLabel.FileLabelID
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates a file security row for a project and group. It carries an Indexes
        ''' string of up to 250 characters and a field number. A FileSecurityID of 0 is replaced by
        ''' the key from the FileSecurityID column.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileSecurity(fileSecurity As FileSecurity) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_FileSecurity_Save"

                command.Parameters.Add("FileSecurityID", SqlDbType.Int)
                command.Parameters("FileSecurityID").Direction = ParameterDirection.Input
                command.Parameters("FileSecurityID").Value = fileSecurity.FileSecurityID

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = fileSecurity.ProjectID

                command.Parameters.Add("GroupID", SqlDbType.Int)
                command.Parameters("GroupID").Direction = ParameterDirection.Input
                command.Parameters("GroupID").Value = fileSecurity.GroupID

                command.Parameters.Add("Indexes", SqlDbType.VarChar, 250)
                command.Parameters("Indexes").Direction = ParameterDirection.Input
                command.Parameters("Indexes").Value = fileSecurity.Indexes

                command.Parameters.Add("FieldNumber", SqlDbType.Int)
                command.Parameters("FieldNumber").Direction = ParameterDirection.Input
                command.Parameters("FieldNumber").Value = fileSecurity.FieldNumber

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If fileSecurity.FileSecurityID = 0 Then
                            fileSecurity.FileSecurityID = CLng(reader.Item("FileSecurityID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileSecurity_Commit_Error, ex)
                End Try
                Return fileSecurity.FileSecurityID
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates a field security row. The AccessRights enum is translated into the
        ''' procedure's two integer flags, Editing and Viewing, and a new key is read from the
        ''' FieldSecurityID column when the ID was 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FieldSecurity(fieldSecurity As FieldSecurity) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_FieldSecurity_Save"

                command.Parameters.Add("FieldSecurityID", SqlDbType.Int)
                command.Parameters("FieldSecurityID").Direction = ParameterDirection.Input
                command.Parameters("FieldSecurityID").Value = fieldSecurity.FieldSecurityID

                command.Parameters.Add("ProjectID", SqlDbType.Int)
                command.Parameters("ProjectID").Direction = ParameterDirection.Input
                command.Parameters("ProjectID").Value = fieldSecurity.ProjectID

                command.Parameters.Add("GroupID", SqlDbType.Int)
                command.Parameters("GroupID").Direction = ParameterDirection.Input
                command.Parameters("GroupID").Value = fieldSecurity.GroupID

                command.Parameters.Add("FieldNumber", SqlDbType.Int)
                command.Parameters("FieldNumber").Direction = ParameterDirection.Input
                command.Parameters("FieldNumber").Value = fieldSecurity.FieldNumber

                ' Editing and Viewing are created without values here, because the Select below
                ' assigns both of them in every branch.
                command.Parameters.Add("Editing", SqlDbType.Int)
                command.Parameters("Editing").Direction = ParameterDirection.Input

                command.Parameters.Add("Viewing", SqlDbType.Int)
                command.Parameters("Viewing").Direction = ParameterDirection.Input

                ' NoAccess sends 0 and 0, ReadOnlyAccess sends 0 and 1, and ReadWriteAccess sends
                ' 1 and 1. Any other enum value falls to Case Else and is saved as full read and
                ' write access.
                Select Case fieldSecurity.AccessRights
                    Case FBEnumerations.FieldSecurityAccessRights.NoAccess
                        command.Parameters("Editing").Value = 0
                        command.Parameters("Viewing").Value = 0
                    Case FBEnumerations.FieldSecurityAccessRights.ReadOnlyAccess
                        command.Parameters("Editing").Value = 0
                        command.Parameters("Viewing").Value = 1
                    Case FBEnumerations.FieldSecurityAccessRights.ReadWriteAccess
                        command.Parameters("Editing").Value = 1
                        command.Parameters("Viewing").Value = 1
                    Case Else
                        command.Parameters("Editing").Value = 1
                        command.Parameters("Viewing").Value = 1
                End Select

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If fieldSecurity.FieldSecurityID = 0 Then
                            fieldSecurity.FieldSecurityID = CLng(reader.Item("FieldSecurityID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileSecurity_Commit_Error, ex)
                End Try
                Return fieldSecurity.FieldSecurityID
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates a form token linked to an eform and a document, with its status,
        ''' code, note, creation date and expiry date. A FormTokenID of 0 takes its key from the
        ''' FormTokenID column of the result row.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormToken(formToken As FormToken) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_FormToken_Save"

                command.Parameters.Add("FormTokenId", SqlDbType.Int)
                command.Parameters("FormTokenId").Direction = ParameterDirection.Input
                command.Parameters("FormTokenId").Value = formToken.FormTokenID

                command.Parameters.Add("EformID", SqlDbType.Int)
                command.Parameters("EformID").Direction = ParameterDirection.Input
                command.Parameters("EformID").Value = formToken.EformID

                command.Parameters.Add("Status", SqlDbType.Int)
                command.Parameters("Status").Direction = ParameterDirection.Input
                command.Parameters("Status").Value = formToken.Status

                command.Parameters.Add("Code", SqlDbType.VarChar, 50)
                command.Parameters("Code").Direction = ParameterDirection.Input
                command.Parameters("Code").Value = formToken.Code

                command.Parameters.Add("Note", SqlDbType.VarChar, 255)
                command.Parameters("Note").Direction = ParameterDirection.Input
                command.Parameters("Note").Value = formToken.Note

                command.Parameters.Add("CreatedDate", SqlDbType.DateTime)
                command.Parameters("CreatedDate").Direction = ParameterDirection.Input
                command.Parameters("CreatedDate").Value = formToken.CreatedDate

                ' CreatedDate and ExpireDate are sent as DateTime rather than SmallDateTime, so
                ' their seconds are kept.
                command.Parameters.Add("ExpireDate", SqlDbType.DateTime)
                command.Parameters("ExpireDate").Direction = ParameterDirection.Input
                command.Parameters("ExpireDate").Value = formToken.ExpireDate

                command.Parameters.Add("DocumentID", SqlDbType.Int)
                command.Parameters("DocumentID").Direction = ParameterDirection.Input
                command.Parameters("DocumentID").Value = formToken.DocumentID

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If formToken.FormTokenID = 0 Then
                            formToken.FormTokenID = CLng(reader.Item("FormTokenID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FormToken_Commit_Error, ex)
                End Try
                Return formToken.FormTokenID
            End Using
        End Function

        ''' <summary>
        ''' Saves a security header's name, value and type, then logs a change entry whenever the
        ''' loggable text differs from the stored copy. Unlike the file save, this logging does not
        ''' depend on the audit-level setting.
        ''' </summary>
        Public Overrides Function SaveObjectItem_SecurityHeader(securityHeader As SecurityHeader) As Long
            Using command As SqlCommand = New SqlCommand()
                command.Connection = MDataConn
                command.CommandTimeout = MCommandTimeout
                command.CommandType = CommandType.StoredProcedure
                command.CommandText = "FB_SecurityHeader_Save"

                command.Parameters.Add("SecurityHeaderID", SqlDbType.Int)
                command.Parameters("SecurityHeaderID").Direction = ParameterDirection.Input
                command.Parameters("SecurityHeaderID").Value = securityHeader.SecurityHeaderID

                command.Parameters.Add("Name", SqlDbType.VarChar, 128)
                command.Parameters("Name").Direction = ParameterDirection.Input
                command.Parameters("Name").Value = securityHeader.Name

                command.Parameters.Add("Value", SqlDbType.VarChar, 256)
                command.Parameters("Value").Direction = ParameterDirection.Input
                command.Parameters("Value").Value = securityHeader.Value

                command.Parameters.Add("Type", SqlDbType.Int)
                command.Parameters("Type").Direction = ParameterDirection.Input
                command.Parameters("Type").Value = securityHeader.Type

                Dim valueSecurityHeader As SecurityHeader = Nothing
                ' Captured before the save because an insert replaces the 0 ID with the new key.
                ' It decides whether the log action is Add or Edit.
                Dim addSecurityHeader As Boolean = (securityHeader.SecurityHeaderID = 0)
                ' The Business ancestor supplies both the lookup of the stored header and the
                ' logged-in user recorded in the change log.
                Dim mBus As Business.BaseBusiness = CType(securityHeader.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

                If securityHeader.SecurityHeaderID > 0 Then
                    ' The stored copy is read before the procedure runs, so it reflects the values
                    ' about to be replaced.
                    valueSecurityHeader = CType(mBus.GetObjectItem(FBEnumerations.ObjectType.SecurityHeader, securityHeader.SecurityHeaderID), SecurityHeader)
                End If

                Try
                    Using reader As SqlDataReader = command.ExecuteReader()
                        reader.Read()
                        If securityHeader.SecurityHeaderID = 0 Then
                            securityHeader.SecurityHeaderID = CLng(reader.Item("SecurityHeaderID"))
                        End If
                    End Using
                Catch ex As Exception
                    ' Wrapped with the security-header commit code; this constructor call also
                    ' passes a third Nothing argument.
                    Throw New FBException(FBEnumerations.ErrorCodes.SecurityHeader_Commit_Error, ex, Nothing)
                End Try

                ' A new header compares against an empty string, so it logs as an Add unless its
                ' loggable value is also empty. An edit that leaves GetLoggableValue unchanged
                ' writes no entry.
                Dim valueCurrent As String = If(Not IsNothing(valueSecurityHeader), valueSecurityHeader.GetLoggableValue(), String.Empty)
                Dim valueNew As String = securityHeader.GetLoggableValue()
                If valueCurrent <> valueNew Then
                    Dim logAction As FBEnumerations.ChangeLogType = If(addSecurityHeader, FBEnumerations.ChangeLogType.Add, FBEnumerations.ChangeLogType.Edit)
                    ' The change is credited to the business object's logged-in user, whereas the
                    ' file save records the file's ChangedBy value.
                    LogObjectChange(securityHeader.SecurityHeaderID, FBEnumerations.ObjectType.SecurityHeader, mBus.LoggedInUser.UserID, logAction, FBEnumerations.ChangeLogFields.None, valueCurrent, valueNew)
                End If

                Return securityHeader.SecurityHeaderID
            End Using
        End Function

#End Region

    End Class

End Namespace
