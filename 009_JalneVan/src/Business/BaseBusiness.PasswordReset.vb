Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Microsoft.VisualBasic.FileIO
Imports Aspose.Words
Imports Aspose.Words.Fields
Imports System.ComponentModel.DataAnnotations

Namespace Business
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog

#Region "Private Vars"
#End Region

#Region "Public Methods"
#Region "Login Methods"
        ''' <summary>
        ''' Logs the instance in as the given user ID without any credential check. The logged-in
        ''' flag is raised before the user is fetched, then Settings are filled and the license is
        ''' loaded for that session. The result is this same instance cast to Standard, so CType
        ''' throws InvalidCastException if the runtime type is another BaseBusiness subclass.
        ''' </summary>
        Public Function DoManualLogin(ByVal userID As Long) As JalneVan.Business.Standard
            m_LoggedIn = True
            Dim Usr As User = GetObjectItem(FBEnumerations.ObjectType.User, userID)
            m_LoggedInUser = Usr
            Me.GetCollection(Settings)
            LoadLicense()
            Return CType(Me, Standard)
        End Function

#End Region

#Region "Internal Methods"

        ''' <summary>
        ''' Expands the $$...$$ tokens in a field default value. Date and time tokens are always
        ''' replaced from the local clock, and $$DATETIME$$ and $$NOW$$ both take DateTime.Now's
        ''' default string form. User tokens are replaced only while LoggedIn is True; otherwise
        ''' they stay in the text literally. No token is a substring of another ("$$DATETIME$$" does
        ''' not contain "$$DATE$$"), so the order of replacements does not change the result.
        ''' </summary>
        Private Function SetFieldDefaults(ByVal DefaultValue As String) As String
            DefaultValue = Replace(DefaultValue, "$$DATE$$", DateTime.Now.ToShortDateString)
            DefaultValue = Replace(DefaultValue, "$$TIME$$", DateTime.Now.ToShortTimeString)
            DefaultValue = Replace(DefaultValue, "$$DATETIME$$", DateTime.Now)
            DefaultValue = Replace(DefaultValue, "$$NOW$$", DateTime.Now)
            ' $$USER$$ and $$USERNAME$$ both become the login name; only $$CONTACT$$ uses the
            ' display name.
            If LoggedIn = True Then
                DefaultValue = Replace(DefaultValue, "$$USERID$$", LoggedInUser.ID.ToString)
                DefaultValue = Replace(DefaultValue, "$$USER$$", LoggedInUser.Name)
                DefaultValue = Replace(DefaultValue, "$$USERNAME$$", LoggedInUser.Name)
                DefaultValue = Replace(DefaultValue, "$$CONTACT$$", LoggedInUser.DisplayName)
            End If
            Return DefaultValue
        End Function


#End Region

#Region "Reset Password methods"
        ''' <summary>
        ''' Forgot-password entry point. It passes the caller's request key and URL through with the
        ''' forgot-password subject and mail format, and returns the address the link was mailed to.
        ''' </summary>
        Public Function GenerateForgotPasswordLink(ByVal FBBusiness As Standard, UserName As String, ReqKey As String, ReqURL As String) As String
            Return GetResetPasswordLink(FBBusiness, UserName, ReqKey, ReqURL, "Forgot Password confirmation link", My.Resources.Forgot_Password_Mail_Format)
        End Function

        ''' <summary>
        ''' Shared engine for forgot-password and new-user mails. It decides whether the request is
        ''' allowed and which URL it came from, and requires that URL to be on the current request's
        ''' host. It then looks up the user by name and stores a fresh GUID under that user's
        ''' "Forgot_Password" extended property, reusing the row if one exists. Finally it mails a
        ''' link carrying the encrypted GUID. The instance's login state is borrowed for the lookups
        ''' and saves and put back afterwards. Every failure, including the validation ones,
        ''' surfaces as an FBException wrapping the original exception.
        ''' </summary>
        Private Function GetResetPasswordLink(ByVal FBBusiness As Standard, UserName As String, ReqKey As String, ReqURL As String, Subject As String, MessageFormat As String, Optional IsNewUserNotification As Boolean = False) As String
            Try
                Dim IsValidRequest = False
                Dim RequestingURL As String = String.Empty
                ' New-user notifications are valid by default and take the referrer as the base
                ' URL; they still have to pass the host check below.
                If IsNewUserNotification Then
                    IsValidRequest = True
                    RequestingURL = HttpContext.Current.Request.UrlReferrer.ToString()
                End If

                If ReqKey IsNot Nothing AndAlso ReqURL IsNot Nothing Then
                    ' The request key is a hexadecimal count of milliseconds since the Unix epoch;
                    ' a non-hex value makes Long.Parse throw, which the outer Catch wraps. For
                    ' example, "3E8" is 1000 ms, one second after the epoch, so its date is far
                    ' from today and the request is not marked valid.
                    Dim reqKeyIntVal As Long = Long.Parse(ReqKey, System.Globalization.NumberStyles.HexNumber)
                    Dim epochStart = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
                    Dim utcDateTime As DateTime = epochStart.AddMilliseconds(reqKeyIntVal)
                    Dim reqKeyDateTime As DateTime = utcDateTime.ToLocalTime()
                    ' The key's local calendar date is accepted if it equals the UTC date of
                    ' today, yesterday or tomorrow. The one-day slack either side covers the gap
                    ' between local and UTC calendar days, so the window is roughly three days
                    ' wide rather than an exact age limit.
                    If reqKeyDateTime.Date.Equals(DateTime.UtcNow.Date) OrElse reqKeyDateTime.Date.Equals(DateTime.UtcNow.Date.AddDays(1)) OrElse reqKeyDateTime.Date.Equals(DateTime.UtcNow.Date.AddDays(-1)) Then
                        IsValidRequest = True
                        RequestingURL = ReqURL
                    End If
                ElseIf HttpContext.Current.Request.UrlReferrer IsNot Nothing AndAlso (HttpContext.Current.Request.UrlReferrer.ToString().ToLower().Contains("logon.aspx") Or HttpContext.Current.Request.UrlReferrer.ToString().ToLower().Contains("logontab.aspx") Or HttpContext.Current.Request.UrlReferrer.ToString().ToLower().Contains("logonm.aspx")) Then
                    'This is Standalone request for reset password-- Only checking for logon pages and nothing else
                    IsValidRequest = True
                    ' Without a key and URL, only a referrer naming one of the three logon pages,
                    ' matched case-insensitively anywhere in the referrer string, makes the
                    ' request valid.
                    RequestingURL = HttpContext.Current.Request.UrlReferrer.ToString()
                End If
                ' Whichever path set the URL, it must be an absolute http or https URL on the
                ' current request's host, because the reset link is built from it below.
                If IsValidRequest AndAlso Not IsCurrentRequestHost(RequestingURL) Then
                    IsValidRequest = False
                End If
                If IsValidRequest Then
                    ' Login state is saved here and restored both after the property save and in
                    ' the Finally block, so it is put back on every exit from the inner Try.
                    Dim req_OrigUser As User = m_LoggedInUser
                    Dim req_OrigloggedIn As Boolean = m_LoggedIn
                    ' The instance is marked logged in for the duration of the user and property
                    ' lookups.
                    If m_LoggedIn = False Then m_LoggedIn = True
                    If FBBusiness.Settings.Filled = False Then
                        FBBusiness.Settings.Fill()
                    End If
                    Try
                    Using FBUsers As New UserCollection
                        FBBusiness.WireCollection(FBUsers)
                        FBUsers.Filter.Name = UserName
                        FBUsers.Fill()
                        Dim FBUser As New User
                        ' Only the first user returned by the name filter is used; no match falls
                        ' through to the "User Name is not valid" exception.
                        If FBUsers.Count > 0 Then
                            FBUser = FBUsers.Item(0)

                            ' A user without an email address cannot receive the link, so the
                            ' request stops before anything is stored.
                            If String.IsNullOrEmpty(FBUser.Email) Then
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Unable to reset password. Please contact a JalneVan Administrator for assistance."), Me)
                            End If

                            ' The target user becomes the logged-in user while the extended
                            ' property is saved, so the save runs under that user.
                            m_LoggedInUser = FBUser

                            ' The plain GUID is what gets stored, and the link carries its Triple
                            ' DES encryption. Validation later re-encrypts the stored GUID and
                            ' compares the result with the link value.
                            Dim key = Guid.NewGuid().ToString
                            Dim Vector = New UTF8Encoding().GetBytes("23456789")
                            Dim EncryptionKey = New UTF8Encoding().GetBytes("PLACEHOLDER-3DES-KEY-24B")
                            Dim objEncrypt As New cTripleDES(EncryptionKey, Vector)
                            Dim ReqKeyVal As String

                            Try
                                ' If encryption throws, the plain GUID becomes the link value; the
                                ' validation methods fall back the same way, so both sides still
                                ' agree.
                                ReqKeyVal = objEncrypt.Encrypt(key)
                            Catch e As Exception
                                ReqKeyVal = key
                            End Try

                            'Check if there is a duplicate/previously saved extended property existing , if so update that

                            FBBusiness.ExtendedProperties.Filter.PropertyKey = "Forgot_Password"
                            ' Filtering by user ID keeps at most one pending reset row per user.
                            ' That row is overwritten with the new GUID on every request, so only
                            ' the newest link matches.
                            FBBusiness.ExtendedProperties.Filter.KeyGroup1 = FBUser.ID
                            FBBusiness.ExtendedProperties.Fill()
                            Dim PropertySaved As Boolean = False
                            If FBBusiness.ExtendedProperties.Count > 0 Then
                                Dim EP As ExtendedProperty = FBBusiness.ExtendedProperties.Item(0)
                                EP.PropertyValue = key
                                EP.KeyGroup1 = FBUser.ID
                                EP.KeyGroup2 = FBUser.Name
                                EP.KeyGroup3 = If(String.IsNullOrEmpty(FBUser.DisplayName), FBUser.Name, FBUser.DisplayName)
                                EP.KeyGroup4 = FBUser.Email
                                ' The creation day is stored as MM/dd/yyyy text with no time part;
                                ' the expiry checks parse it back with the same pattern.
                                EP.KeyGroup5 = DateTime.Now.ToString("MM/dd/yyyy")
                                FBEvent_ExtPropOperation(EP)
                                PropertySaved = True
                            End If

                            ' With no existing row for this user, a new one is added to the
                            ' collection, wired to the business object and saved with the same
                            ' field layout as the update path.
                            If PropertySaved = False Then
                                Dim EP As ExtendedProperty = FBBusiness.ExtendedProperties.AddNew()
                                FBBusiness.WireObject(EP)
                                EP.PropertyKey = "Forgot_Password"
                                EP.PropertyValue = key
                                EP.KeyGroup1 = FBUser.ID
                                EP.KeyGroup2 = FBUser.Name
                                EP.KeyGroup3 = If(String.IsNullOrEmpty(FBUser.DisplayName), FBUser.Name, FBUser.DisplayName)
                                EP.KeyGroup4 = FBUser.Email
                                EP.KeyGroup5 = DateTime.Now.ToString("MM/dd/yyyy")
                                FBEvent_ExtPropOperation(EP)
                            End If

                            m_LoggedInUser = req_OrigUser
                            m_LoggedIn = req_OrigloggedIn


                            ' The reset URL is the requesting URL cut after its last slash, plus
                            ' the ResetPassword service path. A referrer ending in /app/Logon.aspx
                            ' therefore yields /app/Services/ResetPassword?id= followed by the
                            ' URL-encoded link value, on the same host.
                            Dim resetURL = RequestingURL.Substring(0, RequestingURL.LastIndexOf("/") + 1)
                            resetURL = resetURL & "Services/ResetPassword?id=" & HttpUtility.UrlEncode(ReqKeyVal)

                            ' The mail format receives today's short date as {0}, the display name
                            ' (or the login name when it is empty) as {1}, and the reset URL as
                            ' {2}.
                            FBBusiness.SendMail(FBUser.Email, Me.DoNotReplyEmailAddress, Subject,
                                            String.Format(MessageFormat, DateTime.Now.ToShortDateString(), If(String.IsNullOrEmpty(FBUser.DisplayName), FBUser.Name, FBUser.DisplayName), resetURL))

                            Return FBUser.Email
                        Else
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("User Name is not valid. Please enter a correct User Name."), Me)
                        End If
                    End Using
                    Finally
                        m_LoggedInUser = req_OrigUser
                        m_LoggedIn = req_OrigloggedIn
                    End Try
                Else
                    ' A request that failed the key, referrer or host checks is rejected without
                    ' touching any user data.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Unauthorized Request"), Me)
                End If
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try
        End Function

        ''' <summary>
        ''' Accepts only a non-empty absolute URL with an http or https scheme whose host equals the
        ''' current request's host, compared ignoring case. Outside an HTTP context there is no host
        ''' to compare with, so any well-formed http or https URL passes.
        ''' </summary>
        Private Function IsCurrentRequestHost(ByVal url As String) As Boolean
            Dim target As Uri = Nothing
            If String.IsNullOrEmpty(url) OrElse Not Uri.TryCreate(url, UriKind.Absolute, target) Then Return False
            If target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps Then Return False
            If HttpContext.Current Is Nothing Then Return True
            Return String.Equals(target.Host, HttpContext.Current.Request.Url.Host, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' New-user variant. It passes no request key or URL, so the referrer supplies the base
        ''' URL, and the mail uses the new-user subject and format.
        ''' </summary>
        Public Function GenerateNewUserNotificationLink(ByVal FBBusiness As Standard, UserName As String) As String
            Return GetResetPasswordLink(FBBusiness, UserName, Nothing, Nothing, "New User Notification", My.Resources.New_User_Notification_Mail_Format, True)
        End Function

        ''' <summary>
        ''' Checks a link value against every stored "Forgot_Password" property for users. On a
        ''' match that has not expired, it copies the stored login name and display name into the
        ''' caller's User and returns True, so User must already be an instance. An expired match
        ''' throws, and no match returns False. Only the logged-in flag is borrowed and restored;
        ''' the logged-in user is left alone.
        ''' </summary>
        Public Function ValidateFPUser(ByVal FBBusiness As Standard, ByVal Id As String, ByRef User As User) As Boolean
            If String.IsNullOrEmpty(Id) Then Throw New ArgumentNullException("Id")
            Dim req_OrigloggedIn As Boolean = m_LoggedIn
            Try
                If m_LoggedIn = False Then m_LoggedIn = True
                If FBBusiness.Settings.Filled = False Then
                    FBBusiness.Settings.Fill()
                End If

                Dim FBExtendedProperties As New ExtendedPropertyCollection
                FBBusiness.WireCollection(FBExtendedProperties)
                FBBusiness.ExtendedProperties.Filter.PropertyKey = "Forgot_Password"
                FBBusiness.ExtendedProperties.Filter.ObjectType = FBEnumerations.ObjectType.User
                FBBusiness.ExtendedProperties.Fill()

                ' Each stored GUID is re-encrypted with the same key and vector used when the link
                ' was made, so equal output means the link belongs to that row; rows that do not
                ' match are skipped.
                For Each EP As ExtendedProperty In FBBusiness.ExtendedProperties
                    Dim PropertyValue = EP.PropertyValue
                    Dim Vector = New UTF8Encoding().GetBytes("23456789")
                    Dim EncryptionKey = New UTF8Encoding().GetBytes("PLACEHOLDER-3DES-KEY-24B")
                    Dim objEncrypt As New cTripleDES(EncryptionKey, Vector)
                    Dim DecryptValue As String = Nothing

                    Try
                        DecryptValue = objEncrypt.Encrypt(PropertyValue)
                    Catch e As Exception
                        DecryptValue = PropertyValue
                    End Try
                    If DecryptValue = Id Then
                        'Check if resetpasswordLink has expired or not
                        If DateTime.ParseExact(EP.KeyGroup5, "MM/dd/yyyy", System.Globalization.CultureInfo.CurrentCulture).AddHours(24) > DateTime.Now Then
                            User.Name = EP.KeyGroup2
                            User.DisplayName = EP.KeyGroup3
                            m_LoggedIn = req_OrigloggedIn
                            Return True
                        Else
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Your password reset link has expired. Please initiate a new request."), Me)
                        End If
                    Else
                        Continue For
                    End If
                Next

                m_LoggedIn = req_OrigloggedIn
                Return False
            Catch ex As Exception
                m_LoggedIn = req_OrigloggedIn
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try
        End Function


        ''' <summary>
        ''' Completes a reset. It finds the user by name and refuses a new password equal to the
        ''' current one. It then checks that the link value matches that user's pending reset row
        ''' and has not expired, sets the password, deletes the row and mails a confirmation. It
        ''' returns False only when the user name is unknown. Every other failure restores the login
        ''' state and is rethrown as a plain Exception carrying just the message text.
        ''' </summary>
        Public Function ChangeFPUserPassword(ByVal FBBusiness As Standard, UserName As String, NewPassword As String, Id As String) As Boolean
            If String.IsNullOrEmpty(UserName) Then Throw New ArgumentNullException("UserName")
            If String.IsNullOrEmpty(NewPassword) Then Throw New ArgumentNullException("NewPassword")
            If String.IsNullOrEmpty(Id) Then Throw New ArgumentNullException("Id")
            Dim req_OrigUser As User = m_LoggedInUser
            Dim req_OrigloggedIn As Boolean = m_LoggedIn
            Try
                m_LoggedIn = True
                If FBBusiness.Settings.Filled = False Then
                    FBBusiness.Settings.Fill()
                End If
                Using FBUsers As New UserCollection
                    FBBusiness.WireCollection(FBUsers)
                    FBUsers.Filter.Name = UserName
                    FBUsers.Fill()

                    If FBUsers.Count > 0 Then
                        Dim FBUser As User = FBUsers.Item(0)
                        ' The target user is the acting user for CheckPassword, the password
                        ' change and the row deletion.
                        m_LoggedInUser = FBUser

                        If FBUser.CheckPassword(NewPassword) Then
                            Throw New Exception("Error changing password. Current Password and New Password are the same.")
                        End If

                        'Check if there is a duplicate/previously saved extended property existing , if so update that

                        FBBusiness.ExtendedProperties.Filter.PropertyKey = "Forgot_Password"
                        FBBusiness.ExtendedProperties.Filter.KeyGroup1 = FBUser.ID
                        FBBusiness.ExtendedProperties.Fill()

                        ' Unlike ValidateFPUser, only this user's row is consulted, so a link
                        ' issued for another user does not match here.
                        If FBBusiness.ExtendedProperties.Count > 0 Then
                            Dim EP As ExtendedProperty = FBBusiness.ExtendedProperties.Item(0)
                            Dim PropertyValue = EP.PropertyValue
                            Dim Vector = New UTF8Encoding().GetBytes("23456789")
                            Dim EncryptionKey = New UTF8Encoding().GetBytes("PLACEHOLDER-3DES-KEY-24B")
                            Dim objEncrypt As New cTripleDES(EncryptionKey, Vector)
                            Dim DecryptValue As String = Nothing

                            Try
                                DecryptValue = objEncrypt.Encrypt(PropertyValue)
                            Catch e As Exception
                                DecryptValue = PropertyValue
                            End Try

                            If DecryptValue = Id Then
                                'Check if resetpasswordLink has expired or not
                                If DateTime.Compare(DateTime.ParseExact(EP.KeyGroup5, "MM/dd/yyyy", System.Globalization.CultureInfo.CurrentCulture).AddHours(24), Date.Now) > 0 Then
                                    FBBusiness.SetPassword(FBUser, NewPassword)
                                    ' Deleting the row makes the link single-use. The confirmation
                                    ' mail then gets today's date as {0}, the display or login
                                    ' name as {1} and the system name as {2}.
                                    FBEvent_ExtPropOperation(FBBusiness.ExtendedProperties.Item(0), True)
                                    'to send password reset confirmation email to the user
                                    FBBusiness.SendMail(FBUser.Email, Me.DoNotReplyEmailAddress, Me.SystemName & " Password Reset Notification", String.Format(My.Resources.Forgot_Password_Notification_Mail, DateTime.Now.ToShortDateString(), If(String.IsNullOrEmpty(FBUser.DisplayName), FBUser.Name, FBUser.DisplayName), Me.SystemName))
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Your password reset link has expired. Please initiate a new request."), Me)
                                End If
                            Else
                                Throw New Exception("Could not reset your password. Please initiate a new request.")
                            End If
                        Else
                            Throw New Exception("Could not reset your password. Please initiate a new request.")
                        End If
                        ' These lines restore both fields on the success path; the Catch restores
                        ' them on failures.
                        m_LoggedIn = req_OrigloggedIn
                        m_LoggedInUser = req_OrigUser
                        Return True
                    Else
                        m_LoggedIn = req_OrigloggedIn
                        Return False
                    End If
                End Using
            Catch ex As Exception
                m_LoggedIn = req_OrigloggedIn
                m_LoggedInUser = req_OrigUser
                Throw New Exception(ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Removes the pending reset row for the user with the given ID, and does nothing if there
        ''' is no row. The delete runs with that user loaded as the logged-in user. The original
        ''' login state is restored on success, and also before any error is rethrown as an
        ''' FBException.
        ''' </summary>
        Public Sub DeleteFPExtendedProperty(ByVal FBBusiness As Standard, Id As Long)
            Dim req_OrigUser As User = m_LoggedInUser
            Dim req_OrigloggedIn As Boolean = m_LoggedIn
            Try
                ' The property lookup happens before the login flag is raised, so it runs under
                ' the caller's existing login state.
                FBBusiness.ExtendedProperties.Filter.PropertyKey = "Forgot_Password"
                FBBusiness.ExtendedProperties.Filter.KeyGroup1 = Id
                FBBusiness.ExtendedProperties.Fill()
                If FBBusiness.ExtendedProperties.Count > 0 Then
                    If m_LoggedIn = False Then m_LoggedIn = True
                    If FBBusiness.Settings.Filled = False Then
                        FBBusiness.Settings.Fill()
                    End If
                    Using FBUsers As New UserCollection
                        FBBusiness.WireCollection(FBUsers)
                    End Using
                    FBBusiness.Users.Filter.UserID = Id
                    FBBusiness.Users.Fill()

                    ' The first user returned for the ID becomes the acting user for the delete.
                    Dim FBUser As User = FBBusiness.Users.Item(0)

                    m_LoggedInUser = FBUser
                    FBEvent_ExtPropOperation(FBBusiness.ExtendedProperties.Item(0), True)
                    m_LoggedIn = req_OrigloggedIn
                    m_LoggedInUser = req_OrigUser
                End If
            Catch ex As Exception
                m_LoggedIn = req_OrigloggedIn
                m_LoggedInUser = req_OrigUser
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try
        End Sub

        ''' <summary>
        ''' Saves the extended property, or deletes it when IsDelete is True, wrapping any error in
        ''' an FBException tied to this instance. The reset methods use it both for create/update
        ''' and for the single-use removal.
        ''' </summary>
        Public Sub FBEvent_ExtPropOperation(ByRef ExtProp As ExtendedProperty, Optional IsDelete As Boolean = False)
            Try
                If IsDelete Then
                    ExtProp.Delete()
                Else
                    ExtProp.Save()
                End If
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try
        End Sub
