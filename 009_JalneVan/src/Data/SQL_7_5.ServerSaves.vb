' Saves search portal fields, separators, servers, server groups, settings, stamps, users and
' vendors, each by calling one stored procedure through the shared connection MDataConn with the
' shared MCommandTimeout. Most methods follow one path: build the command, add typed input
' parameters from the object's properties, run a reader, and, if the object's key was 0, copy the
' new key from the first row back onto the object. Any failure is rethrown as an FBException that
' carries an error code for that kind of object. Stamps also write their binary data to S3 or disk
' after the row is saved. Users and vendors push their key down to child collections, so those
' children must be saved after their owner.
Option Strict Off

Imports System.Drawing.Imaging
Imports System.IO
Imports JalneVan.Business
Imports JalneVan.Settings
Imports WorkFlow = JalneVan.Business.WorkFlow
Imports JalneVan.Imaging
Imports JalneVan.Interfaces
Imports System.Math
Imports System.ComponentModel
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports JalneVan.Serialization
Imports JalneVan.Security
Imports JalneVan.AWS_S3
Imports JalneVan.Extensions
Imports System.Text.RegularExpressions

Namespace Data

Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable, iGetAppliedGroup

#Region "Business Objects"

#Region "Save"

	''' <summary>
	''' Returns the field's key. An existing key passes through unchanged; a key of 0 is replaced by
	''' the one the procedure returns. For example, 0 goes in, the procedure's row says 57, the
	''' object now holds 57 and 57 is returned.
	''' </summary>
	Public Overrides Function SaveObjectItem_SearchPortalField(ByVal searchPortalField As SearchPortalField) As Long
		' Save the search portal field to the database
		Using MCommand As New SqlClient.SqlCommand
			' The command uses the class's open connection and does not open or close it, so
			' MDataConn must already be open when any of these save methods is called.
			With MCommand
				.Connection = Me.MDataConn
				.CommandTimeout = MCommandTimeout
				.CommandType = CommandType.StoredProcedure
				.CommandText = "FB_SearchPortalField_Save"

				' Parameters are added by name with no "@" prefix and are matched to the
				' procedure's arguments by that name. Renaming one here without changing the
				' procedure causes an execution error, which surfaces as the commit error below.
				.Parameters.Add("SearchPortalFieldID", SqlDbType.Int)
				.Parameters("SearchPortalFieldID").Direction = ParameterDirection.Input
				.Parameters("SearchPortalFieldID").Value = searchPortalField.SearchPortalFieldID

				.Parameters.Add("FieldID", SqlDbType.Int)
				.Parameters("FieldID").Direction = ParameterDirection.Input
				.Parameters("FieldID").Value = searchPortalField.FieldID

				.Parameters.Add("Status", SqlDbType.Int)
				.Parameters("Status").Direction = ParameterDirection.Input
				.Parameters("Status").Value = searchPortalField.Status

				.Parameters.Add("EnableSearch", SqlDbType.Bit)
				.Parameters("EnableSearch").Direction = ParameterDirection.Input
				.Parameters("EnableSearch").Value = searchPortalField.EnableSearch

				.Parameters.Add("EnableDisplay", SqlDbType.Bit)
				.Parameters("EnableDisplay").Direction = ParameterDirection.Input
				.Parameters("EnableDisplay").Value = searchPortalField.EnableDisplay

				' With a declared size of 100, a longer DisplayName is cut to 100 characters by
				' the parameter instead of raising an error. The other sized string parameters in
				' this file behave the same way.
				.Parameters.Add("DisplayName", SqlDbType.NVarChar, 100)
				.Parameters("DisplayName").Direction = ParameterDirection.Input
				.Parameters("DisplayName").Value = searchPortalField.DisplayName

				.Parameters.Add("SortOrder", SqlDbType.Int)
				.Parameters("SortOrder").Direction = ParameterDirection.Input
				.Parameters("SortOrder").Value = searchPortalField.SortOrder

				Try
					Using MDataReader As SqlDataReader = .ExecuteReader()
						' The result of Read is not checked. If the procedure returns no row and
						' the key was 0, reading the column throws, and that is reported as the
						' commit error.
						MDataReader.Read()

						' A key of 0 marks a new record. Only then is the procedure's first row
						' used; for an existing record the row is ignored.
						If searchPortalField.SearchPortalFieldID = 0 Then
							searchPortalField.SearchPortalFieldID = CLng(MDataReader("SearchPortalFieldID"))
						End If
					End Using
				Catch ex As Exception
					' Every exception, including a connection, timeout or conversion failure, is
					' wrapped so callers see one error code per object type, with the original
					' kept as the inner exception.
					Throw New FBException(ErrorCodes.SearchPortalField_Commit_Error, ex)
				End Try
			End With
		End Using

		Return searchPortalField.SearchPortalFieldID
	End Function

    ''' <summary>
    ''' Separator names are sent in three forms, original, alias and normalized, alongside the
    ''' project they belong to. The key handling works as in the search portal field save: 0 becomes
    ''' the returned SeparatorID.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Separator(ByVal separator As Separator) As Long
        ' Save the separator to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Separator_Save"

                .Parameters.Add("ProjectID", SqlDbType.Int)
                .Parameters("ProjectID").Direction = ParameterDirection.Input
                .Parameters("ProjectID").Value = separator.ProjectID

                .Parameters.Add("SeparatorID", SqlDbType.Int)
                .Parameters("SeparatorID").Direction = ParameterDirection.Input
                .Parameters("SeparatorID").Value = separator.SeparatorID

                .Parameters.Add("SeparatorName", SqlDbType.VarChar, 200)
                .Parameters("SeparatorName").Direction = ParameterDirection.Input
                ' The SeparatorName argument is filled from OriginalName, not from the alias or
                ' normalized form.
                .Parameters("SeparatorName").Value = separator.OriginalName

                .Parameters.Add("Alias", SqlDbType.VarChar, 250)
                .Parameters("Alias").Direction = ParameterDirection.Input
                .Parameters("Alias").Value = separator.AliasName

                .Parameters.Add("Normalized", SqlDbType.VarChar, 250)
                .Parameters("Normalized").Direction = ParameterDirection.Input
                .Parameters("Normalized").Value = separator.NormalizedName

                .Parameters.Add("SepRelation", SqlDbType.VarChar, 250)
                .Parameters("SepRelation").Direction = ParameterDirection.Input
                .Parameters("SepRelation").Value = separator.SepRelation

                .Parameters.Add("SortOrder", SqlDbType.Int)
                .Parameters("SortOrder").Direction = ParameterDirection.Input
                .Parameters("SortOrder").Value = separator.SortOrder

                .Parameters.Add("Required", SqlDbType.Bit)
                .Parameters("Required").Direction = ParameterDirection.Input
                .Parameters("Required").Value = separator.Required

                .Parameters.Add("Default", SqlDbType.Bit)
                .Parameters("Default").Direction = ParameterDirection.Input
                .Parameters("Default").Value = separator.IsDefault

                ' A failure here leaves SeparatorID as it was, so a new separator stays at 0 and a
                ' retry inserts it again.
                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        If separator.SeparatorID = 0 Then
                            separator.SeparatorID = CLng(MDataReader("SeparatorID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Separator_Commit_Error, ex)
                End Try
            End With
        End Using

        Return separator.SeparatorID
    End Function

    ''' <summary>
    ''' Saves the server row, including its affinity group, status, dates and GUID. Its key is
    ''' assigned the same way as the other reader-based saves in this file.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Server(ByVal server As Server) As Long
        ' Save the server to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Server_Save"

                .Parameters.Add("ServerID", SqlDbType.Int)
                .Parameters("ServerID").Direction = ParameterDirection.Input
                .Parameters("ServerID").Value = server.ServerID

                .Parameters.Add("ServerName", SqlDbType.VarChar, 100)
                .Parameters("ServerName").Direction = ParameterDirection.Input
                .Parameters("ServerName").Value = server.Name

                .Parameters.Add("MachineName", SqlDbType.VarChar, 100)
                .Parameters("MachineName").Direction = ParameterDirection.Input
                .Parameters("MachineName").Value = server.MachineName

                .Parameters.Add("AffinitySGID", SqlDbType.Int)
                .Parameters("AffinitySGID").Direction = ParameterDirection.Input
                .Parameters("AffinitySGID").Value = server.AffinitySGID

                ' OtherInformation is sent as the legacy Text type. A Nothing value here is
                ' treated by ADO.NET as an omitted argument, not as SQL NULL, so the procedure's
                ' own default applies, or execution fails if it has none.
                .Parameters.Add("OtherInformation", SqlDbType.Text)
                .Parameters("OtherInformation").Direction = ParameterDirection.Input
                .Parameters("OtherInformation").Value = server.OtherInformation

                .Parameters.Add("Status", SqlDbType.Int)
                .Parameters("Status").Direction = ParameterDirection.Input
                .Parameters("Status").Value = server.Status

                ' SqlDbType.DateTime accepts only dates from 1753 onward. A default DateTime (year
                ' 1) in CreatedDate or LastRunDate makes execution fail, and that failure is
                ' reported as Server_Commit_Error.
                .Parameters.Add("CreatedDate", SqlDbType.DateTime)
                .Parameters("CreatedDate").Direction = ParameterDirection.Input
                .Parameters("CreatedDate").Value = server.CreatedDate

                .Parameters.Add("LastRunDate", SqlDbType.DateTime)
                .Parameters("LastRunDate").Direction = ParameterDirection.Input
                .Parameters("LastRunDate").Value = server.LastRunDate

                .Parameters.Add("ServerGUID", SqlDbType.VarChar, 100)
                .Parameters("ServerGUID").Direction = ParameterDirection.Input
                .Parameters("ServerGUID").Value = server.ServerGUID

                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        ' An existing ServerID is trusted as is. The procedure's returned key is
                        ' read only for new servers.
                        If server.ServerID = 0 Then
                            server.ServerID = CLng(MDataReader("ServerID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Server_Commit_Error, ex)
                End Try
            End With
        End Using

        Return server.ServerID
    End Function

    ''' <summary>
    ''' Saves a server group's name, status and RunAt value and returns its key, which is newly
    ''' assigned when it was 0.
    ''' </summary>
    Public Overrides Function SaveObjectItem_ServerGroup(ByVal serverGroup As ServerGroup) As Long
        ' Save the server group to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_ServerGroup_Save"

                .Parameters.Add("ServerGroupID", SqlDbType.Int)
                .Parameters("ServerGroupID").Direction = ParameterDirection.Input
                .Parameters("ServerGroupID").Value = serverGroup.ServerGroupID

                .Parameters.Add("ServerGroupName", SqlDbType.VarChar, 100)
                .Parameters("ServerGroupName").Direction = ParameterDirection.Input
                .Parameters("ServerGroupName").Value = serverGroup.Name

                .Parameters.Add("Status", SqlDbType.Int)
                .Parameters("Status").Direction = ParameterDirection.Input
                .Parameters("Status").Value = serverGroup.Status

                .Parameters.Add("RunAt", SqlDbType.Int)
                .Parameters("RunAt").Direction = ParameterDirection.Input
                .Parameters("RunAt").Value = serverGroup.RunAt

                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        If serverGroup.ServerGroupID = 0 Then
                            serverGroup.ServerGroupID = CLng(MDataReader("ServerGroupID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.ServerGroup_Commit_Error, ex)
                End Try
            End With
        End Using

        Return serverGroup.ServerGroupID
    End Function

    ''' <summary>
    ''' Settings are keyed by PropertyKey rather than a numeric ID, so nothing is read back. The
    ''' method always returns 1 on success and throws on failure.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Setting(ByVal setting As Setting) As Long
        ' Save the setting to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Setting_Save"

                .Parameters.Add("SettingKey", SqlDbType.VarChar, 200)
                .Parameters("SettingKey").Direction = ParameterDirection.Input
                .Parameters("SettingKey").Value = setting.PropertyKey

                ' Values longer than 8000 characters are truncated to that length when sent.
                .Parameters.Add("SettingValue", SqlDbType.VarChar, 8000)
                .Parameters("SettingValue").Direction = ParameterDirection.Input
                .Parameters("SettingValue").Value = setting.PropertyValue

                Try
                    ' ExecuteNonQuery is used because the procedure's output is not needed for a
                    ' key-based save.
                    .ExecuteNonQuery()
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Setting_Commit_Error, ex)
                End Try
            End With
        End Using

        Return 1
    End Function

    ''' <summary>
    ''' Works in two stages: first the database row is saved and any new StampID is captured, then
    ''' any binary image is written to storage. If the file write fails, the row has already been
    ''' committed and the error is raised as Stamp_Save_Error rather than a commit error.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Stamp(ByVal stamp As Stamp) As Long
        ' Save the stamp to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Stamp_Save"

                .Parameters.Add("StampID", SqlDbType.Int)
                .Parameters("StampID").Direction = ParameterDirection.Input
                .Parameters("StampID").Value = stamp.StampID

                .Parameters.Add("StampName", SqlDbType.VarChar, 200)
                .Parameters("StampName").Direction = ParameterDirection.Input
                .Parameters("StampName").Value = stamp.Name

                .Parameters.Add("UserID", SqlDbType.Int)
                .Parameters("UserID").Direction = ParameterDirection.Input
                .Parameters("UserID").Value = stamp.UserID

                ' DateStamp is sent as an Int, not a date type, so it is passed straight through
                ' from the object.
                .Parameters.Add("DateStamp", SqlDbType.Int)
                .Parameters("DateStamp").Direction = ParameterDirection.Input
                .Parameters("DateStamp").Value = stamp.DateStamp

                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        If stamp.StampID = 0 Then
                            stamp.StampID = CLng(MDataReader("StampID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Stamp_Commit_Error, ex)
                End Try
            End With
        End Using

        ' Both a Nothing array and an empty array skip storage completely, leaving any previously
        ' stored file untouched.
        If stamp.BinaryData IsNot Nothing Then
            If stamp.BinaryData.Length > 0 Then
                Try
                    ' Starts empty so that no second write happens unless GetStampFileName
                    ' supplies an alternate location through this argument.
                    Dim MAlternateFile = String.Empty
                    ' Called after the row save so the StampID assigned above is already set on
                    ' the stamp when the name is worked out.
                    Dim MFileName As String = GetStampFileName(stamp, MAlternateFile)

                    ' Save the binary data to the file
                    If MFileName.ToUpper.StartsWith("S3:") Then
                        ' The "S3:" prefix test is case-insensitive because it compares the
                        ' upper-cased name; for example "s3:x/y" goes to S3. The name itself is
                        ' passed on with its case unchanged. Any other name is written through the
                        ' stamp's own disk save.
                        JalneVan.AWS_S3.Functions.S3SaveBinaryData(stamp.BinaryData, MFileName)
                    Else
                        stamp.SaveToDisk(MFileName)
                    End If

                    ' The alternate copy is routed by the same S3-or-disk rule as the primary,
                    ' independently. For example, the primary can go to disk while the alternate
                    ' goes to S3.
                    If MAlternateFile <> String.Empty Then
                        If MAlternateFile.ToUpper.StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(stamp.BinaryData, MAlternateFile)
                        Else
                            stamp.SaveToDisk(MAlternateFile)
                        End If
                    End If

                Catch ex As Exception
                    ' Wraps errors from name resolution, the S3 upload and the disk write alike.
                    ' If the primary write succeeded but the alternate failed, the primary file
                    ' remains.
                    Throw New FBException(ErrorCodes.Stamp_Save_Error, ex, Nothing)
                End Try
            End If
        End If

        ' The key is returned only after both storage writes succeed. A storage error throws, so
        ' no key is returned even though the row exists.
        Return stamp.StampID
    End Function

    ''' <summary>
    ''' Sends the full user profile, flags, password dates and custom fields, captures a new UserID
    ''' when the key was 0, and then stamps that key onto the user's child collections. This method
    ''' saves none of those children; they must be saved afterwards to pick up the key.
    ''' </summary>
    Public Overrides Function SaveObjectItem_User(ByVal user As User) As Long
        ' Save the user to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_User_Save"

                .Parameters.Add("UserID", SqlDbType.Int)
                .Parameters("UserID").Direction = ParameterDirection.Input
                .Parameters("UserID").Value = user.UserID

                .Parameters.Add("UserName", SqlDbType.VarChar, 50)
                .Parameters("UserName").Direction = ParameterDirection.Input
                .Parameters("UserName").Value = user.Name

                .Parameters.Add("Password", SqlDbType.VarChar, 50)
                .Parameters("Password").Direction = ParameterDirection.Input
                .Parameters("Password").Value = user.Password

                .Parameters.Add("Email", SqlDbType.VarChar, 200)
                .Parameters("Email").Direction = ParameterDirection.Input
                .Parameters("Email").Value = user.Email

                .Parameters.Add("Contact", SqlDbType.VarChar, 50)
                .Parameters("Contact").Direction = ParameterDirection.Input
                .Parameters("Contact").Value = user.DisplayName

                .Parameters.Add("Address", SqlDbType.VarChar, 50)
                .Parameters("Address").Direction = ParameterDirection.Input
                .Parameters("Address").Value = user.Address1

                .Parameters.Add("Address2", SqlDbType.VarChar, 50)
                .Parameters("Address2").Direction = ParameterDirection.Input
                .Parameters("Address2").Value = user.Address2

                .Parameters.Add("City", SqlDbType.VarChar, 50)
                .Parameters("City").Direction = ParameterDirection.Input
                .Parameters("City").Value = user.City

                .Parameters.Add("State", SqlDbType.VarChar, 50)
                .Parameters("State").Direction = ParameterDirection.Input
                .Parameters("State").Value = user.State

                .Parameters.Add("Zip", SqlDbType.VarChar, 50)
                .Parameters("Zip").Direction = ParameterDirection.Input
                .Parameters("Zip").Value = user.Zip

                .Parameters.Add("Phone", SqlDbType.VarChar, 50)
                .Parameters("Phone").Direction = ParameterDirection.Input
                .Parameters("Phone").Value = user.Phone

                .Parameters.Add("Fax", SqlDbType.VarChar, 50)
                .Parameters("Fax").Direction = ParameterDirection.Input
                .Parameters("Fax").Value = user.Fax

                .Parameters.Add("Website", SqlDbType.VarChar, 100)
                .Parameters("Website").Direction = ParameterDirection.Input
                .Parameters("Website").Value = user.Website

                .Parameters.Add("Location", SqlDbType.SmallInt, 100)
                .Parameters("Location").Direction = ParameterDirection.Input
                .Parameters("Location").Value = user.Location

                .Parameters.Add("Admin", SqlDbType.Int)
                .Parameters("Admin").Direction = ParameterDirection.Input
                ' IIf turns each Boolean flag into 1 or 0 because these arguments are declared Int
                ' rather than Bit, so the procedure receives numeric flags.
                .Parameters("Admin").Value = IIf(user.Admin, 1, 0)

                .Parameters.Add("AccessAdmin", SqlDbType.Int)
                .Parameters("AccessAdmin").Direction = ParameterDirection.Input
                .Parameters("AccessAdmin").Value = IIf(user.AccessAdmin, 1, 0)

                .Parameters.Add("Status", SqlDbType.Int)
                .Parameters("Status").Direction = ParameterDirection.Input
                .Parameters("Status").Value = user.Status

                .Parameters.Add("FormsOnly", SqlDbType.Int)
                .Parameters("FormsOnly").Direction = ParameterDirection.Input
                .Parameters("FormsOnly").Value = IIf(user.FormsOnly, 1, 0)

                .Parameters.Add("ClipboardOnly", SqlDbType.Int)
                .Parameters("ClipboardOnly").Direction = ParameterDirection.Input
                .Parameters("ClipboardOnly").Value = IIf(user.ClipboardOnly, 1, 0)

                .Parameters.Add("ForcePassword", SqlDbType.Int)
                .Parameters("ForcePassword").Direction = ParameterDirection.Input
                .Parameters("ForcePassword").Value = IIf(user.ForcePassword, 1, 0)

                ' SmallDateTime covers only 1900-01-01 to 2079-06-06. A PasswordDate or
                ' PasswordExpires outside that range makes execution fail, and the failure is
                ' reported as User_Commit_Error.
                .Parameters.Add("PasswordDate", SqlDbType.SmallDateTime)
                .Parameters("PasswordDate").Direction = ParameterDirection.Input
                .Parameters("PasswordDate").Value = user.PasswordDate

                .Parameters.Add("UserTimeZone", SqlDbType.Int)
                .Parameters("UserTimeZone").Direction = ParameterDirection.Input
                .Parameters("UserTimeZone").Value = user.TimeZone

                .Parameters.Add("PasswordExpires", SqlDbType.SmallDateTime)
                .Parameters("PasswordExpires").Direction = ParameterDirection.Input
                .Parameters("PasswordExpires").Value = user.PasswordExpires

                .Parameters.Add("Hidden", SqlDbType.Int)
                .Parameters("Hidden").Direction = ParameterDirection.Input
                .Parameters("Hidden").Value = IIf(user.Hidden, 1, 0)

                .Parameters.Add("CustomURL", SqlDbType.VarChar, 250)
                .Parameters("CustomURL").Direction = ParameterDirection.Input
                .Parameters("CustomURL").Value = user.CustomURL

				.Parameters.Add("StartScreen", SqlDbType.Int)
				.Parameters("StartScreen").Direction = ParameterDirection.Input
				.Parameters("StartScreen").Value = user.StartScreen

				.Parameters.Add("OutOfOffice", SqlDbType.Int)
                .Parameters("OutOfOffice").Direction = ParameterDirection.Input
                .Parameters("OutOfOffice").Value = user.OutOfOffice

                .Parameters.Add("RMRights", SqlDbType.SmallInt, 100)
                .Parameters("RMRights").Direction = ParameterDirection.Input
                .Parameters("RMRights").Value = user.RecordManagementRights

                .Parameters.Add("LockRequest", SqlDbType.Int)
                .Parameters("LockRequest").Direction = ParameterDirection.Input
                .Parameters("LockRequest").Value = IIf(user.LockRequest, 1, 0)

                .Parameters.Add("Custom1", SqlDbType.VarChar, 250)
                .Parameters("Custom1").Direction = ParameterDirection.Input
                .Parameters("Custom1").Value = user.Custom1

                .Parameters.Add("Custom2", SqlDbType.VarChar, 250)
                .Parameters("Custom2").Direction = ParameterDirection.Input
                .Parameters("Custom2").Value = user.Custom2

                .Parameters.Add("Custom3", SqlDbType.VarChar, 250)
                .Parameters("Custom3").Direction = ParameterDirection.Input
                .Parameters("Custom3").Value = user.Custom3

                .Parameters.Add("Custom4", SqlDbType.VarChar, 250)
                .Parameters("Custom4").Direction = ParameterDirection.Input
                .Parameters("Custom4").Value = user.Custom4

                .Parameters.Add("Custom5", SqlDbType.VarChar, 250)
                .Parameters("Custom5").Direction = ParameterDirection.Input
                .Parameters("Custom5").Value = user.Custom5

                .Parameters.Add("Custom6", SqlDbType.VarChar, 250)
                .Parameters("Custom6").Direction = ParameterDirection.Input
                .Parameters("Custom6").Value = user.Custom6

                .Parameters.Add("DelegateUserID", SqlDbType.Int)
                .Parameters("DelegateUserID").Direction = ParameterDirection.Input
                .Parameters("DelegateUserID").Value = user.DelegateUserID

                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        ' As with the other saves, an existing UserID is kept and the returned row
                        ' is used only for a new user.
                        If user.UserID = 0 Then
                            user.UserID = CLng(MDataReader("UserID"))
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.User_Commit_Error, ex)
                End Try
            End With
        End Using

        ' These loops run only after a successful save, because a failure above has already
        ' thrown. For example, a new user's children holding 0 are updated to the freshly assigned
        ' UserID.
        For Each MExtendedProperty As ExtendedProperty In user.ExtendedProperties
            MExtendedProperty.OwnerID = user.UserID
        Next

        ' Requests, routed items and stamps are linked through their UserID property, while
        ' extended properties are linked through OwnerID.
        For Each MRequest As Request In user.Requests
            MRequest.UserID = user.UserID
        Next

        For Each MRoutedItem As RoutedItem In user.RoutedItems
            MRoutedItem.UserID = user.UserID
        Next

        ' Each child stamp gets this user's key, so its own save through SaveObjectItem_Stamp
        ' sends the correct UserID.
        For Each MStamp As Stamp In user.Stamps
            MStamp.UserID = user.UserID
        Next

        Return user.UserID
    End Function

    ''' <summary>
    ''' Stores a vendor with the same contact parameter names the user save uses, including
    ''' "UserName" for the vendor's name. It then propagates the VendorID to the vendor's extended
    ''' properties and routed items.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Vendor(ByVal vendor As Vendor) As Long
        ' Save the vendor to the database
        Using MCommand As New SqlClient.SqlCommand
            With MCommand
                .Connection = Me.MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Vendor_Save"

                .Parameters.Add("VendorID", SqlDbType.Int)
                .Parameters("VendorID").Direction = ParameterDirection.Input
                .Parameters("VendorID").Value = vendor.VendorID

                .Parameters.Add("UserName", SqlDbType.VarChar, 50)
                .Parameters("UserName").Direction = ParameterDirection.Input
                .Parameters("UserName").Value = vendor.Name

                .Parameters.Add("Email", SqlDbType.VarChar, 200)
                .Parameters("Email").Direction = ParameterDirection.Input
                .Parameters("Email").Value = vendor.Email

                .Parameters.Add("Contact", SqlDbType.VarChar, 50)
                .Parameters("Contact").Direction = ParameterDirection.Input
                .Parameters("Contact").Value = vendor.Contact

                .Parameters.Add("Address", SqlDbType.VarChar, 50)
                .Parameters("Address").Direction = ParameterDirection.Input
                .Parameters("Address").Value = vendor.Address1

                .Parameters.Add("Address2", SqlDbType.VarChar, 50)
                .Parameters("Address2").Direction = ParameterDirection.Input
                .Parameters("Address2").Value = vendor.Address2

                .Parameters.Add("City", SqlDbType.VarChar, 50)
                .Parameters("City").Direction = ParameterDirection.Input
                .Parameters("City").Value = vendor.City

                .Parameters.Add("State", SqlDbType.VarChar, 50)
                .Parameters("State").Direction = ParameterDirection.Input
                .Parameters("State").Value = vendor.State

                .Parameters.Add("Zip", SqlDbType.VarChar, 50)
                .Parameters("Zip").Direction = ParameterDirection.Input
                .Parameters("Zip").Value = vendor.Zip

                .Parameters.Add("Phone", SqlDbType.VarChar, 50)
                .Parameters("Phone").Direction = ParameterDirection.Input
                .Parameters("Phone").Value = vendor.Phone

                .Parameters.Add("Fax", SqlDbType.VarChar, 50)
                .Parameters("Fax").Direction = ParameterDirection.Input
                .Parameters("Fax").Value = vendor.Fax

                .Parameters.Add("Website", SqlDbType.VarChar, 100)
                .Parameters("Website").Direction = ParameterDirection.Input
                .Parameters("Website").Value = vendor.Website

                Try
                    Using MDataReader As SqlDataReader = .ExecuteReader()
                        MDataReader.Read()

                        If vendor.VendorID = 0 Then
                            ' The new vendor key is read from a result column named "UserID", so
                            ' the procedure must return its key under that name.
                            vendor.VendorID = CLng(MDataReader("UserID"))
                        End If
                    End Using
                Catch ex As Exception
                    ' Vendor failures are reported with the User_Commit_Error code, so callers
                    ' cannot tell them apart from user failures by code alone.
                    Throw New FBException(ErrorCodes.User_Commit_Error, ex)
                End Try
            End With
        End Using

        ' Routed items below take the vendor key through their UserID property, the same property
        ' used for user-owned routed items.
        For Each MExtendedProperty As ExtendedProperty In vendor.ExtendedProperties
            MExtendedProperty.OwnerID = vendor.VendorID
        Next

        For Each MRoutedItem As RoutedItem In vendor.RoutedItems
            MRoutedItem.UserID = vendor.VendorID
        Next

        ' Returns the existing key or the newly assigned one, after the children have been updated
        ' to match.
        Return vendor.VendorID
    End Function

#End Region

#End Region

End Class

End Namespace
