' Validates the numeric and encryption entries on the Settings form, then copies each on-screen
' value into MyControl.Settings as a string. It also updates the web polling extended property,
' sets the scopes' active flags, and sets the projects' FBDrive and search portal flags, saving
' each scope and project. The steps run in a fixed order: blank numeric boxes get defaults,
' validation runs, then the base save, then the settings writes. A failed check before the base
' save returns Cancel with nothing written. A failure in the website URL check returns Cancel
' after the base save and the client name and admin email writes have already run.
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models

Namespace UI.Forms
    Partial Public Class Settings
        Inherits BaseControl

#Region " Methods (To Save). "

        ''' <summary>
        ''' Returns Cancel when a check fails or the project section throws, and OK once every step
        ''' has run. Most writes sit in their own Try, so one failing property does not stop the
        ''' others.
        ''' </summary>
        Public Overrides Function FBObjectUpdate() As DialogResult
            'Validate the controls

            If Me.txtSessionTimeout.Text = String.Empty Then
                ' Blank boxes get defaults before the numeric checks, so an empty entry never
                ' fails them, and the default is the text stored later. For example, an empty
                ' timeout box is stored as "20" and the three other empty boxes are stored as "0".
                txtSessionTimeout.Text = "20"
            End If

            If Me.txtLoginRetries.Text = String.Empty Then
                txtLoginRetries.Text = "0"
            End If

            If Me.txtBadLoginDelay.Text = String.Empty Then
                txtBadLoginDelay.Text = "0"
            End If

            If Me.txtPasswordExpireDays.Text = String.Empty Then
                txtPasswordExpireDays.Text = "0"
            End If

            ' After the defaults above, the non-empty test always holds, so only non-numeric text
            ' fails. IsNumeric also accepts text such as "1.5". These checks return Cancel without
            ' showing a message.
            If (Me.txtSessionTimeout.Text <> String.Empty) AndAlso (Not IsNumeric(Me.txtSessionTimeout.Text)) Then
                FBObjectUpdate = DialogResult.Cancel
                Exit Function
            End If

            If (Me.txtLoginRetries.Text <> String.Empty) AndAlso (Not IsNumeric(Me.txtLoginRetries.Text)) Then
                FBObjectUpdate = DialogResult.Cancel
                Exit Function
            End If

            If (Me.txtBadLoginDelay.Text <> String.Empty) AndAlso (Not IsNumeric(Me.txtBadLoginDelay.Text)) Then
                FBObjectUpdate = DialogResult.Cancel
                Exit Function
            End If

            If (Me.txtPasswordExpireDays.Text <> String.Empty) AndAlso (Not IsNumeric(Me.txtPasswordExpireDays.Text)) Then
                FBObjectUpdate = DialogResult.Cancel
                Exit Function
            End If

            'Check that the encrypt key matches the encryption type.
            If (cmbEncryptionType.SelectedIndex = 1) Then
                ' Encryption type 1 needs a key of at least 24 characters and an IV of at least
                ' 16. Type 2 needs at least 24 and 8. For example, a 24-character key with a
                ' 12-character IV passes type 2 but fails type 1. Any other index skips the length
                ' check.
                If (txtEncryptionKey.Text.Length < 24 Or txtEncryptionIV.Text.Length < 16) Then
                    MessageBox.Show(My.Resources.Settings_String32, My.Resources.Settings_String34, MessageBoxButtons.OK)
                    FBObjectUpdate = DialogResult.Cancel
                    Exit Function
                End If
            ElseIf (cmbEncryptionType.SelectedIndex = 2) Then
                If (txtEncryptionKey.Text.Length < 24 Or txtEncryptionIV.Text.Length < 8) Then
                    MessageBox.Show(My.Resources.Settings_String33, My.Resources.Settings_String34, MessageBoxButtons.OK)
                    FBObjectUpdate = DialogResult.Cancel
                    Exit Function
                End If
            End If

            ' An error here is reported through HandleError but does not end the method, so the
            ' settings writes below still run.
            Try
                ' The indexing queue settings need to be saved using the barcode reader options screen
                SaveIndexingQueueSettings()

                'Save the control
                MyBase.FBObjectUpdate()
            Catch ex As Exception
                FBFunctions.HandleError("Error in saving Settings", ex)
            End Try


            ' Each property gets its own Try, so a failure skips only that one value.
            Try
                'Save settings.
                MyControl.Settings.SetPropertyValue("ClientName", Me.txtClientName.Text)
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("AdminEmails", Me.txtAdminEmails.Text)
            Catch

            End Try

            'URL processing
            '  Dont let them make a partial URL in the edit box
            '  take that box and dump it into the ServerURL property and prepend the http(s) part of the string from the control
            Dim dEntered As String = txtWebsiteURL.Text.Trim().Replace("\", "/").Replace("http://", "").Replace("https://", "")
            Dim pfxUrl As String = IIf(CBool(MyControl.Settings.GetPropertyValue("SSL")), "https://", "http://")
            Dim dURL As Uri = Nothing
            ' When TryCreate fails, dURL stays Nothing, and the OrElse below keeps the Scheme read
            ' from being reached.
            Dim bValidUri As Boolean = Uri.TryCreate(pfxUrl + dEntered, UriKind.RelativeOrAbsolute, dURL)

            ' The URL is checked only when IsASP is false; otherwise it is stored without these
            ' checks.
            If Not MyControl.IsASP Then
                ' if they have a website then ask "are you sure" if it contains localhost in the URL
                ' if they leave this empty but enable the web server, then disallow the save
                If dEntered.Length = 0 Then
                    ' An empty entry is refused before the validity test runs.
                    HandleError(txtWebsiteURL, My.Resources.Settings_String35)
                    Return DialogResult.Cancel
                ElseIf (Not bValidUri) OrElse (Not (dURL.Scheme.Equals(Uri.UriSchemeHttp) OrElse dURL.Scheme.Equals(Uri.UriSchemeHttps))) Then
                    HandleError(txtWebsiteURL, My.Resources.Settings_String36)
                    Return DialogResult.Cancel
                ElseIf (dEntered.ToUpper().Contains("LOCALHOST")) Then
                    ' Answering Yes lets the save go on with the localhost address.
                    If (MessageBox.Show(My.Resources.Settings_String37, "Website URL Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No) Then
                        Return DialogResult.Cancel
                    End If
                Else
                    ' Clears any error mark left on the box by an earlier failed save.
                    ErrorProvider1.SetError(txtWebsiteURL, String.Empty)
                End If
            End If

            Try
                ' The stored value always carries the scheme prefix. An empty entry that reaches
                ' this line in ASP mode is stored as the prefix alone.
                MyControl.Settings.SetPropertyValue("ServerURL", pfxUrl + dEntered)
            Catch
            End Try

            'Password Level
            Try
                ' Flag settings below are stored as "1" or "0", and numeric boxes as their raw
                ' text.
                MyControl.Settings.SetPropertyValue("PasswordLevel", CStr(cmbPasswordLevel.SelectedValue))
            Catch
            End Try

            'Timeout
            Try
                MyControl.Settings.SetPropertyValue("SessionTimeout", txtSessionTimeout.Text)
            Catch
            End Try

            'Login tries
            Try
                MyControl.Settings.SetPropertyValue("NumLoginTries", txtLoginRetries.Text)
            Catch
            End Try

            'Password Expiration
            Try
                MyControl.Settings.SetPropertyValue("PassExpDays", txtPasswordExpireDays.Text)
            Catch
            End Try

            'Delay before retry
            Try
                MyControl.Settings.SetPropertyValue("Timeout", txtBadLoginDelay.Text)
            Catch
            End Try

            'Force Password during migration
            Try
                MyControl.Settings.SetPropertyValue("PassChange", CStr(IIf(chkForcePasswordChange.Checked, "1", "0")))
            Catch
            End Try

            'Force Password for all Users
            Try
                MyControl.Settings.SetPropertyValue("PassChangeForAll", CStr(IIf(chkForcePasswordChangeForAll.Checked, "1", "0")))
            Catch
            End Try

            'Enable Secure Password
            Try
                MyControl.Settings.SetPropertyValue("EnableSecurePassword", CStr(IIf(chkEnableSecurePassword.Checked, "1", "0")))
            Catch
            End Try

            'AutoLogin
            Try
                MyControl.Settings.SetPropertyValue("AutoLogin", CStr(IIf(chkEnableCookies.Checked, "1", "0")))
            Catch
            End Try

            'Enable Forgot Password
            Try
                MyControl.Settings.SetPropertyValue("EnableForgotPassword", CStr(IIf(chkEnableForgotPassword.Checked, "1", "0")))
            Catch
            End Try

            'Enable AutoLogin Button
            Try
                MyControl.Settings.SetPropertyValue("ShowAutoLogin", CStr(IIf(chkShowAutoLoginButton.Checked, "1", "0")))
            Catch
            End Try

            'AD Domains
            Try
                ' Domains are stored only while the Active Directory box is checked; otherwise an
                ' empty string is stored. ADPath is stored either way.
                MyControl.Settings.SetPropertyValue("UserDomain", CStr(IIf(chkActiveDirectory.Checked, txtADUserDomains.Text, String.Empty)))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("ADPath", txtADPath.Text)
            Catch
            End Try

            'Audit Level
            Try
                MyControl.Settings.SetPropertyValue("ActivityAuditLevel", CStr(Me.tcbAuditLevel.Value))
            Catch
            End Try

            'Userw with emails
            Try
                MyControl.Settings.SetPropertyValue("UserEmails", CStr(IIf(chkUserEmails.Checked, "1", "0")))
            Catch
            End Try

            'Upload Properties
            MyControl.Settings.SetPropertyValue("RenditionAction", CStr(CInt(m_SelectedRenditionAction)))
            ' These three writes are outside any Try, so an exception here leaves the method
            ' before the later settings are written. The maximum dimension is written as 800 on
            ' every save.
            MyControl.Settings.SetPropertyValue("RenditionMaximumDimension", CStr(800))
            MyControl.Settings.SetPropertyValue("RenditionPerformed", CStr(CInt(m_SelectedRenditionPerformed)))

            'Global Search Options
            Try
                ' The three-way choice is stored as 1 for Pro, 0 for Lite, and -1 when neither is
                ' checked.
                If radGlobalSearchPro.Checked Then
                    MyControl.Settings.SetPropertyValue("GlobalSearchCache", "1")
                ElseIf radGlobalSearchLite.Checked Then
                    MyControl.Settings.SetPropertyValue("GlobalSearchCache", "0")
                Else
                    MyControl.Settings.SetPropertyValue("GlobalSearchCache", "-1")
                End If
            Catch
            End Try

            '#######################################################################################################
            '
            ' Long polling (Updates) to web

            Dim tPropWebPolling As ExtendedProperty = MyControl.ExtendedProperties.FindExtendedProperty("FBWEB_Polling")
            ' The property is created on first save with KeyGroup1 "10". The seconds value below
            ' replaces KeyGroup1 in every case.
            If (tPropWebPolling Is Nothing) Then
                tPropWebPolling = New ExtendedProperty("FBWEB_Polling", "Version 6")
                tPropWebPolling.KeyGroup1 = "10"
                MyControl.ExtendedProperties.Add(tPropWebPolling)
            End If

            tPropWebPolling.PropertyValue = CStr(IIf(chkPolling.Checked, "1", "0"))

            Dim nSeconds As Integer = 10
            ' Integer.TryParse sets nSeconds to 0 on failure, so the fallback must be reassigned.
            ' Blank, non-integer, zero or negative text gives 10. For example, "abc" and "-5" give
            ' 10, and "30" gives 30.
            If String.IsNullOrEmpty(txtPollingSeconds.Text) OrElse Not Integer.TryParse(txtPollingSeconds.Text, nSeconds) OrElse nSeconds <= 0 Then
                nSeconds = 10
            End If
            tPropWebPolling.KeyGroup1 = nSeconds.ToString()

            'Save the options (Fields)
            '----------------------------------------------------------------------
            Try
                ' The scope list is filled only once, if it is not already filled.
                If Not MyControl.Scopes.Filled Then MyControl.Scopes.Fill()
                For Each tmpScope As Scope In MyControl.Scopes

                    'Field Scopes
                    If (tmpScope.ScopeName.Length > 4 AndAlso tmpScope.ScopeName.ToUpper().Substring(0, 5).Contains("FIELD") AndAlso Not tmpScope.ScopeName.ToUpper().Contains("VALUE")) Then
                        tmpScope.Active = CInt(IIf(Me.chkFileIndexes.Checked, 1, 0))
                    Else
                        Dim tmpCB As CheckBox = FindCorrectCheckBox(tmpScope.ScopeName.ToUpper(), tmpScope.ScopeObjectType)

                        ' A scope with no matching checkbox keeps its Active value but is still
                        ' saved.
                        If tmpCB IsNot Nothing Then
                            tmpScope.Active = CInt(IIf(tmpCB.Checked, 1, 0))
                        End If

                    End If

                    ' An exception on any scope ends the loop, so later scopes stay unsaved while
                    ' the method carries on.
                    tmpScope.Save()
                Next

            Catch
                'Swallow the exception...
            End Try


            ' Resets the group box height to the stored m_GBSize.
            gbRetScopes.Size = New System.Drawing.Size(Me.gbRetScopes.Size.Width, Me.m_GBSize)

            'Options
            '----------------------------------------------------------------------------------------------
            'Enable Recycle bin
            Try
                MyControl.Settings.SetPropertyValue("RecycleBin", CStr(IIf(Me.chkEnableRecycleBin.Checked, "1", "0")))
            Catch
            End Try

            'Enable User File Details Tracking
            Try
                MyControl.Settings.SetPropertyValue("EnableFileDetails", CStr(IIf(Me.chkEnableFileDetails.Checked, "1", "0")))
            Catch
            End Try

            'Timezone
            Try
                MyControl.Settings.SetPropertyValue("ServerTimeZone", CStr(Me.cmbServerTimeZone.SelectedValue))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("ThisTimeZone", CStr(Me.cmbUserTimeZone.SelectedValue))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("UserPref", CStr(IIf(Me.chkShowUserPerference.Checked, "1", "0")))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("NetLabelsWeb", CStr(IIf(Me.chkUseNetLabels.Checked, "1", "0")))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("NetLabelsCodeBase", Me.txtNetLabels.Text)
            Catch
            End Try

            'Encryption
            Try
                ' Stores the same index the key length check above used.
                MyControl.Settings.SetPropertyValue("EncryptionType", CStr(Me.cmbEncryptionType.SelectedIndex))
            Catch
            End Try

            Try
                MyControl.Settings.SetPropertyValue("EncryptionKey", Me.txtEncryptionKey.Text)
            Catch

            End Try

            Try
                MyControl.Settings.SetPropertyValue("EncryptionIV", Me.txtEncryptionIV.Text)
            Catch
            End Try

            'EForms Related Items.
            If cmbEformUser.SelectedValue Is Nothing Then
                ' With no user selected, "0" is stored; this write sits outside a Try.
                MyControl.Settings.SetPropertyValue("EFormUser", "0")
            Else
                Try
                    MyControl.Settings.SetPropertyValue("EFormUser", CStr(Me.cmbEformUser.SelectedValue))
                Catch
                End Try
            End If


            If cboSearchPortalUsers.SelectedValue Is Nothing Then
                MyControl.Settings.SetPropertyValue("SearchPortalUser", "0")
            Else
                Try
                    MyControl.Settings.SetPropertyValue("SearchPortalUser", CStr(Me.cboSearchPortalUsers.SelectedValue))
                Catch
                End Try
            End If

            'RegularRoutes
            If chkEnableRegularRoutes.Visible Then
                ' Written only while the checkbox is visible, so a hidden box leaves the stored
                ' value unchanged.
                Try
                    MyControl.Settings.SetPropertyValue("RegularRoutes", CStr(IIf(Me.chkEnableRegularRoutes.Checked, "1", "0")))
                Catch
                End Try
            End If

            'FBDrive: Project Selection
            Try
                ' Takes the first checked RadioButton in the group box, or Nothing when none is
                ' checked.
                Dim oSelectedRadioButton = (From oControl As Object In Me.gbFBDriveProjectSelection.Controls Where oControl.GetType = GetType(RadioButton) AndAlso CType(oControl, RadioButton).Checked Select oControl).FirstOrDefault
                If Not MyControl.Projects.Filled Then MyControl.Projects.Fill()

                If Not IsNothing(oSelectedRadioButton) Then
                    Dim PartitionSelection = CType(oSelectedRadioButton, RadioButton)
                    Dim tSelection As Integer = 0

                    ' tSelection follows the values named in the inline comments: 0 for none, 1
                    ' for all, 2 for selected. Every project that ends up enabled also goes
                    ' through CheckDefaultFBDriveEnabledField.
                    Select Case PartitionSelection.Name
                        Case "rbNone_FBDrive"
                            tSelection = 0 'FBEnumerations.ProjectSelection.None
                            For Each proj As JalneVan.Project In MyControl.Projects
                                proj.EnableFBDrive = False
                            Next
                        Case "rbAllProjects_FBDrive"
                            tSelection = 1 'FBEnumerations.ProjectSelection.All
                            For Each proj As JalneVan.Project In MyControl.Projects
                                proj.EnableFBDrive = True
                                CheckDefaultFBDriveEnabledField(proj)
                            Next
                        Case "rbSelectedProjects_FBDrive"
                            tSelection = 2 'FBEnumerations.ProjectSelection.Selected
                            ' The loop runs over the Projects count but reads the checked list by
                            ' position. The list must hold at least that many items, or Items(i)
                            ' throws and the catch returns Cancel.
                            For i As Integer = 0 To MyControl.Projects.Count - 1
                                Dim proj = CType(Me.clbProjects_FBDrive.Items(i), JalneVan.Project)
                                If Me.clbProjects_FBDrive.GetItemCheckState(i) = CheckState.Checked Then
                                    proj.EnableFBDrive = True
                                    CheckDefaultFBDriveEnabledField(proj)
                                Else
                                    proj.EnableFBDrive = False
                                End If

                            Next i
                    End Select

                    MyControl.Settings.SetPropertyValue("FBDriveProjectSelection", CStr(tSelection))
                Else
                    ' With no radio button checked, every project is disabled and 0 is stored.
                    For Each proj As JalneVan.Project In MyControl.Projects
                        proj.EnableFBDrive = False
                    Next
                    MyControl.Settings.SetPropertyValue("FBDriveProjectSelection", CStr(0))
                End If

                ' Projects with Search Portal enabled

                Dim o_SelectedRadioButton = (From oControl As Object In Me.gbSearchPortalSelection.Controls Where oControl.GetType = GetType(RadioButton) AndAlso CType(oControl, RadioButton).Checked Select oControl).FirstOrDefault

                ' Stays None for the "None" choice, as no case below changes it.
                Dim ProjectSelection As FBEnumerations.ProjectSelection = FBEnumerations.ProjectSelection.None

                ' With no search portal radio button checked (its tab removed at load, or a stored
                ' value matching none), the portal flags and the stored selection stay as they are.
                Select Case If(o_SelectedRadioButton Is Nothing, String.Empty, DirectCast(o_SelectedRadioButton, RadioButton).Name)
                    Case "rb_SearchPortal_None"
                        For Each proj As JalneVan.Project In MyControl.Projects
                            proj.SearchPortal = False
                        Next
                    Case "rb_SearchPortal_All"
                        ProjectSelection = FBEnumerations.ProjectSelection.All
                        For Each proj As JalneVan.Project In MyControl.Projects
                            proj.SearchPortal = True
                        Next
                    Case "rb_SearchPortal_Selected"
                        ProjectSelection = FBEnumerations.ProjectSelection.Selected
                        For i As Integer = 0 To MyControl.Projects.Count() - 1
                            Dim proj = CType(Me.clb_SearchPortal_Projects.Items(i), JalneVan.Project)
                            ' The flag follows the check state of the item at the same position.
                            proj.SearchPortal = IIf(Me.clb_SearchPortal_Projects.GetItemCheckState(i) = CheckState.Checked, True, False)
                        Next i
                End Select

                ' Each project is saved once here, carrying both its FBDrive change and its search
                ' portal change from above.
                For Each proj As JalneVan.Project In MyControl.Projects
                    proj.Save()
                Next

                ' The selection is stored only when a radio button was checked, matching the rule
                ' in the comment above the Select Case.
                If o_SelectedRadioButton IsNot Nothing Then MyControl.Settings.SetPropertyValue("SearchPortalProjectSelection", CStr((CType(ProjectSelection, Integer))))

            Catch ex As Exception
                FBFunctions.HandleError("Error in saving Settings", ex)
                ' Settings written earlier stay written; only the return value reports the
                ' failure.
                Return DialogResult.Cancel
            End Try

            ' Reached only when every check passed and the project section did not throw.
            FBObjectUpdate = DialogResult.OK

        End Function

#End Region

    End Class
End Namespace