#End Region

#Region "Add Eform Document"

        ''' <summary>
        ''' Builds a Document from submitted eform data. It fills in the divider, separator, name
        ''' and notes from the submission or the eform definition, then attaches the document to the
        ''' file. It merges the eform when the document has no content, saves it with its field data
        ''' and links an anonymous-form history record. Last, it routes the document when a route ID
        ''' is given. The returned document may be the instance MergeEform returned rather than the
        ''' one first created.
        ''' </summary>
        Private Function AddEformGetDocument(ByVal File As File, ByVal Eform As Eform, ByVal EFData As FBFunctions.HTML2EformData, ByVal RouteID As Long, ByVal anonFormHist As AnonFormHist, ByVal result As FBFunctions.HTML2EFormResult) As Document

            Dim doc As New Document

            doc.Extension = Eform.Extension
            doc.EformID = Eform.EformID
            doc.EformData = EFData.EformData

            Dim parsedDecValue As Decimal = Nothing
            Dim parsedDateValue As Date

            ' Fields whose name contains "date" (in any case) are converted to the database date
            ' format only when the value is not a decimal but is a date. So "0.99" stays as typed,
            ' while "3/4" fails Decimal.TryParse, parses as a date and is converted.
            For Each currentEformData As EformData In doc.EformData
                If (currentEformData.FieldName.ToString().ToLower().Contains("date") AndAlso Not String.IsNullOrEmpty(currentEformData.FieldValue)) Then
                    'So user can not add a date like .99 like currency fields..
                    If (Not Decimal.TryParse(currentEformData.FieldValue, parsedDecValue) AndAlso Date.TryParse(currentEformData.FieldValue, parsedDateValue)) Then
                        currentEformData.FieldValue = ConvertToDBDate(currentEformData.FieldValue)
                    End If
                End If
            Next

            doc.FullText = EFData.DocumentFullText
            If EFData.UserCreatedOverride > 0 Then doc.UserCreated = EFData.UserCreatedOverride
            Dim Proj As Project = GetObjectItem(FBEnumerations.ObjectType.Project, EFData.ProjectID)
            ' When no divider is supplied and the project requires one for an eform submission,
            ' the eform name is used, but only if the project has no default divider.
            If String.IsNullOrEmpty(EFData.Divider) Then
                If Proj IsNot Nothing Then
                    If Proj.DividerRequired = True Then
                        If EFData.EformID > 0 Then
                            Proj.Dividers.Fill()
                            Dim Div As Divider = Proj.Dividers.FindDefaultDivider()
                            If Div Is Nothing Then EFData.Divider = Eform.Name
                        End If
                    End If
                End If
            End If
            ' Separators get the same defaulting, which additionally requires separators to be
            ' enabled on the project.
            If String.IsNullOrEmpty(EFData.Separator) Then
                If Proj IsNot Nothing Then
                    If Proj.EnableSeparators = True Then
                        If Proj.SeparatorRequired = True Then
                            If EFData.EformID > 0 Then
                                Proj.Separators.Fill()
                                Dim Sep As Separator = Proj.Separators.FindDefaultSeparator()
                                If Sep Is Nothing Then EFData.Separator = Eform.Name
                            End If
                        End If
                    End If
                End If
            End If
            ' A submitted divider wins over the eform's own. "~" leaves the divider unset, and
            ' "$$DATE$$" (in any case) becomes today's date in database format.
            If Not String.IsNullOrEmpty(EFData.Divider) Then
                If (EFData.Divider <> "~") Then
                    If EFData.Divider.ToUpper = "$$DATE$$" Then
                        doc.Divider = ConvertToDBDate(Date.Today)
                    Else
                        doc.Divider = EFData.Divider
                    End If
                End If
            Else
                If Not String.IsNullOrEmpty(Eform.Divider) Then
                    If (Eform.Divider <> "~") Then
                        If Eform.Divider.ToUpper = "$$DATE$$" Then
                            doc.Divider = ConvertToDBDate(Date.Today)
                        Else
                            doc.Divider = Eform.Divider
                        End If
                    End If
                End If
            End If

            ' Separator precedence follows the divider rules: submission first, then eform; "~"
            ' leaves it unset and "$$DATE$$" gives today's date.
            If Not String.IsNullOrEmpty(EFData.Separator) Then
                If (EFData.Separator <> "~") Then
                    If EFData.Separator.ToUpper = "$$DATE$$" Then
                        doc.Separator = ConvertToDBDate(Date.Today)
                    Else
                        doc.Separator = EFData.Separator
                    End If
                End If
            Else
                If Not String.IsNullOrEmpty(Eform.Separator) Then
                    If (Eform.Separator <> "~") Then
                        If Eform.Separator.ToUpper = "$$DATE$$" Then
                            doc.Separator = ConvertToDBDate(Date.Today)
                        Else
                            doc.Separator = Eform.Separator
                        End If
                    End If
                End If
            End If
            ' ArchiveID and notes are copied only when they differ from their default or empty
            ' value; otherwise the document keeps its own.
            If Not EFData.ArchiveID = Nothing Then doc.ArchiveID = EFData.ArchiveID
            If Not EFData.DocNotes = String.Empty Then doc.Notes = EFData.DocNotes

            ' A web eform gets the name "e." plus the eform name when UseEformName is set and the
            ' name is non-empty, and an empty name otherwise. The submitted name is used only for
            ' other eforms.
            If Eform.IsWeb AndAlso Eform.Type = FBEnumerations.EformType.Web Then
                If (Eform.UseEformName AndAlso Not String.IsNullOrEmpty(Eform.Name)) Then
                    doc.Name = "e." + Eform.Name
                Else
                    doc.Name = String.Empty
                End If
            Else
                If Not EFData.Name = String.Empty Then doc.Name = EFData.Name
            End If

            ' File notes are appended to the existing notes rather than replacing them.
            If Not EFData.FileNotes = String.Empty Then File.Notes += EFData.FileNotes

            ' The document joins the file's collection before merging. On save it bypasses
            ' project-level routing; routing for this document is decided by the RouteID logic
            ' below instead.
            File.Documents.Add(doc)
            If (doc.BinaryData Is Nothing) Then doc = MergeEform(File, doc, Eform)
            doc.SaveStyle = FBEnumerations.DocumentSaveStyle.BypassProjectLevelRouting
            Dim docid As Long = SaveObjectItem(doc)
            ' Syncs the eform field values against the document after it has been saved.
            SyncCollection(doc.EformData, doc, FBEnumerations.SyncType.EFormData)
            ' The anonymous-form history is linked to a document only once; a record that already
            ' has a document ID is left unchanged.
            If anonFormHist IsNot Nothing AndAlso anonFormHist.DocumentID = 0 Then
                anonFormHist.DocumentID = docid
                SaveObjectItem(anonFormHist)
            End If

            If RouteID > 0 Then
                Dim currentRoute As Route = CType(GetObjectItem(FBEnumerations.ObjectType.Route, RouteID), Route)
                Dim rItem As RoutedItem = Nothing
                ' Regular and published-process routes use the route ID directly, and a process
                ' route is resolved to its highest published revision. Any other route type leaves
                ' rItem as Nothing, which is still passed to CheckEndRouting.
                Select Case currentRoute.RouteType
                    Case FBEnumerations.RouteType.Regular, FBEnumerations.RouteType.PublishedProcess
                        rItem = doc.Route(RouteID)
                    Case FBEnumerations.RouteType.Process
                        currentRoute.Revisions.Filter.LoadDiagram = False
                        currentRoute.Revisions.Fill()

                        If currentRoute.Revisions.Count > 0 Then
                            Dim publishedRevision As ProcessRouteRevision = Nothing
                            Dim testDecimal As Decimal
                            Dim maxVersion As Decimal = Nothing
                            ' Versions are compared as decimals parsed with the invariant culture,
                            ' so "1.2" beats "1.10". The maximum starts at zero, so a published
                            ' revision needs a version above 0 to be chosen; unpublished or
                            ' non-numeric versions are ignored.
                            For Each revision As ProcessRouteRevision In currentRoute.Revisions
                                If Decimal.TryParse(revision.FullVersion, System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, testDecimal) And revision.Published = True Then
                                    If testDecimal > maxVersion Then
                                        maxVersion = testDecimal
                                        publishedRevision = revision
                                    End If
                                End If
                            Next
                            If publishedRevision IsNot Nothing Then
                                rItem = doc.Route(publishedRevision.PublishedRouteID)
                            End If
                        End If
                End Select
                CheckEndRouting(rItem, result)
            End If
            Return doc
        End Function


