Imports System.Management.Automation
Imports System.IO
Imports System.Configuration
Imports Core.Models.Enums
Imports JalneVan.Data
Imports JalneVan.Configuration
Imports JalneVan.Documents
Imports JalneVan.Encryption

Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements ILog
        Implements IDisposable

        ''' <summary>
        ''' Becomes True only when a login succeeds; the web branch of LoginAD sets it and can set
        ''' it back to False when the returned user ID matches no user record.
        ''' </summary>
        Public ReadOnly Property LoggedIn() As Boolean
            Get
                Return m_LoggedIn
            End Get
        End Property

        ''' <summary>
        ''' Forwards to the data object. With no data object the getter returns an empty string and
        ''' the setter does nothing, so a value set before the data object exists is lost.
        ''' </summary>
        Public Property RelativeDocRoot As String
            Get
                If m_DataObject Is Nothing Then
                    Return String.Empty
                Else
                    Return m_DataObject.RelativeDocRoot
                End If
            End Get
            Set(value As String)
                If m_DataObject IsNot Nothing Then
                    m_DataObject.RelativeDocRoot = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Holds whatever the caller assigns. GetIPAddress fills it by discovery only when it is
        ''' still null or empty.
        ''' </summary>
        Public Property IPAddress As String
            Get
                Return m_IPAddress
            End Get
            Set(value As String)
                m_IPAddress = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the hashtable behind every license property below. Each property looks up a
        ''' fixed key in it, and a missing key gives an empty string, zero or False rather than an
        ''' error.
        ''' </summary>
        Friend ReadOnly Property LicenseInfo() As Hashtable
            Get
                Return m_License
            End Get
        End Property

#Region " Automated Retention and Records Information "

        ''' <summary>
        ''' Each ARR property returns its backing list itself, not a copy, so a caller that adds or
        ''' removes types changes what every other caller sees.
        ''' </summary>
        Public ReadOnly Property ARRConditions As List(Of Type)
            Get
                Return m_ConditionTypes
            End Get
        End Property

        Public ReadOnly Property ARRTerms As List(Of Type)
            Get
                Return m_TermTypes
            End Get
        End Property

        Public ReadOnly Property ARRActions As List(Of Type)
            Get
                Return m_ActionTypes
            End Get
        End Property

        Public ReadOnly Property OEM_ARRTerms As List(Of Type)
            Get
                Return m_OEMTermTypes
            End Get
        End Property

        Public ReadOnly Property OEM_ARRActions As List(Of Type)
            Get
                Return m_OEMActionTypes
            End Get
        End Property

#End Region

        Public Property OCREngine As FBOCRA
            Get
                Return m_OCREngine
            End Get
            Set(value As FBOCRA)
                m_OCREngine = value
            End Set
        End Property

        ''' <summary>
        ''' Recomputed by GetSystemName on every read, not cached.
        ''' </summary>
        Public ReadOnly Property SystemName As String
            Get
                Return GetSystemName()
            End Get
        End Property

        ''' <summary>
        ''' Fills the settings collection on first use. The result is the first AdminEmails entry
        ''' before a semicolon, untrimmed: "first;second" gives "first". With no AdminEmails
        ''' setting, a fixed no-reply address is returned.
        ''' </summary>
        Public ReadOnly Property DoNotReplyEmailAddress As String
            Get
                If Not Me.Settings.Filled Then
                    GetCollection(Settings)
                End If
                Dim AdminEmails As String = Settings.GetPropertyValue("AdminEmails")
                If Not String.IsNullOrEmpty(AdminEmails) Then
                    Return AdminEmails.Split(";"c)(0)
                End If

                Return "donotreply@noreply.example"
            End Get
        End Property

        ''' <summary>
        ''' Both expiry values are read from fields set elsewhere and are not recalculated here.
        ''' </summary>
        Public ReadOnly Property LicenseExpirationDate As Date
            Get
                Return m_LicenseExpirationDate
            End Get
        End Property

        Public ReadOnly Property IsLicenseExpired As Boolean
            Get
                Return m_IsLicenseExpired
            End Get
        End Property

        ''' <summary>
        ''' The user-limit string properties return the raw license value as text, or an empty
        ''' string when the key is absent. Unlike the Long properties below, they do no numeric
        ''' parsing.
        ''' </summary>
        Public ReadOnly Property MaxGeneralUsers As String
            Get
                If m_License.ContainsKey("MaxGeneralUsers") Then
                    Return CStr(m_License("MaxGeneralUsers"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property MaxUsers As String
            Get
                If m_License.ContainsKey("MaxUsers") Then
                    Return CStr(m_License("MaxUsers"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property MaxSystemAdmin As String
            Get
                If m_License.ContainsKey("MaxSystemAdmin") Then
                    Return CStr(m_License("MaxSystemAdmin"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property MaxAccessAdmin As String
            Get
                If m_License.ContainsKey("MaxAccessAdmin") Then
                    Return CStr(m_License("MaxAccessAdmin"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseInstalledBy As String
            Get
                If m_License.ContainsKey("InstalledBy") Then
                    Return CStr(m_License("InstalledBy"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseCompanyName As String
            Get
                If m_License.ContainsKey("CompanyName") Then
                    Return CStr(m_License("CompanyName"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' The value is trimmed and upper-cased first, so "true", " 1 " and "-1" all enable the
        ''' feature; anything else is False.
        ''' </summary>
        Public ReadOnly Property LicenseEForms As Boolean
            Get
                If m_License.ContainsKey("EForms") Then
                    Return m_License("EForms").ToString.Trim.ToUpper = "TRUE" Or m_License("EForms").ToString.Trim.ToUpper = "1" Or m_License("EForms").ToString.Trim.ToUpper = "-1"
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The numeric limits share one convention. A numeric value is converted with CLng,
        ''' "UNLIMITED" in any case gives -1, and any other text or a missing key gives 0. For
        ''' example, "25" gives 25 and "Unlimited" gives -1. CLng rounds halves to even, so "2.5"
        ''' gives 2.
        ''' </summary>
        Public ReadOnly Property LicenseMaxCount As Long
            Get
                If m_License.ContainsKey("LicenseCount") Then
                    If IsNumeric(m_License("LicenseCount")) Then
                        Return CLng(m_License("LicenseCount"))
                    ElseIf m_License("LicenseCount").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseMaxDocuments As Long
            Get
                If m_License.ContainsKey("MaxDocuments") Then
                    If IsNumeric(m_License("MaxDocuments")) Then
                        Return CLng(m_License("MaxDocuments"))
                    ElseIf m_License("MaxDocuments").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseMaxFiles As Long
            Get
                If m_License.ContainsKey("MaxFiles") Then
                    If IsNumeric(m_License("MaxFiles")) Then
                        Return CLng(m_License("MaxFiles"))
                    ElseIf m_License("MaxFiles").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseMaxProjects As Long
            Get
                If m_License.ContainsKey("MaxProjects") Then
                    If IsNumeric(m_License("MaxProjects")) Then
                        Return CLng(m_License("MaxProjects"))
                    ElseIf m_License("MaxProjects").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads the same "Users" key as ConcurrentLicenseUsers, so the two properties always
        ''' return the same value.
        ''' </summary>
        Public ReadOnly Property LicenseMaxUsers As Long
            Get
                If m_License.ContainsKey("Users") Then
                    If IsNumeric(m_License("Users")) Then
                        Return CLng(m_License("Users"))
                    ElseIf m_License("Users").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseWorkFlow As Boolean
            Get
                If m_License.ContainsKey("Workflow") Then
                    Return m_License("Workflow").ToString.Trim.ToUpper = "TRUE" Or m_License("Workflow").ToString.Trim.ToUpper = "1" Or m_License("Workflow").ToString.Trim.ToUpper = "-1"
                Else
                    Return False
                End If
            End Get
        End Property

        Public ReadOnly Property LicenseAutomation As Boolean
            Get
                If m_License.ContainsKey("BusinessAutomation") Then
                    Return m_License("BusinessAutomation").ToString.Trim.ToUpper = "TRUE" Or m_License("BusinessAutomation").ToString.Trim.ToUpper = "1" Or m_License("BusinessAutomation").ToString.Trim.ToUpper = "-1"
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Only the text "TRUE", in any case and with surrounding spaces, enables records
        ''' management; "1" and "-1" are not accepted here, unlike the other feature flags.
        ''' </summary>
        Public ReadOnly Property LicenseRecordsManagement As Boolean
            Get
                If m_License.ContainsKey("RecordsManagement") Then
                    Return m_License("RecordsManagement").ToString.Trim.ToUpper = "TRUE"
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns True regardless of the license contents.
        ''' </summary>
        Public ReadOnly Property LicenseIntelligence As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property ConcurrentLicenseUsers As Long
            Get
                If m_License.ContainsKey("Users") Then
                    If IsNumeric(m_License("Users")) Then
                        Return CLng(m_License("Users"))
                    ElseIf m_License("Users").ToString.ToUpper = "UNLIMITED" Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property ConcurrentLicenseMachineName As String
            Get
                If m_License.ContainsKey("ConcurrentLicenseMachineName") Then
                    Return CStr(m_License("ConcurrentLicenseMachineName"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property ConcurrentLicenseInstallLocation As String
            Get
                If m_License.ContainsKey("ConcurrentLicenseInstallLocation") Then
                    Return CStr(m_License("ConcurrentLicenseInstallLocation"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' Opens the connection only when it is not already open, and closes it in Finally only
        ''' when OpenConnection reported True. A connection the caller already had open is left
        ''' open. Any failure is rethrown wrapped in an FBException.
        ''' </summary>
        Public Function LicenseSummary() As String
            Dim CloseConn As Boolean = False
            If Not m_DataObject.IsOpen Then
                CloseConn = m_DataObject.OpenConnection()
            End If
            Dim Summary As String = String.Empty
            Try
                Summary = m_DataObject.LicenseSummary()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            Finally
                If CloseConn Then
                    m_DataObject.CloseConnection()
                End If
            End Try
            Return Summary
        End Function

        ''' <summary>
        ''' Uses the same open-if-needed and close-only-what-was-opened pattern as LicenseSummary,
        ''' delegating to the data object's shorter summary.
        ''' </summary>
        Public Function LicenseSummarySmall() As String
            Dim CloseConn As Boolean = False
            If Not m_DataObject.IsOpen Then
                CloseConn = m_DataObject.OpenConnection()
            End If
            Dim Summary As String = String.Empty
            Try
                Summary = m_DataObject.LicenseSummarySmall()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            Finally
                If CloseConn Then
                    m_DataObject.CloseConnection()
                End If
            End Try
            Return Summary
        End Function

        ''' <summary>
        ''' Headers apply only to a Web data object, and only when Code equals the fixed code
        ''' string; a wrong code returns False. Any other data object returns True without doing
        ''' anything.
        ''' </summary>
        Public Function AddRequestHeader(ByVal name As String, ByVal value As String, ByVal Code As String) As Boolean
            Dim Result As Boolean = False
            If TypeOf m_DataObject Is Web Then
                If Code = "YOUR_REQUEST_HEADER_CODE" Then
                    Result = (CType(m_DataObject, Web)).AddRequestHeader(name, value, Code)
                End If
            Else
                Return True
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Passes the header to the Web data object without a code check. For any other data object
        ''' it reports True as if the header were added.
        ''' </summary>
        Public Function AddRequestHeader(ByVal name As String, ByVal value As String) As Boolean
            If TypeOf m_DataObject Is Web Then
                Return (CType(m_DataObject, Web)).AddRequestHeader(name, value)
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' For a non-web connection this returns explanatory text, not an empty string.
        ''' </summary>
        Public Function WebURL() As String
            If TypeOf m_DataObject Is Web Then
                Return m_DataObject.SourceUrl
            Else
                Return "Not a web connection"
            End If
        End Function

        ''' <summary>
        ''' Reads the WebAPIURL key from appSettings. When the key is missing or empty, an
        ''' instruction message is returned in place of a URL.
        ''' </summary>
        Public Function WebAPIURL() As String
            Dim APIURL As String = ConfigurationManager.AppSettings("WebAPIURL")
            If Not String.IsNullOrEmpty(APIURL) Then
                Return APIURL
            Else
                Return "Web API URL not found. Add a key to the 'appSettings' node called 'WebAPIURL' with the correct URL."
            End If
        End Function

        ''' <summary>
        ''' Only the exact setting value "1" counts. The settings collection is not filled here, so
        ''' it must already be filled for a true result.
        ''' </summary>
        Public Function IsDocumentBasedSystem() As Boolean
            Return Settings.GetPropertyValue("IsDocumentBasedView") = "1"
        End Function

        ''' <summary>
        ''' Compares the connection text case-insensitively after trimming, and also requires the
        ''' logged-in user's ID to match.
        ''' </summary>
        Public Function ValidateConnection(ByVal Connection As String, ByVal UserID As Long) As Boolean
            If m_DataObject.Connection.ToUpper.Trim = Connection.ToUpper.Trim And UserID = LoggedInUser.ID Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Both the site URL and the session ID are compared trimmed and upper-cased, so
        ''' differences in case or spacing do not fail the match.
        ''' </summary>
        Public Function ValidateConnection(ByVal SiteURL As String, ByVal SessionID As String) As Boolean
            If m_DataObject.Connection.ToUpper.Trim = SiteURL.ToUpper.Trim And m_DataObject.SessionId.ToUpper.Trim = SessionID.ToUpper.Trim Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' AndAlso short-circuits, so a missing data object returns False before any of its members
        ''' are read.
        ''' </summary>
        Public Function ValidateConnection(ByVal SiteURL As String, ByVal SessionID As String, ByVal UserID As Long) As Boolean
            If m_DataObject IsNot Nothing AndAlso m_DataObject.Connection.ToUpper.Trim = SiteURL.ToUpper.Trim AndAlso m_DataObject.SessionId.ToUpper.Trim = SessionID.ToUpper.Trim AndAlso UserID = LoggedInUser.ID Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Closes only a connection that is open and local. In every other case it returns False
        ''' without closing.
        ''' </summary>
        Public Function CloseConnection() As Boolean
            If m_DataObject.IsOpen And m_DataObject.Local Then
                Return m_DataObject.CloseConnection()
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Function to log into active directory. If flags are set within the default settings to allow ad users to automatically login then no user name or password should be required
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Logging in with AD will return a new users ID on every log in due to the way AD users are added.</remarks>
        Public Function LoginAD() As Long
            ' An empty sender makes the overload below look the user up in Active Directory, not
            ' decode a passed token.
            Return LoginAD(String.Empty)
        End Function

        Public Function LoginAD(ByVal Sender As String) As Long
            'this should log in the logged in AD user by default update the ad user settings page to have a flag
            'for automatic log in and if set and no parameters are passed then login using directory entry information
            'possible other setting for use with login screen if no login is not desired.
            Dim ADUserName As String = String.Empty
            Dim ADDomainName As String = String.Empty

            ' A failure to fill settings is only reported through the Status event. The method
            ' continues, and the domain list may then end up empty.
            RaiseEvent Status("Filling Settings")
            Try
                If Not Me.Settings.Filled Then
                    Me.Settings.Fill()
                End If
            Catch ex As Exception
                RaiseEvent Status(ex.Message)
            End Try

            RaiseEvent Status("Getting Domain")
            Try
                RaiseEvent Status("Domain String = '" & Me.Settings.GetPropertyValue("UserDomain") & "'")
                ' The UserDomain setting holds domains separated by "|". Each entry is trimmed and
                ' upper-cased and empty entries are skipped, so " sales|HQ|" yields SALES and HQ.
                ' The list is cleared first so earlier calls leave nothing behind.
                Dim arrADDomains() As String = Settings.GetPropertyValue("UserDomain").Split("|"c)
                m_ADAllowedDomains.Clear()
                For i As Integer = 0 To arrADDomains.Length - 1
                    If arrADDomains(i).ToUpper.Trim <> String.Empty Then
                        RaiseEvent Status("Allowed Domain: " & arrADDomains(i).ToUpper.Trim)
                        m_ADAllowedDomains.Add(arrADDomains(i).ToUpper.Trim)
                    End If
                Next
            Catch ex As Exception
                RaiseEvent Status(ex.Message)
            End Try

            If Sender = String.Empty Then
                'if no sender info is given then create a sender by looking in active directory this will only be used when
                'automatically attempting to log in with the AD credentials
                Dim FBAD As New ActiveDirectory
                Try
                    'set AD values
                    FBAD.ADPath = m_ADPath
                    FBAD.ADUserName = m_ADUser
                    FBAD.ADPassWord = m_ADPassWord
                    'try to get name
                    ADUserName = FBAD.GetADNickName
                    ADDomainName = FBAD.GetDomain
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
                Dim TDES As New TripleDES
                Dim B As Byte() = TDES.EncryptString(ADDomainName & "\" & ADUserName)
                Sender = FBFunctions.ByteToBase64(B)
            Else
                Dim TDES As New TripleDES
                Try
                    Sender = TDES.DecryptString(FBFunctions.Base64ToByte(Sender))
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try

                If Not Sender.Contains("\") Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Sender does not have the correct formatting"), Me)
                End If
                ADDomainName = Sender.Substring(0, Sender.IndexOf("\"))
                ADUserName = Sender.Substring(Sender.IndexOf("\") + 1)
            End If

            If ADUserName = String.Empty Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not get username from logged in user [" & ADDomainName & "\" & ADUserName & "]"), Me)
            End If

            RaiseEvent Status("Current Domain: " & ADDomainName)
            RaiseEvent Status("Current User: " & ADUserName)

            If ADDomainName = String.Empty Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not get Domain from logged in user"), Me)
            End If

            ' An empty allowed list rejects every domain. Otherwise the domain must match one
            ' entry after trimming and upper-casing, so "sales" matches SALES.
            If m_ADAllowedDomains.Count = 0 Or Not m_ADAllowedDomains.Contains(ADDomainName.ToUpper.Trim) Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not validate domain name [" & ADDomainName & "\" & ADUserName & "]"), Me)
            End If
            ' The flag is set before either login path and is not reset in this method.
            m_LoggingInWithAD = True
            RaiseEvent Status("Sending user to normal login")
            If TypeOf m_DataObject Is Web Then
                'logging in through the web browser requires the user to have sent the correct headers with the correct values
                'this way is straight forward logging in with the user name that is passed to the web server via the headers
                'domain name could be validated on the server.
                Dim AD_UserID As Long = 0
                AD_UserID = (CType(m_DataObject, Web)).LoginAd(Sender)
                If Not AD_UserID = 0 Then
                    m_LoggedIn = True
                    'find out the user object and set the logged in user
                    'Logged in user as object that is returned is not the proper object type.
                    'the reference should be converted to an actual user object.
                    'post login events need to be hit.
                    Dim FBUsers As New UserCollection
                    ' Loads the user record by the ID the server returned, so the logged-in user
                    ' is a full local User object.
                    WireCollection(FBUsers)
                    FBUsers.Filter.UserID = AD_UserID
                    FBUsers.Fill()
                    If FBUsers.Count > 0 Then
                        ' The previous user object is wired and unlocked before it is replaced.
                        ' The new user has its parent cleared, its collections wired, and is
                        ' locked before the after-login event is raised.
                        WireObject(m_LoggedInUser)
                        m_LoggedInUser.m_Locked = False
                        m_LoggedInUser = FBUsers(0)
                        m_LoggedInUser.m_Parent = Nothing

                        m_LoggedInUser.WireCollections()
                        m_LoggedInUser.Lock()
                        RaiseEvent FBEvent_After_Login(Me)
                    Else
                        ' When no user record matches, the login flag is cleared, but the server's
                        ' user ID is still returned below.
                        m_LoggedIn = False
                    End If
                End If
                Return AD_UserID
            Else
                ' Non-web connections go through the normal Login with the AD user name and a
                ' fixed literal password in place of a real one.
                Return Login(ADUserName, "LDAP123", String.Empty)
            End If
        End Function

        ''' <summary>
        ''' Caches the discovered address in m_IPAddress so discovery runs only once per instance. A
        ''' discovery failure returns an empty string and leaves the field unset, so the next call
        ''' tries again.
        ''' </summary>
        Private Function GetIPAddress() As String
            Try
                If String.IsNullOrEmpty(m_IPAddress) Then
                    m_IPAddress = FBFunctions.DiscoverIP
                    Return m_IPAddress
                Else
                    Return m_IPAddress
                End If
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Filters the user's extended properties to the ByPassEmailChecks key. It updates the
        ''' first match, or adds one when none exists, then saves, so repeated calls keep a single
        ''' property. The filter stays set on the collection after the call.
        ''' </summary>
        Public Sub BypassEmailCheckForUser(FBUser As User)
            FBUser.ExtendedProperties.Filter.PropertyKey = "ByPassEmailChecks"
            FBUser.ExtendedProperties.Fill()
            Dim ExtProp As ExtendedProperty
            If FBUser.ExtendedProperties.Count > 0 Then
                ExtProp = FBUser.ExtendedProperties(0)
                ExtProp.PropertyValue = "ByPassEmailChecks"
            Else
                ExtProp = FBUser.ExtendedProperties.AddNew()
                ExtProp.PropertyKey = "ByPassEmailChecks"
                ExtProp.PropertyValue = "ByPassEmailChecks"
            End If
            ExtProp.Save()
        End Sub

        ''' <summary>
        ''' Marks only the first matching property for deletion and syncs the collection. Any
        ''' further duplicates with the same key stay, and a user without the property is left
        ''' untouched.
        ''' </summary>
        Public Sub RemoveEmailBypassCheckCapForUser(FBUser As User)
            Dim ExtProp As New ExtendedProperty
            FBUser.ExtendedProperties.Filter.PropertyKey = "ByPassEmailChecks"
            FBUser.ExtendedProperties.Fill()
            If FBUser.ExtendedProperties.Count > 0 Then
                FBUser.ExtendedProperties.Item(0).SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
                FBUser.ExtendedProperties.Sync()
            End If
        End Sub

        ''' <summary>
        ''' Returns the total that ADSyncAdmin reports across every path and admin group. The audit
        ''' entry is written before any work, so it is recorded even when the sync later fails.
        ''' </summary>
        Public Function ADSyncAdmins(ByVal ADPath As String) As Integer
            Dim SyncCount As Integer = 0
            Dim ADPaths As New List(Of String)
            LogActivityAudit(1, FBEnumerations.ObjectType.ADSyncAdmins, LoggedInUser.UserID, Now, FBEnumerations.ChangeLogType.ADSync)
            RaiseEvent Status("Filling Settings")
            Try
                ' Settings fill errors are ignored here, and the ADPath setting read below then
                ' decides whether the method can go on.
                If Not Settings.Filled Then
                    Settings.Fill()
                End If
            Catch ex As Exception
            End Try

            Try
                ' The stored AD path is replaced by the trimmed, upper-cased setting on every
                ' call, even when a path argument is given.
                m_ADPath = Settings.GetPropertyValue("ADPath").Trim.ToUpper
                If Not String.IsNullOrEmpty(ADPath) Then
                    ADPaths.AddRange(ADPath.Split("|"c))
                ElseIf m_ADPath.Contains("|") Then
                    ADPaths.AddRange(m_ADPath.Split("|"c))
                Else
                    ADPaths.Add(m_ADPath)
                End If
                For Each ADPathItem As String In ADPaths
                    RaiseEvent Status("Getting AD Path" & ADPathItem)
                    ADPath = ADPathItem
                    RaiseEvent Status("ADPath: " & ADPath)
                    Dim FBAD As New ActiveDirectory
                    FBAD.ADPath = ADPath
                    Dim ADGroup As System.DirectoryServices.DirectoryEntry = Nothing
                    RaiseEvent Status("Finding Admin groups in AD Path - " & ADPathItem)
                    For Each GroupName As String In ADAdminGroups
                        ADGroup = Nothing
                        ' A group that cannot be found is logged with a timestamp ID and skipped,
                        ' so one missing group does not stop the rest of the sync.
                        Try
                            ADGroup = FBAD.FindADGroup(GroupName)
                        Catch ex As Exception
                            LogException(FBEnumerations.ErrorCodes.Error_None, ex, ex.StackTrace, Now.ToString("MMddyyyyHHmmssfff"))
                        End Try
                        If ADGroup IsNot Nothing Then
                            SyncCount += ADSyncAdmin(ADGroup)
                        End If
                    Next
                Next
            Catch ex As Exception
                ' Any other failure, such as a missing ADPath setting, ends the whole sync wrapped
                ' in an FBException, and admins synced before the error are not reported in a
                ' count.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try
            Return SyncCount
        End Function

    End Class

End Namespace
