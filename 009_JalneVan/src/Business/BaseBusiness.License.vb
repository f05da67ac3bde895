Namespace Business
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog

#Region " Constructor"
        ''' <summary>
        ''' Creates the business collections (Standard wires them after this), the caches, the rule
        ''' type lists and the demo licence values. Nobody is logged in: LoggedInUser is an empty
        ''' User until Login replaces it.
        ''' </summary>
        Public Sub New()
            m_License = New Hashtable
            m_BusinessLevelBypassList = New List(Of String)
            m_LoggedInUser = New User
            m_CacheTable = New FBHashTable_Objects
            m_MaxFileCacheCount = 50
            m_HashAlgorithm = System.Security.Cryptography.SHA256.Create()
            m_CacheTypes = New List(Of FBEnumerations.ObjectType)
            m_LocalCachedAppliedGroupsCollection = New List(Of CachedAppliedGroup)
            m_LocalCachedProjectLinksDatasets = New FBHashTable_Objects
            m_ConditionTypes = New List(Of Type)
            m_ActionTypes = New List(Of Type)
            m_TermTypes = New List(Of Type)
            m_OEMTermTypes = New List(Of Type)
            m_OEMActionTypes = New List(Of Type)
            ADAdminGroups = New List(Of String)
            MaskFormatList = New Dictionary(Of String, String)
            SetFBDateMaskValues()

            AutomationProcesses = New RouteCollection
            Dashboards = New DashboardCollection
            DevKeys = New DevKeyCollection
            DocLocations = New DocLocationCollection
            Groups = New GroupCollection
            Monitors = New MonitorCollection
            Plugins = New PluginCollection
            Projects = New ProjectCollection
            Reports = New ReportCollection
            Scopes = New ScopeCollection
            Settings = New SettingCollection
            Servers = New ServerCollection
            ServerGroups = New ServerGroupCollection
            Stamps = New StampCollection
            Users = New UserCollection
            Vendors = New VendorCollection
            Widgets = New WidgetCollection
            FileRelations = New FileRelationCollection
            ScheduledJobs = New ScheduledJobCollection
            ExtendedProperties = New ExtendedPropertyCollection
            Integrations = New Integration.IntegrationCollection
            SecurityHeaders = New SecurityHeaderCollection
            IPAddressRanges = New IPAddressRangeCollection
        End Sub
#End Region

#Region "License"
        ''' <summary>
        ''' Loads the licence code stored in the setting "License" into the licence values. The code
        ''' is checked the same way ApplyLicense checks it: it must hold one "$$FBL$$" marker, its
        ''' payload must decrypt and its signature must verify against the licence public key. The
        ''' payload is a list of Name=value pairs separated by spaces (values URL-encoded), as in
        ''' LicenseSummary. Without a valid code the demo values of SetLicenseDefault stay and the
        ''' result is False.
        ''' </summary>
        Friend Function LoadLicense() As Boolean
            SetLicenseDefault()
            Dim LicenseCode As String = String.Empty
            Try
                If Not Settings.Filled Then Settings.Fill()
                LicenseCode = Settings.GetPropertyValue("License")
            Catch ex As Exception
                Return False
            End Try
            If String.IsNullOrEmpty(LicenseCode) Then Return False

            Dim info As String() = Split(LicenseCode.Trim, "$$FBL$$")
            If info.Length <> 2 Then Return False
            Dim DecryptedLicense As String
            Try
                Dim td As New Encryption.TripleDES
                td.IV = "<LICENSE_IV>"
                td.Key = "<LICENSE_KEY>"
                DecryptedLicense = td.DecryptString(System.Convert.FromBase64String(info(1)))

                Dim rsaEncrypt As New System.Security.Cryptography.RSACryptoServiceProvider()
                rsaEncrypt.FromXmlString("<RSAKeyValue><Modulus>3OI7GJ16s7vE7zNH402REkzRUTlw3PmUhEuOw6U8XpbcPO3Gelvmo2Dqz9F5bXyADD7fgxuJsPgn1ZIgmK075CX6at4LeKQmF+WHpeSdyjksNp1dV2LgitiYSKgCEj2iLYg/XoaDVXJdrKTebMJeOkDAKyqZDPUWp+GUbpPXO00=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>")
                Dim FormatterEnc As New System.Security.Cryptography.RSAPKCS1SignatureDeformatter(rsaEncrypt)
                FormatterEnc.SetHashAlgorithm("SHA1")
                Dim chkData As Byte() = (New System.Security.Cryptography.SHA1Managed).ComputeHash(System.Text.Encoding.UTF8.GetBytes(info(1)))
                If Not FormatterEnc.VerifySignature(chkData, System.Convert.FromBase64String(info(0))) Then Return False
            Catch ex As Exception
                Return False
            End Try

            Dim Values As New Hashtable
            For Each Pair As String In DecryptedLicense.Split(New Char() {" "c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim i As Integer = Pair.IndexOf("="c)
                If i > 0 Then Values(Pair.Substring(0, i)) = System.Web.HttpUtility.UrlDecode(Pair.Substring(i + 1))
            Next
            If Not Values.ContainsKey("DBName") OrElse Not Values.ContainsKey("Instance") Then Return False
            For Each Key As String In Values.Keys
                m_License(Key) = Values(Key)
            Next
            Return True
        End Function

        ''' <summary>
        ''' The expiry date of a licence (its "ExpirationDate" value), written in the invariant
        ''' culture or as yyyyMMdd. Throws when the text is no date; callers then fall back to the
        ''' demo licence.
        ''' </summary>
        Friend Function GetLicenseExpirationDate(ByVal LicExpirationDate As String) As DateTime
            Dim d As DateTime
            If DateTime.TryParseExact(LicExpirationDate.Trim, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return DateTime.Parse(LicExpirationDate.Trim, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Refuses to add NewItems more tracked files when that would pass the licence's file
        ''' limit (MaxFiles; UNLIMITED is -1). The count in use comes from the data object's licence
        ''' summary. FBEvent_After_LicenseCheck reports the count and the limit.
        ''' </summary>
        Friend Sub LicenseCheck(ByVal NewItems As Long)
            Dim Allowed As Long = LicenseMaxFiles
            If Allowed = -1 Then Return
            Dim Used As Long = GetFileTrackingCount()
            RaiseEvent FBEvent_After_LicenseCheck(FBEnumerations.ObjectType.File, Used + NewItems, Allowed)
            If Used + NewItems > Allowed Then
                Throw New FBException(FBEnumerations.ErrorCodes.Security_License_Limits_Exceeded, New Exception("The licence allows " & Allowed & " files."), Me)
            End If
        End Sub

        ''' <summary>
        ''' Licence state for the settings screen: Unlicensed without a valid licence code,
        ''' LicenseExpired past its expiry date, else LicensedButInvalidValidation, since only the
        ''' validation service (ValidateLicense) can confirm an installation. Detail says why.
        ''' </summary>
        Public Function LicenseLevel(ByRef Detail As String, ByVal LicenseCode As String) As FBEnumerations.SystemLicenseLevel
            If Not LoadLicense() Then
                Detail = "No valid licence is installed."
                Return FBEnumerations.SystemLicenseLevel.Unlicensed
            End If
            If m_License.ContainsKey("ExpirationDate") Then
                Try
                    If DateTime.Now >= GetLicenseExpirationDate(CStr(m_License("ExpirationDate"))) Then
                        Detail = "The licence has expired."
                        Return FBEnumerations.SystemLicenseLevel.LicenseExpired
                    End If
                Catch ex As Exception
                    Detail = "The licence expiry date cannot be read."
                    Return FBEnumerations.SystemLicenseLevel.LicensedButInvalidValidation
                End Try
            End If
            Detail = "The installation has not been validated."
            Return FBEnumerations.SystemLicenseLevel.LicensedButInvalidValidation
        End Function

        Public Function GetLicenseValidationExpiresString() As String
            Return "Validation required"
        End Function

        ''' <summary>
        ''' Documents in the data object, from its licence summary (as GetErrorCount reads errors).
        ''' </summary>
        Public Function GetDocumentCount() As Long
            Dim td As New Encryption.TripleDES
            td.IV = "<license-iv>"
            td.Key = "<license-key>"
            Dim Summary As String = td.DecryptString(System.Convert.FromBase64String(m_DataObject.LicenseSummary))
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Summary, "(?:^|\s)DocCount=(\d+)")
            If Not m.Success Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Error reading Document Count.  Possible version mismatch."), Me)
            Return CLng(m.Groups(1).Value)
        End Function

        ''' <summary>
        ''' Asks the validation service to validate this installation's licence. Message and
        ''' Detail carry its answer; any failure to reach it is a refusal with its message.
        ''' </summary>
        Public Function ValidateLicense(ByRef Message As String, ByRef Detail As String) As Boolean
            Try
                Dim SQLDatabase As String = String.Empty
                Dim SQLInstance As String = String.Empty
                SQLDatabaseAndInstance(SQLDatabase, SQLInstance)
                Dim Hash As String = Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, Settings.GetPropertyValue("License"))
                Dim Service As New ValidateService.ValidateService()
                Return Service.ValidateCheck73(Message, Detail, Hash, DateTime.Now, VersionNumber(), SQLInstance, 0, 0, 0, 0, 0, CInt(LicenseMaxUsers), 0, SQLDatabase)
            Catch ex As Exception
                Message = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Sends the customer details for a licence the validation service could not match.
        ''' </summary>
        Public Function ValidateLicenseNoMatch(ByRef Message As String, ByVal License As String, ByVal ClientName As String, ByVal ContactFirstName As String, ByVal ContactLastName As String,
                                               ByVal ContactEmail As String, ByVal ContactPhone As String, ByVal PurchaseReseller As String, ByVal PurchaseDate As Date) As Boolean
            Try
                Dim Service As New ValidateService.ValidateService()
                Return Service.RecordNoMatch(Message, Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, License), 0, ClientName, ContactFirstName, ContactLastName, ContactEmail, ContactPhone, PurchaseReseller, PurchaseDate)
            Catch ex As Exception
                Message = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' After a SQL Server login: a licence holds only for the database and instance it was
        ''' issued to (as ApplyLicense checks). A loaded licence for another one is dropped for the
        ''' demo values.
        ''' </summary>
        Private Sub Validation()
            If Not m_License.ContainsKey("DBName") OrElse Not m_License.ContainsKey("Instance") Then Return
            Dim SQLDatabase As String = String.Empty
            Dim SQLInstance As String = String.Empty
            SQLDatabaseAndInstance(SQLDatabase, SQLInstance)
            If CStr(m_License("DBName")) <> SQLDatabase OrElse CStr(m_License("Instance")) <> SQLInstance Then
                SetLicenseDefault()
            End If
        End Sub

        ''' <summary>
        ''' The database and server instance of a SQL Server connection, upper case as in
        ''' LicenseSummarySmall; both empty for other data objects. A licence is bound to these.
        ''' </summary>
        Public Sub SQLDatabaseAndInstance(ByRef SQLDatabase As String, ByRef SQLInstance As String)
            SQLDatabase = String.Empty
            SQLInstance = String.Empty
            If TypeOf m_DataObject Is JalneVan.Data.SQL Then
                Dim csb As New System.Data.SqlClient.SqlConnectionStringBuilder(m_DataObject.Connection)
                SQLDatabase = csb.InitialCatalog.ToUpper
                SQLInstance = csb.DataSource.ToUpper
            End If
        End Sub
#End Region

#Region "PowerShell"
        ''' <summary>
        ''' A command pipeline of Script on the rule runspace (psRunSpace), run by Invoke.
        ''' </summary>
        Private Function CreatePipeline(ByVal Script As String) As System.Management.Automation.PowerShell
            Dim ps As System.Management.Automation.PowerShell = System.Management.Automation.PowerShell.Create()
            ps.Runspace = psRunSpace
            Return ps.AddScript(Script)
        End Function
#End Region

    End Class
End Namespace