#End Region

#End Region

#Region "Public Properties"
        ''' <summary>
        ''' Entry point to indicate if product is deployed as Cloud/ASP or not.
        ''' </summary>
        ''' <returns>True if ASP/Cloud else false.</returns>
        Public Function IsCloud() As Boolean
            ' Returns exactly what IsASP returns.
            Return IsASP()
        End Function

        ''' <summary>
        ''' Entry point to indicate if product is deployed as Cloud/ASP or not.
        ''' </summary>
        ''' <returns>True if ASP/Cloud else false.</returns>
        Public Function IsASP() As Boolean
            ' When the configuration came from App.Config, the check looks at the request URL;
            ' otherwise it looks at the data connection string. Either one counts if, after
            ' upper-casing, it contains any of the listed host fragments.
            If IsLocal Then
                'analyze the Current Request information to determine if it's Cloud or not.
                If Not IsNothing(HttpContext.Current) AndAlso Not String.IsNullOrEmpty(HttpContext.Current.Request.Url.ToString()) Then
                    Dim requestPath As String = HttpContext.Current.Request.Url.ToString().ToUpper()
                    If requestPath.Contains(".CLOUD-A.EXAMPLE") Or requestPath.Contains(".CLOUD-B.EXAMPLE") Or requestPath.Contains(".CLOUD-C.EXAMPLE") Or requestPath.Contains(".CLOUD-D.EXAMPLE") Or requestPath.Contains(".CLOUD-E.EXAMPLE") Or requestPath.Contains("PARTNER-F.EXAMPLE") Or requestPath.Contains("PARTNER-G.EXAMPLE") Or requestPath.Contains("PARTNER-H.EXAMPLE") Or requestPath.Contains("CLOUD-I.EXAMPLE") Or requestPath.Contains("PARTNER-J.EXAMPLE") Or requestPath.Contains("CLOUD-K.EXAMPLE") Or requestPath.Contains("PARTNER-L.EXAMPLE") Or requestPath.Contains("CUSTOMER-M.EXAMPLE") Then
                        Return True
                    End If
                End If
            Else
                If m_DataObject.Connection.ToUpper().Contains(".CLOUD-A.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains(".CLOUD-B.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains(".CLOUD-C.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains(".CLOUD-D.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains(".CLOUD-E.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("PARTNER-F.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("PARTNER-G.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("PARTNER-H.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("CLOUD-I.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("PARTNER-J.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("CLOUD-K.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("PARTNER-L.EXAMPLE") Or m_DataObject.Connection.ToUpper().Contains("CUSTOMER-M.EXAMPLE") Then
                    Return True
                End If
            End If

            'some apps pull power of the FB Web Hooks, but install in local mode only; still, they need to get the app as Web context. 
            'force to cloud mode by setting respective key.
            Try
                ' ForceCloud is reached only when no host fragment matched, so it can turn cloud
                ' mode on for a local install but cannot turn off a match. A non-Boolean value, or
                ' any exception while reading configuration, leaves the result False.
                If (Not System.Configuration.ConfigurationManager.AppSettings("ForceCloud") Is Nothing) Then
                    Dim parsedVal As Boolean = False
                    Dim forceCloudKeyVal As String = System.Configuration.ConfigurationManager.AppSettings("ForceCloud")
                    If Boolean.TryParse(forceCloudKeyVal, parsedVal) Then
                        Return parsedVal
                    End If
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        Public Function IsADEnabled() As Boolean
            ' Settings are filled on first use, and any UserDomain value that is non-blank after
            ' trimming counts as enabled.
            If Settings.Filled = False Then Settings.Fill()
            'Check if UserDomain is nothing return false else return true
            If Settings.GetPropertyValue("UserDomain") IsNot Nothing AndAlso Not Settings.GetPropertyValue("UserDomain").Trim().Length = 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the CloudFromEmail app setting, or an empty string when the key is missing or
        ''' empty.
        ''' </summary>
        Public Function CloudFromEmail() As String
            Dim sRetVal As String
            If Not System.Configuration.ConfigurationManager.AppSettings("CloudFromEmail") Is Nothing Then
                sRetVal = System.Configuration.ConfigurationManager.AppSettings("CloudFromEmail")
                If String.IsNullOrEmpty(sRetVal) Then
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If

            Return sRetVal
        End Function

        ''' <summary>
        ''' Entry point to indicate if current object is loaded locally from App.Config or remotely from web.config
        ''' </summary>
        ''' <returns>True if Standard() object created with App.Config; False if created with Web.Config. Returns False if no object is loaded at the start.</returns>
        Public ReadOnly Property [IsLocal]() As Boolean
            Get
                ' Reads the Local flag of the data object, so the data object must already exist.
                [IsLocal] = m_DataObject.Local
            End Get
        End Property

        Public Function IsRecycleBinEnabled() As Boolean
            ' Only the exact text "1" enables the recycle bin; values such as "true" or " 1" read
            ' as disabled.
            If Settings.Filled = False Then Settings.Fill()
            'Check if RecycleBin is set to 1, return true else return false
            If Settings.GetPropertyValue("RecycleBin") IsNot Nothing AndAlso (Settings.GetPropertyValue("RecycleBin") = "1") Then
                Return True
            End If
            Return False
        End Function

#End Region

    End Class
End Namespace
