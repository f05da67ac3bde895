#If RDP = "ON" Or ES <> "ON" Then
Imports System.Collections.Generic
Imports JalneVan.Business
Imports JalneVan.Data
Imports System.ServiceModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Data
Imports System.Reflection
Imports Newtonsoft.Json
Imports System.Web
Imports JalneVan.Data.JalneVanContext

Namespace Business
Partial Public MustInherit Class BaseBusiness
	Implements IDisposable
	Implements ILog

#Region "Events"


#End Region

#Region "Private Members"
#End Region

#Region "Public Objects"
#End Region
#Region "Login/Logout"


	''' <summary>
	''' Authenticates a user against the JalneVan database.
	''' </summary>
	''' <param name="UserName">The JalneVan user name.</param>
	''' <param name="Password">The JalneVan user password.</param>
	''' <param name="GUID">If Guid is passed in for User information. Validate against the password and do not require the user name.</param>
	''' <returns>Returns the UserID or 0 (zero) if the user has failed authentication.</returns>
	Public Function Login(ByVal UserName As String, ByVal Password As String, ByVal GUID As String, ByVal Activity As String) As Long
		'-- Validate that both arguments are passed in.
		If (UserName Is Nothing Or Password Is Nothing) Then
			' Only UserName and Password are checked here; GUID and Activity are used later
			' without a null check.
			Throw New ArgumentNullException("Null UserName or Password")
		End If
		' The logged-in flag is cleared first so that any failed attempt leaves the object logged
		' out. UserID stays 0 unless a user row is found.
		m_LoggedIn = False
		Dim UserID As Long = 0
		' Sets TLS 1.2 for the whole process, so any outgoing connection made by the later steps
		' uses it.
		Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
		' A password equal to this literal, ignoring case, is accepted only when the AD login flag
		' was set beforehand or Activity is "SSO"; otherwise the failure is logged and the call
		' throws.
		If Password.ToUpper = "LDAP123" Then
			If Not m_LoggingInWithAD And Activity <> "SSO" Then
				m_LoggingInWithAD = False
				LoginError(UserName)
				Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Login not allowed"), Me)
			End If
		End If
		' The AD flag is reset on every call, so it covers a single Login attempt only.
		m_LoggingInWithAD = False
		' WasClosed records whether this call opened the connection, so the exit paths below close
		' it only in that case.
		Dim WasClosed As Boolean = False
		If Not m_DataObject.IsOpen Then
			WasClosed = m_DataObject.OpenConnection
		End If
		' Settings must be filled before the license is loaded and the encryption values are read
		' from them.
		If Not Me.Settings.Filled Then
			Me.Settings.Fill()
		End If

		' The license is reset to its defaults before loading, so values from an earlier load do
		' not carry over if this load supplies fewer of them.
		SetLicenseDefault()
		RaiseEvent FBEvent_Before_LoadLicense(Me)
		LoadLicense()
		RaiseEvent FBEvent_After_LoadLicense(Me)

		If m_DataObject.Local Then
			WireCollection(DevKeys)
			DevKeys.Fill()
		End If

		' Encryption settings apply only to a local data object. If reading any of them fails,
		' encryption falls back to None.
		If m_DataObject.Local Then
			Try
				m_DataObject.EncryptionType = Settings.GetPropertyValue("EncryptionType")
				m_DataObject.EncryptionKey = Settings.GetPropertyValue("EncryptionKey")
				m_DataObject.EncryptionIv = Settings.GetPropertyValue("EncryptionIV")
			Catch ex As Exception
				m_DataObject.EncryptionType = FBEnumerations.EncryptionType.None
				'Ignoring, probably cause FSP is not installed
			End Try
		End If

		Dim ds As DataSet
		Dim dsCurrent As DataSet
		Try
			Dim IsWebSession = False

			If (m_DataObject.Local And Activity = "WEB") Or Activity.ToUpper.Contains("CONNECT") Then
				If HttpContext.Current IsNot Nothing Then
					If ConcurrentLicenseUsers <> -1 AndAlso ConcurrentLicenseUsers <> 0 Then
						If Not String.IsNullOrEmpty(ConcurrentLicenseMachineName) AndAlso Not String.IsNullOrEmpty(ConcurrentLicenseInstallLocation) Then
							Dim strURL As String = HttpContext.Current.Request.Url.ToString.ToUpper
							If HttpContext.Current IsNot Nothing Then
								If strURL.Contains("HTTP://") OrElse strURL.Contains("HTTPS://") Then
									If (strURL.Contains("/LOGON.ASPX") OrElse strURL.Contains("/LOGONTAB.ASPX") OrElse strURL.Contains("/LOGONM.ASPX")) OrElse strURL.Contains("JALNEVAN.SVC") Then
										' If IsASP is true, the session counts as a web session
										' with no machine check. Otherwise the server name must
										' appear inside the licensed machine name, and the
										' application path must match the install location
										' ignoring case once its trailing backslash is trimmed
										' ("C:\app\" matches "C:\APP"). Any other case throws.
										If IsASP() Then
											IsWebSession = True
										Else
											If ConcurrentLicenseMachineName.ToUpper.Contains(HttpContext.Current.Server.MachineName.ToUpper) _
											AndAlso ConcurrentLicenseInstallLocation.ToUpper = HttpContext.Current.Request.PhysicalApplicationPath.TrimEnd("\"c).ToUpper Then
												IsWebSession = True
											Else
												Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Server_Not_Verified, New Exception("Login Failed - Invalid License."), Me)
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If

			RaiseEvent FBEvent_Before_Login(Me)

			Dim Users As New UserCollection
			Users.m_Parent = Me
			' An empty GUID means a name/password login sent with the client IP. A GUID login
			' passes only the GUID.
			If GUID = String.Empty Then
				Dim IPAddress As String = GetIPAddress()
				ds = m_DataObject.LoginUser(UserName, Password, IPAddress, Activity)
			Else
				ds = m_DataObject.LoginUser(GUID)
			End If
			Users.Populate(ds)

			' An empty result throws FBException, which the handler below logs and rethrows.
			If Users.Count <= 0 Then
				Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("User not found"), Me)
			End If
			' The previous user is unlocked before being replaced. The new user is detached from
			' the temporary collection, wired and locked.
			m_LoggedInUser.m_Locked = False
			m_LoggedInUser = Users(0)
			m_LoggedInUser.m_Parent = Nothing
			m_LoggedInUser.WireCollections()
			m_LoggedInUser.Lock()
			UserID = m_LoggedInUser.ID
			If Not Me.Settings.Filled Then
				Me.Settings.Fill()
			End If

			' Any failure while copying these limits is swallowed, so missing settings leave those
			' entries unset.
			Try
				m_License.Add("MaxSystemAdmin", Me.Settings.GetPropertyValue("MaxSystemAdmin"))
				m_License.Add("MaxAccessAdmin", Me.Settings.GetPropertyValue("MaxAccessAdmin"))
				m_License.Add("MaxGeneralUsers", Me.Settings.GetPropertyValue("MaxGeneralUsers"))
				m_License.Add("MaxUsers", Me.Settings.GetPropertyValue("MaxUsers"))
			Catch ex As Exception
				'Ignoring, probably cause FSP is not installed
			End Try

			' The expiry check runs only for a local data object. A date of 1 Jan 1990 counts as
			' no expiry. If parsing fails, the license defaults are restored and LicSupportedDate
			' stays at DateTime.MinValue, which the comparison treats as already past.
			If m_DataObject.Local Then
				Dim LicSupportedDate As DateTime = DateTime.MinValue
				Dim LicExpirationDate As String = String.Empty

				If m_License.ContainsKey("ExpirationDate") Then
					LicExpirationDate = m_License("ExpirationDate")
				End If

				If LicExpirationDate <> String.Empty Then
					Try
						LicSupportedDate = GetLicenseExpirationDate(LicExpirationDate)
					Catch ex As Exception
						SetLicenseDefault()
					End Try

					If DateTime.Now >= LicSupportedDate And Not (LicSupportedDate.Year = 1990 And LicSupportedDate.Day = 1 And LicSupportedDate.Month = 1) Then
						' An expired license still admits an admin whose Activity is
						' "UPDATELICENSE". Every other user is refused, with m_IsLicenseExpired
						' set.
						If m_LoggedInUser.Admin AndAlso Not Activity.ToUpper.Equals("UPDATELICENSE") Then
							m_IsLicenseExpired = True
							Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Expired_IsAdmin, New Exception("Login Failed - License Expired."), Me)
						ElseIf Not m_LoggedInUser.Admin Then
							m_IsLicenseExpired = True
							Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Expired_NonAdmin, New Exception("Login Failed - License Expired. Please contact the system administrator to renew the license."), Me)
						End If
					End If
				End If

				'Check if Named User License is exceeded.
				If Not m_LoggedInUser.Name.ToUpper.Equals("ESUSER") Then
					' The named-user limit applies when any of the four limit settings is
					' non-blank.
					If MaxAccessAdmin.Trim.Length > 0 Or MaxSystemAdmin.Trim.Length > 0 Or MaxGeneralUsers.Trim.Length > 0 Or MaxUsers.Trim.Length > 0 Then
						If TypeOf m_DataObject Is SQL Then
							Dim cmd As New SqlCommand
							Dim conn As New SqlConnection(m_DataObject.Connection)
							Try
								If conn.State = ConnectionState.Closed Then
									conn.Open()
								End If

								cmd.Connection = conn
								cmd.CommandType = CommandType.Text

								' Only the first matching branch builds a query, in the order
								' system admin, access admin, general users, all users. The query
								' returns the first N active users of that category by ascending
								' UserID, and the user passes only if their ID is among them.
								' Example: with MaxGeneralUsers "3" and general users 5, 8, 12 and
								' 20, user 20 is rejected.
								If m_LoggedInUser.Admin AndAlso MaxSystemAdmin.Trim.Length > 0 Then
									cmd.CommandText = "SELECT TOP (@MaxCount) UserID FROM Users WHERE Status=1 AND Location=0 AND Admin=1 ORDER BY UserID ASC"
									cmd.Parameters.AddWithValue("@MaxCount", MaxSystemAdmin.Trim)
								ElseIf m_LoggedInUser.AccessAdmin AndAlso MaxAccessAdmin.Trim.Length > 0 Then
									cmd.CommandText = "SELECT TOP (@MaxCount) UserID FROM Users WHERE Status=1 AND Location=0 AND AccessAdmin=1 ORDER BY UserID ASC"
									cmd.Parameters.AddWithValue("@MaxCount", MaxAccessAdmin.Trim)
								ElseIf MaxGeneralUsers.Trim.Length > 0 Then
									cmd.CommandText = "SELECT TOP (@MaxCount) UserID FROM Users WHERE Status=1 AND Location=0 AND AccessAdmin=0 AND Admin=0 ORDER BY UserID ASC"
									cmd.Parameters.AddWithValue("@MaxCount", MaxGeneralUsers.Trim)
								ElseIf MaxUsers.Trim.Length > 0 Then
									cmd.CommandText = "SELECT TOP (@MaxCount) UserID FROM Users WHERE Status=1 AND Location=0 ORDER BY UserID ASC"
									cmd.Parameters.AddWithValue("@MaxCount", MaxUsers.Trim)
								End If

								' If no branch matched, CommandText is still empty and the limit
								' check is skipped.
								If cmd.CommandText.Trim.Length > 0 Then
									Dim da As New SqlDataAdapter
									da.SelectCommand = cmd

									Dim dsLicense As New DataSet
									da.Fill(dsLicense)

									Dim isAllowed As Boolean = False
									If dsLicense.Tables(0).Rows.Count > 0 Then
										For Each dr As DataRow In dsLicense.Tables(0).Rows
											If dr("UserID").ToString = UserID.ToString Then
												isAllowed = True
												Exit For
											End If
										Next
									End If

									If Not isAllowed Then
										m_LoggedIn = False
										' When MaxUsers is set, the user-limit error code is
										' reported whichever category query actually ran.
										If MaxUsers.Trim.Length > 0 Then
											Throw New FBException(FBEnumerations.ErrorCodes.Securtiy_License_User_Limit_Exceeded, New Exception("Named User License limit check. User limit exceeded."), Me)
										ElseIf m_LoggedInUser.Admin Then
											Throw New FBException(FBEnumerations.ErrorCodes.Securtiy_License_SystemAdmin_Limit_Exceeded, New Exception("Named User License limit check. System Admin limit exceeded."), Me)
										ElseIf m_LoggedInUser.AccessAdmin Then
											Throw New FBException(FBEnumerations.ErrorCodes.Securtiy_License_AccessAdmin_Limit_Exceeded, New Exception("Named User License limit check. Access Admin limit exceeded."), Me)
										Else
											Throw New FBException(FBEnumerations.ErrorCodes.Securtiy_License_GeneralUser_Limit_Exceeded, New Exception("Named User License limit check. General User limit exceeded."), Me)
										End If
									End If
								End If
							Catch ex As Exception
								Throw ex
							Finally
								' The connection opened just for the limit query is closed here,
								' on success or failure.
								If conn.State = ConnectionState.Open Then
									conn.Close()
									conn.Dispose()
									conn = Nothing
								End If
							End Try
						End If
					End If
				End If
			End If
			If Not ds Is Nothing Then
				' The login result is expected to carry at least five tables: table 4 holds
				' groups, table 3 projects and table 2 group-project links. Each is copied into
				' its own DataSet, since a DataTable can belong to only one DataSet. Marking the
				' collections filled keeps them from being loaded again.
				If ds.Tables.Count >= 5 Then
					dsCurrent = New DataSet
					dsCurrent.Tables.Add(ds.Tables(4).Copy)
					CountDataSet(dsCurrent)
					m_LoggedInUser.Groups.Populate(dsCurrent)
					m_LoggedInUser.Groups.SetFilled(True)
					dsCurrent = New DataSet
					dsCurrent.Tables.Add(ds.Tables(3).Copy)
					CountDataSet(dsCurrent)
					m_LoggedInUser.Projects.Populate(dsCurrent)
					m_LoggedInUser.Projects.SetFilled(True)

					' For each group, link rows whose GroupID parses and matches are resolved to
					' one of the user's loaded projects. Links to projects not in the user's list
					' are dropped.
					For Each g As Group In m_LoggedInUser.Groups
						For Each dr As DataRow In ds.Tables(2).Rows
							Dim GroupID As Long
							If Long.TryParse(dr("GroupID").ToString, GroupID) Then
								If GroupID = g.GroupID Then
									Dim ProjectID As Long = dr("ProjectID")
									Dim p As Project = m_LoggedInUser.Projects.OfType(Of Project).Where(Function(proj As Project) proj.ProjectID = ProjectID).FirstOrDefault
									If p IsNot Nothing Then
										g.Projects.Add(p)
									End If
								End If
							End If
						Next
						g.Projects.SetFilled(True)
					Next
				End If
			End If

			RaiseEvent FBEvent_After_Login(Me)

			' The password is kept only once a user ID exists. An inactive user is logged out on
			' the server and UserID becomes 0 (Nothing for Long), and Login returns that 0 without
			' throwing.
			If (UserID > 0) Then
				m_Password = Password
				m_LoggedIn = True
				If Not m_LoggedInUser.Active Then
					LoginError(UserName)
					m_Password = String.Empty
					m_LoggedIn = False
					UserID = Nothing
					m_DataObject.Logout(LoggedInUser.FBGUID)
				Else
					' The user is wired and locked again after WireObject attaches it to this
					' object.
					WireObject(m_LoggedInUser)
					m_LoggedInUser.WireCollections()

					m_LoggedInUser.Lock()
					' Failures in the settings refresh or the date-mask setup are ignored and do
					' not fail the login.
					Try
						Settings.Fill()
						SetFBDateMaskValues()
					Catch ex As Exception
					End Try

					'Concurrent License
					If GUID = "" Then
						' The concurrent check covers only password logins detected as web
						' sessions on SQL. When the session count exceeds the limit, this session
						' is logged out by its GUID and the call throws, with an admin-specific
						' code for admins.
						If IsWebSession Then
							Dim ConcurrentLicenseSessionCount As Long = ConcurrentLicenseUsers

							If TypeOf m_DataObject Is SQL Then
								Dim sqlData As SQL = m_DataObject
								Dim sessionCount As Integer = sqlData.GetSessionCount(ConcurrentLicenseSessionCount)

								If sessionCount > ConcurrentLicenseUsers Then
									'Logout
									sqlData.LogoutSession(LoggedInUser.FBGUID)

									If LoggedInUser.Admin Then
										Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Concurrent_Login_Limit_Exceeded_IsAdmin, New Exception("Login Failed � Concurrent User Limit Exceeded."), Me)
									Else
										Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Concurrent_Login_Limit_Exceeded, New Exception("Login Failed � Concurrent User Limit Exceeded."), Me)
									End If

								End If
							End If


						End If
					End If
					'End  Concurrent License
				End If
			Else
				LoginError(UserName)
			End If
		Catch ex As NonLoggableException
			' NonLoggableException is logged but not rethrown, so execution continues past the
			' block and Login returns the current UserID.
			LoginError(UserName)
			If WasClosed Then
				m_DataObject.CloseConnection()
			End If
		Catch ex As FBException
			LoginError(UserName)
			If WasClosed Then
				m_DataObject.CloseConnection()
			End If
			Throw ex
		Catch ex As Exception
			' A message of exactly "90000" skips the error log. Everything else is wrapped in a
			' "Login Error" exception that keeps the original as inner.
			If Not ex.Message.Equals("90000") Then
				LoginError(UserName)
			End If

			If WasClosed Then
				m_DataObject.CloseConnection()
			End If
			Throw New Exception("Login Error", ex)
		End Try

		If WasClosed Then
			m_DataObject.CloseConnection()
		End If

		' These steps run on every path that did not throw, including the inactive-user case.
		SetDefaultARRTypes()

		If TypeOf m_DataObject Is SQL Then
			Validation()
		End If

		' Security headers and IP ranges are loaded only once per object, guarded by their Filled
		' flags.
		If SecurityHeaders.Filled = False Then
			WireCollection(SecurityHeaders)
			SecurityHeaders.Fill()
			SetSecurityHeaderCookie()
		End If

		If IPAddressRanges.Filled = False Then
			WireCollection(IPAddressRanges)
			IPAddressRanges.Fill()
		End If

		Return UserID
	End Function


	''' <summary>
	''' Logout the current user.
	''' </summary>
	''' <remarks>
	''' The user will have to log in again in order to use the JalneVan 'Business' object.
	''' </remarks>
	Public Overridable Sub Logout()
		' A server-side logout failure is ignored so that the local state below is still cleared.
		Try
			m_DataObject.Logout(m_LoggedInUser.FBGUID)
		Catch ex As Exception
		End Try
		m_LoggedIn = False
		m_LoggedInUser = New User
		m_Password = String.Empty
		' The cached collections are cleared so that the next login reloads them for the new user.
		Me.AutomationProcesses.Clear()
		Me.CacheTable.Clear()
		Me.Dashboards.Clear()
		Me.DevKeys.Clear()
		Me.DocLocations.Clear()
		Me.Groups.Clear()
		Me.Monitors.Clear()
		Me.Projects.Clear()
		Me.Reports.Clear()
		Me.Scopes.Clear()
		Me.Settings.Clear()
		Me.Stamps.Clear()
		Me.Users.Clear()
		Me.Widgets.Clear()
		Me.FileRelations.Clear()
		Me.ScheduledJobs.Clear()

		m_DataObject.CloseConnection()
	End Sub
	''' <summary>
	''' With no HTTP response or no security headers, no cookie is written.
	''' </summary>
	Public Sub SetSecurityHeaderCookie()
		If IsNothing(HttpContext.Current) OrElse IsNothing(HttpContext.Current.Response) Then
			Return
		End If
		If IsNothing(SecurityHeaders) OrElse SecurityHeaders.Count = 0 Then
			Return
		End If
		Dim h As New Dictionary(Of String, KeyValuePair(Of String, String))

		'Loop through only response headers
		For Each header As SecurityHeader In SecurityHeaders.Cast(Of SecurityHeader).Where(Function(sh) sh.Type.Equals(FBEnumerations.SecurityHeaderType.Response))
			' When several headers share a name, only the first one is kept.
			If Not h.Any(Function(c) c.Key = header.Name) Then
				' The hash covers the ASCII bytes of name & "_FB_" & value. BitConverter formats
				' it as hyphen-separated hex pairs such as "0A-1B-…".
				Dim hash As Byte() = m_HashAlgorithm.ComputeHash(System.Text.Encoding.ASCII.GetBytes(header.Name & "_FB_" & header.Value))
				Dim strHash As String = BitConverter.ToString(hash)
				Dim Value As New KeyValuePair(Of String, String)(header.Value, strHash)
				h.Add(header.Name, Value)
			End If
		Next
		' Any pending response cookie of this name is removed before a new one is built.
		If HttpContext.Current.Response.Cookies.AllKeys.Contains("FB_ResponseHeaders") Then
			HttpContext.Current.Response.Cookies.Remove("FB_ResponseHeaders")
		End If
		Dim secCookie As HttpCookie = HttpContext.Current.Response.Cookies.Get("FB_ResponseHeaders")

		If IsNothing(secCookie) Then
			secCookie = New HttpCookie("FB_ResponseHeaders")
			secCookie.HttpOnly = True
		End If
		' The name-to-(value, hash) map is serialized to JSON and URL-encoded, so it can be stored
		' as a single cookie value.
		secCookie.Value = HttpUtility.UrlEncode(JsonConvert.SerializeObject(h))
		HttpContext.Current.Request.Cookies.Set(secCookie)
	End Sub

	Public Sub RestoreSecurityHeaders()
		' Headers are filled first so that every existing row is present to be marked for
		' deletion. The three defaults below replace them when Sync writes the changes.
		SecurityHeaders.Fill()
		Dim h As SecurityHeader
		For Each item As SecurityHeader In SecurityHeaders
			item.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
		Next

		h = SecurityHeaders.AddNew()
		With h
			.Name = "X-XSS-Protection"
			.Value = "1; mode=block"
			.Type = FBEnumerations.SecurityHeaderType.Response
		End With
		Dim h1 As SecurityHeader = SecurityHeaders.AddNew
		With h1
			.Name = "X-Content-Type-Options"
			.Value = "nosniff"
			.Type = FBEnumerations.SecurityHeaderType.Response
		End With

		Dim h2 As SecurityHeader = SecurityHeaders.AddNew
		With h2
			.Name = "Strict-Transport-Security"
			.Value = "max-age=31536000; includeSubDomains"
			.Type = FBEnumerations.SecurityHeaderType.Response
		End With
		SecurityHeaders.Sync()
	End Sub

	Public Function VersionNumber() As String
		' The version returned is the version of the assembly containing this code.
		Dim Assemblies As Assembly = Assembly.GetExecutingAssembly
		Dim AssemName As AssemblyName = Assemblies.GetName
		Return AssemName.Version.ToString
	End Function

#End Region



End Class

End Namespace
#End If
