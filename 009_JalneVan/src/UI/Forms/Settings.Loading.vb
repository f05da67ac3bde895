' Loads the Settings form: it fills its tabs and controls from MyControl.Settings string values,
' scope records, enumeration datasets, the user list, an extended property and the project list.
' Most reads sit in their own one-line Try so a missing or unconvertible value leaves that control
' as the designer set it and loading goes on. The order of steps matters: the global search choice
' is settled before the scopes decide which checkboxes show, the FBDrive selection is applied
' before the IIS and SSL checks that may disable it, and FillLicenseInfo runs before the
' SearchPortal licence test.
Namespace UI.Forms
Partial Class Settings
    Inherits JalneVan.UI.Forms.BaseControl

    Protected Overrides Sub GetProperties()
        InitData()

        'Security tab
        If MyControl.Settings.GetPropertyValue("UserDomain") IsNot Nothing AndAlso MyControl.Settings.GetPropertyValue("UserDomain").Trim.Length > 0 Then
            ' A non-blank UserDomain means domain accounts are configured, so the forgot-password
            ' option is hidden; the IsNot Nothing test keeps Trim from running on a missing value.
            Me.chkEnableForgotPassword.Visible = False
        End If
        ' Base loading runs after this visibility is set and before any field below is filled.
        MyBase.GetProperties()

        'General Tab
        Try : txtClientName.Text = MyControl.Settings.GetPropertyValue("ClientName") : Catch ex As Exception : End Try
        Try : Me.txtAdminEmails.Text = MyControl.Settings.GetPropertyValue("AdminEmails") : Catch ex As Exception : End Try
        Try : txtWebsiteURL.Text = MyControl.Settings.GetPropertyValue("ServerURL").Replace("http://", "").Replace("https://", "") : Catch ex As Exception : End Try

        ' Label and box are disabled together when IsASP is true.
        lblWebsiteURL.Enabled = Not MyControl.IsASP
        txtWebsiteURL.Enabled = Not MyControl.IsASP

        Try : txtSessionTimeout.Text = MyControl.Settings.GetPropertyValue("SessionTimeout") : Catch ex As Exception : End Try
        Try : txtLoginRetries.Text = MyControl.Settings.GetPropertyValue("NumLoginTries") : Catch ex As Exception : End Try
        Try : txtPasswordExpireDays.Text = MyControl.Settings.GetPropertyValue("PassExpDays") : Catch ex As Exception : End Try
        Try : txtBadLoginDelay.Text = MyControl.Settings.GetPropertyValue("Timeout") : Catch ex As Exception : End Try
        ' Each checkbox is checked only for the exact string "1"; "true" or "1 " leave it
        ' unchecked, and a failed read leaves it untouched.
        Try : chkForcePasswordChange.Checked = IIf(MyControl.Settings.GetPropertyValue("PassChange") = "1", True, False) : Catch ex As Exception : End Try
        Try : chkEnableSecurePassword.Checked = IIf(MyControl.Settings.GetPropertyValue("EnableSecurePassword") = "1", True, False) : Catch ex As Exception : End Try
        Try : chkEnableCookies.Checked = IIf(MyControl.Settings.GetPropertyValue("AutoLogin") = "1", True, False) : Catch ex As Exception : End Try
        Try : chkShowAutoLoginButton.Checked = IIf(MyControl.Settings.GetPropertyValue("ShowAutoLogin") = "1", True, False) : Catch ex As Exception : End Try
        ' Checked when UserDomain has any non-blank text; a missing value throws in Trim and the
        ' checkbox keeps its current state.
        Try : chkActiveDirectory.Checked = IIf(MyControl.Settings.GetPropertyValue("UserDomain").Trim <> String.Empty, True, False) : Catch ex As Exception : End Try
        Try : txtADPath.Text = MyControl.Settings.GetPropertyValue("ADPath") : Catch ex As Exception : End Try
        Try : txtADUserDomains.Text = MyControl.Settings.GetPropertyValue("UserDomain") : Catch ex As Exception : End Try
        Try : chkEnableForgotPassword.Checked = IIf(MyControl.Settings.GetPropertyValue("EnableForgotPassword") = "1", True, False) : Catch ex As Exception : End Try
        Try : chkUserEmails.Checked = IIf(MyControl.Settings.GetPropertyValue("UserEmails") = "1", True, False) : Catch ex As Exception : End Try

        'renditions
        Select Case CType(MyControl.Settings.GetPropertyValue("RenditionPerformed"), FBEnumerations.RenditionPerformed)
            ' Any value matching none of the three members, including zero, selects the
            ' when-viewed option.
            Case FBEnumerations.RenditionPerformed.DataAccessed : radWhenViewed.Checked = True
            Case FBEnumerations.RenditionPerformed.OnUpload : radWhenUploaded.Checked = True
            Case FBEnumerations.RenditionPerformed.ScheduledJob : radScheduledJob.Checked = True
            Case Else : radWhenViewed.Checked = True
        End Select

        ' Only FirstPageOnly selects the first-page option; every other value means all pages.
        Select Case CType(MyControl.Settings.GetPropertyValue("RenditionAction"), FBEnumerations.RenditionAction)
            Case FBEnumerations.RenditionAction.FirstPageOnly : radFirstPage.Checked = True
            Case Else : radAllPages.Checked = True
        End Select

        'Fulltext Index and "Global Search"
        If TabControl1.Contains(TabServerOCR) Then TabControl1.TabPages.Remove(TabServerOCR)
        Try
            Dim glbl As String = MyControl.Settings.GetPropertyValue("GlobalSearchCache")
            ' "0" selects Lite, "1" Pro, and anything else, including a missing value, selects no
            ' global search.
            If glbl = "0" Then
                Me.radGlobalSearchLite.Checked = True
            ElseIf glbl = "1" Then
                Me.radGlobalSearchPro.Checked = True
            Else
                Me.radNoGlobalSearch.Checked = True
            End If
        Catch ex As Exception : End Try
        ' Runs after the stored choice and overrides it: a missing or non-"1" FullTextInstalled
        ' forces no global search, disables Pro and shows lblFT.
        If MyControl.Settings.GetPropertyValue("FullTextInstalled") <> "1" Then
            Me.radNoGlobalSearch.Checked = True
            Me.radGlobalSearchPro.Enabled = False
            Me.lblFT.Visible = True
        End If

        Dim s As Scope

        Try
            ' The filter is set before Fill so the fill uses it.
            MyControl.Scopes.Filter.Active = -1
            MyControl.Scopes.Fill()
            For Each s In MyControl.Scopes
                ' Length > 4 guards Substring(0, 5); a name such as "FIELDNAMES" drives
                ' chkFileIndexes, while "FIELDVALUES" goes to the lookup below. If several scopes
                ' match, the last one read wins.
                If s.ScopeName.Length > 4 AndAlso s.ScopeName.ToUpper.Substring(0, 5).Contains("FIELD") AndAlso Not s.ScopeName.ToUpper.Contains("VALUE") Then
                    chkFileIndexes.Checked = IIf(s.Active = 1, True, False)
                Else
                    ' Other scopes are matched to a checkbox by upper-cased name and object type;
                    ' a Nothing result means no checkbox shows that scope and it is skipped.
                    Dim c As System.Windows.Forms.CheckBox = FindCorrectCheckBox(s.ScopeName.ToUpper, s.ScopeObjectType)
                    If c IsNot Nothing Then c.Checked = IIf(s.Active = 1, True, False)
                End If
            Next
            ' This needs the global search radios set above. Lite hides five scope checkboxes and
            ' sets the group height from m_GBSize minus m_GBOffset, so calling this again does not
            ' shrink it further; Pro leaves the group as designed. A failure while filling scopes
            ' skips these layout changes.
            If Me.radGlobalSearchLite.Checked Then
                Me.chkEformData.Visible = False
                Me.chkEformDetails.Visible = False
                Me.chkTextAnnotations.Visible = False
                Me.chkExtraData.Visible = False
                Me.chkRoutedItemComments.Visible = False

                Me.gbRetScopes.Size = New Size(Me.gbRetScopes.Size.Width, m_GBSize - m_GBOffset)
            ElseIf Me.radNoGlobalSearch.Checked Then
                Me.gbRetScopes.Visible = False
            End If
        Catch ex As Exception
        End Try

        'Active Directory
        grpActiveDirectory.Enabled = chkActiveDirectory.Checked

        'Logging
        Try : chkEnableRecycleBin.Checked = IIf(MyControl.Settings.GetPropertyValue("RecycleBin") = "1", True, False) : Catch ex As Exception : End Try

        'File details
        Try : chkEnableFileDetails.Checked = IIf(MyControl.Settings.GetPropertyValue("EnableFileDetails") = "1", True, False) : Catch ex As Exception : End Try

        'Encryption
        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("HashAlgorithm")
        ' The DataSource is cleared first because Items cannot be changed while a combo box is
        ' bound.
        cmbPasswordLevel.DataSource = Nothing
        cmbPasswordLevel.Items.Clear()
        ' Walking backwards keeps RemoveAt from shifting rows not yet visited; with Values 0, 1, 2
        ' the rows at index 2 and 1 go and only Value 0 remains.
        For rowcnt As Integer = ds.Tables(0).Rows.Count - 1 To 0 Step -1
            If ds.Tables(0).Rows(rowcnt).Item("Value") > 0 Then
                ds.Tables(0).Rows.RemoveAt(rowcnt)
            End If
        Next
        With cmbPasswordLevel
            .DataSource = ds.Tables(0)
            .DisplayMember = "Display"
            .ValueMember = "Value"
        End With

        ' SelectedValue is set only after binding; a non-numeric stored value fails CInt and the
        ' combo keeps its default selection.
        Try : cmbPasswordLevel.SelectedValue = CInt(MyControl.Settings.GetPropertyValue("PasswordLevel")) : Catch ex As Exception : End Try

        ' Each time-zone combo gets its own dataset because two combos bound to one table share a
        ' position and would change together.
        Dim tmzds As DataSet = FBFunctions.DatasetFromEnumeration("UserTimeZone")
        cmbServerTimeZone.DataSource = Nothing
        cmbServerTimeZone.Items.Clear()
        With cmbServerTimeZone
            .DataSource = tmzds.Tables(0)
            .DisplayMember = "Display"
            .ValueMember = "Value"
        End With
        Try : cmbServerTimeZone.SelectedValue = CInt(MyControl.Settings.GetPropertyValue("ServerTimeZone")) : Catch ex As Exception : End Try

        'Users Tab
        'User Default timezone
        Dim ds3 As DataSet = FBFunctions.DatasetFromEnumeration("UserTimeZone")
        cmbUserTimeZone.DataSource = Nothing
        cmbUserTimeZone.Items.Clear()
        With cmbUserTimeZone
            .DataSource = ds3.Tables(0)
            .DisplayMember = "Display"
            .ValueMember = "Value"
        End With
        Try : cmbUserTimeZone.SelectedValue = CInt(MyControl.Settings.GetPropertyValue("ThisTimeZone")) : Catch ex As Exception : End Try

        'Show user preferences on login
        Try : chkShowUserPerference.Checked = IIf(MyControl.Settings.GetPropertyValue("UserPref").Trim = "1", True, False) : Catch ex As Exception : End Try
        Try : chkUseNetLabels.Checked = IIf(MyControl.Settings.GetPropertyValue("NetLabelsWeb").Trim = "1", True, False) : Catch ex As Exception : End Try
        Try : txtNetLabels.Text = MyControl.Settings.GetPropertyValue("NetLabelsCodeBase") : Catch ex As Exception : End Try
        'encryption type
        cmbEncryptionType.DataSource = Nothing
        cmbEncryptionType.Items.Clear()
        ' Three fixed entries, so EncryptionType is read as an index 0 to 2; an out-of-range index
        ' throws and leaves nothing selected.
        cmbEncryptionType.Items.Add(My.Resources.Resources.Settings_String2)
        cmbEncryptionType.Items.Add(My.Resources.Resources.Settings_String3)
        cmbEncryptionType.Items.Add(My.Resources.Resources.Settings_String4)
        Try : cmbEncryptionType.SelectedIndex = CInt(MyControl.Settings.GetPropertyValue("EncryptionType")) : Catch ex As Exception : End Try
        'set default max length of the key and iv
        Try
            ' Index 1 limits the key to 24 and the IV to 16 characters, index 2 the key to 24 and
            ' the IV to 8; index 0 or no selection keeps the designer limits.
            If cmbEncryptionType.SelectedIndex = 1 Then
                Me.txtEncryptionKey.MaxLength = 24
                Me.txtEncryptionIV.MaxLength = 16
            ElseIf cmbEncryptionType.SelectedIndex = 2 Then
                Me.txtEncryptionKey.MaxLength = 24
                Me.txtEncryptionIV.MaxLength = 8
            End If
        Catch ex As Exception : End Try

        'encryption key
        Try : Me.txtEncryptionKey.Text = MyControl.Settings.GetPropertyValue("EncryptionKey") : Catch ex As Exception : End Try
        'encryption IV
        Try : Me.txtEncryptionIV.Text = MyControl.Settings.GetPropertyValue("EncryptionIV") : Catch ex As Exception : End Try

        ' Both user combos show DisplayName and store UserID.
        Dim ds4 As DataSet = MyControl.Users.Dataset
        cmbEformUser.DataSource = Nothing
        cmbEformUser.Items.Clear()
        With cmbEformUser
            .DataSource = ds4.Tables(0)
            .DisplayMember = "DisplayName"
            .ValueMember = "UserID"
        End With
        Try : cmbEformUser.SelectedValue = CInt(MyControl.Settings.GetPropertyValue("EFormUser")) : Catch ex As Exception : End Try

        cboSearchPortalUsers.DataSource = Nothing
        cboSearchPortalUsers.Items.Clear()
        With cboSearchPortalUsers
            ' A copy of the table is bound so this combo's selection does not follow
            ' cmbEformUser's.
            .DataSource = ds4.Tables(0).Copy
            .DisplayMember = "DisplayName"
            .ValueMember = "UserID"
        End With
        Try : cboSearchPortalUsers.SelectedValue = CInt(MyControl.Settings.GetPropertyValue("SearchPortalUser")) : Catch ex As Exception : End Try

        'Polling
        Dim ep As ExtendedProperty = MyControl.ExtendedProperties.FindExtendedProperty("FBWEB_Polling")
        ' When the polling property does not exist it is created with a default interval of "10"
        ' in KeyGroup1 and added to the collection, so the code below always has a property to
        ' read.
        If ep Is Nothing Then
            ep = New ExtendedProperty("FBWEB_Polling", "Version 6")
            ep.KeyGroup1 = "10"
            MyControl.ExtendedProperties.Add(ep)
        End If

        ' Polling is on only for PropertyValue "1"; when off, the seconds box is disabled.
        chkPolling.Checked = IIf(ep.PropertyValue = "1", True, False)
        If Not chkPolling.Checked Then
            txtPollingSeconds.Enabled = False
        End If

        Dim iseconds As Integer = 10
        ' TryParse sets iseconds to 0 on failure, which is why the fallback writes "10" itself;
        ' "30" shows 30, "abc" shows 10.
        If Integer.TryParse(ep.KeyGroup1, iseconds) Then
            txtPollingSeconds.Text = iseconds.ToString
        Else
            txtPollingSeconds.Text = "10"
        End If

        'EnableRegualarRoutes
        Try : chkEnableRegularRoutes.Checked = IIf(MyControl.Settings.GetPropertyValue("RegularRoutes") = "1", True, False) : Catch ex As Exception : End Try
        ' "-1" hides the option altogether; any other value keeps it visible, and "1" also checks
        ' it.
        Try : chkEnableRegularRoutes.Visible = IIf(MyControl.Settings.GetPropertyValue("RegularRoutes") = "-1", False, True) : Catch ex As Exception : End Try

        'FBDrive
        Dim sDriveSelection As String = MyControl.Settings.GetPropertyValue("FBDriveProjectSelection")
        Dim sSystemName As String = String.Empty
        Try
            ' SystemName is used only when non-empty; otherwise the application name fills the
            ' captions below.
            If Not String.IsNullOrEmpty(MyControl.Settings.GetPropertyValue("SystemName")) Then sSystemName = MyControl.Settings.GetPropertyValue("SystemName")
        Catch ex As Exception
        End Try
        If Not String.IsNullOrEmpty(sSystemName) Then
            TabFBDrive.Text = sSystemName & " " & My.Resources.Resources.FBDrive_Caption
            ' lblDrive's designer text serves as the format template, so after this call its
            ' placeholder has been replaced.
            lblDrive.Text = String.Format(lblDrive.Text, sSystemName)
        Else
            lblDrive.Text = String.Format(lblDrive.Text, My.Resources.Resources.ApplicationName)
        End If
        If Not String.IsNullOrEmpty(sDriveSelection) Then
            ' "0" means none, "1" all projects, "2" selected projects with the list enabled; any
            ' other non-empty value sets no radio and leaves the list as it was.
            Select Case sDriveSelection
                Case "0" : rbNone_FBDrive.Checked = True : clbProjects_FBDrive.Enabled = False
                Case "1"
                    rbAllProjects_FBDrive.Checked = True : clbProjects_FBDrive.Enabled = False
                Case "2" : rbSelectedProjects_FBDrive.Checked = True : clbProjects_FBDrive.Enabled = True
            End Select
        Else
            rbNone_FBDrive.Checked = True : clbProjects_FBDrive.Enabled = False
        End If

        ' Projects are filled only once; the SearchPortal list further down reuses the same
        ' collection.
        If Not MyControl.Projects.Filled Then
            MyControl.Projects.Fill()
        End If
        For Each p As JalneVan.Project In MyControl.Projects
            ' Each project is listed with its check taken from EnableFBDrive.
            Dim index As Integer = clbProjects_FBDrive.Items.Add(p, p.EnableFBDrive)
        Next

        'Now, check to see if the web server is IIS 7 and has SSL enabled
        Dim bIIS7SSL As Boolean = True

        Dim iis As New IISInfo.IISInfo
        Dim sWebUrl As String = MyControl.WebURL()

        ' The comparison ignores case, so any casing of the sentinel skips the IIS check.
        If Not String.IsNullOrEmpty(sWebUrl) AndAlso sWebUrl.ToLower() <> "not a web connection" Then
            Dim sVersion As String = String.Empty
            ' If the service call fails, sVersion stays empty, TryParse fails, no IIS message
            ' appears and the SSL check still runs.
            Try : iis.Url = sWebUrl & "Process/IISInfo.asmx" : sVersion = iis.GetVersion(True) : Catch ex As Exception : End Try
            Dim iTestNum As Double = 0
            If Double.TryParse(sVersion, iTestNum) Then
                ' A version such as "6" is below 7, so the IIS message is shown, project selection
                ' is disabled and the SSL check is skipped; "7.5" passes.
                If Not iTestNum >= 7 Then
                    'Only IIS7 and above has the SSL requirement
                    If Not String.IsNullOrEmpty(sSystemName) Then
                        lblFBDriveMessage.Text = String.Format(My.Resources.Resources.FBDrive_IIS7Must, sSystemName)
                    Else
                        lblFBDriveMessage.Text = String.Format(My.Resources.Resources.FBDrive_IIS7Must, My.Resources.Resources.ApplicationName)
                    End If
                    lblFBDriveMessage.Visible = True
                    gbFBDriveProjectSelection.Enabled = False
                    clbProjects_FBDrive.Enabled = False
                    bIIS7SSL = False
                End If
            End If
        End If

        'Now check if the web app is using SSL.
        If bIIS7SSL Then
            Dim UseSSL As Boolean = False
            ' Only "0" means SSL is off; a missing value counts as on, but a failed read leaves
            ' UseSSL False and shows the SSL message.
            Try : UseSSL = IIf(MyControl.Settings.GetPropertyValue("SSL") = "0", False, True) : Catch ex As Exception : End Try
            If UseSSL = False Then
                If Not String.IsNullOrEmpty(sSystemName) Then
                    lblFBDriveMessage.Text = String.Format(My.Resources.Resources.FBDrive_SSLMust, sSystemName)
                Else
                    lblFBDriveMessage.Text = String.Format(My.Resources.Resources.FBDrive_SSLMust, My.Resources.Resources.ApplicationName)
                End If
                lblFBDriveMessage.Visible = True
                gbFBDriveProjectSelection.Enabled = False
                clbProjects_FBDrive.Enabled = False
            End If
        End If

        ' Runs before the SearchPortal block below reads MyControl.LicenseInfo.
        FillLicenseInfo()

        'SearchPortal
        If Convert.ToBoolean(MyControl.LicenseInfo("BusinessAutomation")) Then
            Dim temp As Integer = 0
            ' TryParse leaves temp at 0 when the setting is missing or non-numeric; a value
            ' matching none of the three cases sets no radio.
            Integer.TryParse(MyControl.Settings.GetPropertyValue("SearchPortalProjectSelection"), temp)
            Select Case temp
                Case FBEnumerations.ProjectSelection.All
                    Me.rb_SearchPortal_All.Checked = True
                    Me.clb_SearchPortal_Projects.Enabled = False
                Case FBEnumerations.ProjectSelection.None
                    Me.rb_SearchPortal_None.Checked = True
                    Me.clb_SearchPortal_Projects.Enabled = False
                Case FBEnumerations.ProjectSelection.Selected
                    Me.rb_SearchPortal_Selected.Checked = True
                    Me.clb_SearchPortal_Projects.Enabled = True
            End Select
            For Each p As JalneVan.Project In MyControl.Projects
                ' Each project is listed with its check taken from its SearchPortal flag.
                Me.clb_SearchPortal_Projects.Items.Add(p, p.SearchPortal)
            Next
        Else
            ' Without the BusinessAutomation licence the SearchPortal tab is removed by its key.
            Me.TabControl1.TabPages.RemoveByKey("TabSearchPortal")
        End If

    End Sub

End Class
End Namespace
