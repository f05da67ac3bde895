' Drives the interactive parts of the settings control's option pages: installation license
' validation, choices for global search, renditions, server OCR, polling, file indexes and
' encryption, audit-level descriptions, and project selection lists. Radio-button handlers act
' only when their own button becomes checked; they change which controls are visible and store the
' choice in private fields. Several methods share MyControl.Settings. They fill it on demand
' before reading it, and sync it after writing. License validation reads the current license
' level, may contact the validation service, and writes every outcome into one text dialog that is
' shown once before the handler returns.
#Region "Namespace"

Imports JalneVan.Business
Imports JalneVan.Common
Imports System.Web
Imports System.Security.AccessControl
Imports log4net
Imports System.Text.RegularExpressions
Imports System.DirectoryServices
Imports System.Data
Imports System.Management.Automation
Imports System.IO
Imports System.Reflection

Imports Newtonsoft.Json
#End Region

Namespace UI.Forms
Partial Public Class Settings
    Inherits BaseControl

#Region "Private Fields"
    ''' <summary>
    ''' Height given to gbRetScopes when every scope check box is visible; the lite search option
    ''' subtracts m_GBOffset from it because it hides five check boxes.
    ''' </summary>
    Private m_GBSize As Integer = 0
    Private m_GBOffset As Integer = 0
    ''' <summary>
    ''' Rendition timing chosen on the renditions page; it stays NoRenditions until one of the three
    ''' timing radio buttons is checked.
    ''' </summary>
    Private m_SelectedRenditionPerformed As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.NoRenditions
    ''' <summary>
    ''' Which pages get renditions. It defaults to all pages and changes only when radAllPages or
    ''' radFirstPage becomes checked.
    ''' </summary>
    Private m_SelectedRenditionAction As FBEnumerations.RenditionAction = FBEnumerations.RenditionAction.AllPages
    ''' <summary>
    ''' Server OCR mode chosen on its page, set by the three OCR radio-button handlers below.
    ''' </summary>
    Private m_SelectedServerOCRType As FBEnumerations.ServerOCRType = FBEnumerations.ServerOCRType.NoServerOCR
    Private m_FBDriveProjectSelection As Integer = 0
#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls that every handler in this class reads or
    ''' changes, so it must run first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Licensing"
    ''' <summary>
    ''' Builds a report in frmTextbox and chooses a path from the license level. Unlicensed and
    ''' LicensedButInvalidValidation report and return at once. Both grace-period states validate
    ''' without asking. An already validated system asks first. Declining the question, or any other
    ''' level, only reports that the installation is validated. Every early Return shows the report
    ''' without running the closing block that stores the license limits, so those limits are
    ''' refreshed only after a validation attempt or when none was needed.
    ''' </summary>
    Private Sub btnValidateInstallation_Click(sender As Object, e As EventArgs) Handles btnValidateInstallation.Click
        Dim frm As New frmTextbox
        frm.Text = "Validate Installation"
        frm.txtContent.WordWrap = True

        frm.txtContent.AppendText(String.Format("Validating Installation...{0}", vbCrLf))
        frm.txtContent.AppendText(String.Format("Version {0}{1}", MyControl.VersionNumber(), vbCrLf))
        frm.txtContent.AppendText(String.Format("{0}", vbCrLf))

        ' Passed to LicenseLevel and printed only in the not-validated message. If it comes back
        ' empty, that message carries no detail text.
        Dim sLicenseDetailLines As String = String.Empty

        Dim LicenseLevel As FBEnumerations.SystemLicenseLevel = MyControl.LicenseLevel(sLicenseDetailLines, "")

        If LicenseLevel = FBEnumerations.SystemLicenseLevel.Unlicensed Then
            frm.txtContent.AppendText(String.Format("This installation is running in Trial Mode.  The system must be licensed before Validation can be performed.{0}", vbCrLf))
            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
            frm.ShowDialog()
            Return
        End If

        If LicenseLevel = FBEnumerations.SystemLicenseLevel.LicensedButInvalidValidation Then
            frm.txtContent.AppendText(String.Format("Installation not validated. {0}{1}", sLicenseDetailLines, vbCrLf))
            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
            frm.ShowDialog()
            Return
        End If

        ' An expired grace period still leads to validation, the same as a running one. Only a
        ' fully validated system needs the user's Yes.
        Dim DoValidation As Boolean = False
        If LicenseLevel = FBEnumerations.SystemLicenseLevel.LicensedAndInValidationGracePeriod Then DoValidation = True
        If LicenseLevel = FBEnumerations.SystemLicenseLevel.LicensedButValidationGracePeriodExpired Then DoValidation = True
        If LicenseLevel = FBEnumerations.SystemLicenseLevel.LicensedAndValidated Then
            If MessageBox.Show("This system is already validated.  Validating again is unnecessary unless you want to add or remove licensed system components.  Do you want to continue?", My.Resources.Resources.AppTitle, MessageBoxButtons.YesNo) = DialogResult.Yes Then DoValidation = True
        End If

        If DoValidation Then
            ' Settings must be filled before FBLA is read below; otherwise GetPropertyValue would
            ' read an unloaded collection.
            If Not MyControl.Settings.Filled Then MyControl.Settings.Fill()

            Try
                frm.txtContent.AppendText(String.Format("Contacting Validation Service...{0}", vbCrLf))
                frm.txtContent.AppendText(String.Format("{0}", vbCrLf))

                Dim sLicenseMessage As String = ""
                Dim sLicenseDetail As String = ""
                Dim validated As Boolean
                Dim intFBLA As Integer
                ' FBLA records whether the validation license agreement was accepted. A missing or
                ' blank value counts as 0. A non-numeric value makes Integer.Parse throw, and the
                ' outer Catch reports that as "Installation not validated".
                If Not MyControl.Settings.GetPropertyValue("FBLA") Is Nothing AndAlso MyControl.Settings.GetPropertyValue("FBLA").Trim.Length > 0 Then
                    intFBLA = Integer.Parse(MyControl.Settings.GetPropertyValue("FBLA").Trim)
                Else
                    intFBLA = 0
                End If

                ' First attempt: show the agreement page before contacting the service. The path
                ' is joined to WebURL with exactly one slash, so "X/" and "X" both become
                ' "X/Public/ValidationLicense.html".
                If intFBLA = 0 Then
                    Dim frmLA As New frmLicenseAgreement
                    Dim sLA As String = MyControl.WebURL
                    If sLA.Trim.EndsWith("/") Then
                        sLA += "Public/ValidationLicense.html"
                    Else
                        sLA += "/Public/ValidationLicense.html"
                    End If

                    frmLA.webBroswer_Agreement.Url = New Uri(sLA)
                    ' If the dialog is not confirmed, validated stays False and sLicenseMessage
                    ' stays empty. An empty message does not start with NOMATCH, so the generic
                    ' "could not be validated" text is reported.
                    If frmLA.ShowDialog() Then
                        If frmLA.radB_Accept.Checked Then
                            validated = MyControl.ValidateLicense(sLicenseMessage, sLicenseDetail)
                            ' FBLA becomes 1 only after acceptance, so later runs skip the
                            ' agreement and take the Else branch. The returned detail is stored
                            ' under RecordsManagement, and Sync persists both values.
                            MyControl.Settings.SetPropertyValue("FBLA", "1")
                            MyControl.Settings.SetPropertyValue("RecordsManagement", sLicenseDetail)
                            MyControl.Settings.Sync()
                        Else
                            validated = False
                            sLicenseMessage = "License Agreement Denied: Accept license agreement to complete validation."
                        End If
                    End If
                Else
                    validated = MyControl.ValidateLicense(sLicenseMessage, sLicenseDetail)
                    MyControl.Settings.SetPropertyValue("RecordsManagement", sLicenseDetail)
                    MyControl.Settings.Sync()
                End If


                ' A failure message of the form "NOMATCH:<license>" starts a follow-up request.
                ' Splitting "NOMATCH:ABC" on the colon gives two parts, and "ABC" is the license.
                ' "NOMATCH:A:B" gives three parts and is reported as an error.
                If Not validated Then
                    If sLicenseMessage.StartsWith("NOMATCH") Then
                        Dim sLics As String() = sLicenseMessage.Split(":"c)
                        If sLics.GetLength(0) <> 2 Then
                            frm.txtContent.AppendText(String.Format("Error in Validation ...{0}{1}", sLicenseMessage, vbCrLf))
                            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                            frm.ShowDialog()
                            Return
                        End If
                        Dim sLicense As String = sLics(1)
                        ' Collects client and contact details and sends them with the license
                        ' through ValidateLicenseNoMatch. Cancelling, success and failure all
                        ' return after showing the report.
                        Dim frmMatch As New frmNoMatchQuestions
                        If frmMatch.ShowDialog() <> DialogResult.OK Then
                            frm.txtContent.AppendText(String.Format("Validation Incomplete.{0}", vbCrLf))
                            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                            frm.ShowDialog()
                            Return
                        End If

                        Dim sNMMessage As String = String.Empty
                        If MyControl.ValidateLicenseNoMatch(sNMMessage, sLicense, frmMatch.txtClientName.Text, frmMatch.txtContactFirstName.Text, frmMatch.txtContactLastName.Text, frmMatch.txtContactEmail.Text, frmMatch.txtContactPhone.Text, frmMatch.txtPurchaseReseller.Text, frmMatch.datPurchaseDate.Value) Then
                            frm.txtContent.AppendText(String.Format("Your validation has been requested.  Contact JalneVan Technical Support at 555-0100 for more information.{0}", vbCrLf))
                            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                            frm.ShowDialog()
                            Return
                        Else
                            frm.txtContent.AppendText(String.Format("Error in Validation ...{0}{1}", sNMMessage, vbCrLf))
                            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                            frm.ShowDialog()
                            Return
                        End If

                    Else
                        frm.txtContent.AppendText(String.Format("Error in Validation ...{0}{1}", sLicenseMessage, vbCrLf))
                        frm.txtContent.AppendText(String.Format("Your license could not be validated.  Please contact your authorized JalneVan Dealer, or JalneVan Technical Support at 555-0100.{0}", vbCrLf))
                        frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                        frm.ShowDialog()
                        Return

                    End If
                Else
                    ' On success, the service's message goes into the report, and GetProperties
                    ' reloads the form's values from the now-updated settings.
                    frm.txtContent.AppendText(String.Format("{0}{1}", sLicenseMessage, vbCrLf))
                    frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
                    Me.GetProperties()
                End If
            Catch ex As Exception
                ' The format places the exception message between two line breaks, so it stands on
                ' its own line in the report.
                frm.txtContent.AppendText(String.Format("Installation not validated. {0}{1}{0}", vbCrLf, ex.Message))
                frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
            End Try
        Else
            frm.txtContent.AppendText(String.Format("Installation validated.  This system is enabled for normal function.{0}", vbCrLf))
            frm.txtContent.AppendText(String.Format("{0}", vbCrLf))
        End If

        ' Reached after a successful validation, after a caught exception, or when validation was
        ' skipped. It copies the current license limits into settings, syncs, reloads the license
        ' and refreshes the licensing page before the report is shown.
        MyControl.Settings.SetPropertyValue("MaxDocs", CStr(MyControl.LicenseMaxDocuments))
        MyControl.Settings.SetPropertyValue("MaxFiles", CStr(MyControl.LicenseMaxFiles))
        MyControl.Settings.Sync()
        MyControl.LoadLicense()
        Me.FillLicenseInfo()
        frm.ShowDialog()

    End Sub
#End Region

#Region "Global Search Options"
    ''' <summary>
    ''' Maps a retrieval scope name, plus an object type for names that have more than one box, to
    ''' its check box. NOTES, NAME and FIELDVALUE need a matching ScopeObject: ("NAME", File)
    ''' matches no inner case, falls out of the Select and returns Nothing. The other names ignore
    ''' ScopeObject. Matching is case-sensitive, so "notes" or an unknown name also returns Nothing,
    ''' and callers must allow for that.
    ''' </summary>
    Private Function FindCorrectCheckBox(ScopeName As String, ScopeObject As Long) As CheckBox
        Select Case ScopeName
            Case "NOTES"
                Select Case ScopeObject
                    Case FBEnumerations.ScopeObject.File
                        Return chkFileNotes
                    Case FBEnumerations.ScopeObject.Document
                        Return chkDocumentNotes
                End Select
            Case "SEPARATOR"
                Return chkDocumentSeparator
            Case "DIVIDER"
                Return chkDocumentDivider
            Case "NAME"
                Select Case ScopeObject
                    Case FBEnumerations.ScopeObject.Project
                        Return chkProjectName
                    Case FBEnumerations.ScopeObject.Document
                        Return chkDocumentName
                End Select
            Case "TEXT"
                Return chkTextAnnotations
            Case "COMMENT"
                Return chkRoutedItemComments
            Case "FIELDVALUE"
                Select Case ScopeObject
                    Case FBEnumerations.ScopeObject.EForm
                        Return chkEformDetails
                    Case FBEnumerations.ScopeObject.EFormData
                        Return chkEformData
                End Select
            Case "VALUE"
                Return chkExtraData
            Case "FULLTEXT"
                Return chkDocumentFulltext
            Case "KEYFIELD"
                Return chkFileKeyField
        End Select

        Return Nothing
    End Function
    ''' <summary>
    ''' Lite mode hides the five scopes it cannot search and shortens the group box by m_GBOffset.
    ''' With m_GBSize 300 and m_GBOffset 120, for example, the box becomes 180 high. It then places
    ''' the selection at "NOTE:" in the label and applies a bold copy of the label's font to that
    ''' selection.
    ''' </summary>
    Private Sub radGlobalSearchLite_CheckedChanged(sender As Object, e As EventArgs) Handles radGlobalSearchLite.CheckedChanged
        If radGlobalSearchLite.Checked Then
            chkEformData.Visible = False
            chkEformDetails.Visible = False
            chkTextAnnotations.Visible = False
            chkExtraData.Visible = False
            chkRoutedItemComments.Visible = False
            gbRetScopes.Size = New Size(gbRetScopes.Width, (m_GBSize - m_GBOffset))
            gbRetScopes.Visible = True

            Dim oFontStyles As New List(Of Drawing.FontStyle)
            oFontStyles.Add(FontStyle.Italic)
            oFontStyles.Add(FontStyle.Bold)
            Me.lblGlobalSearch.Text = String.Format("Global Searching will only search the selected scopes in the list below.{0}{0}NOTE: For faster search results it is recommneded to use Global Search Optimized which requires Enterprise Services", vbCrLf)
            Me.lblGlobalSearch.SelectionStart = Me.lblGlobalSearch.Find("NOTE:")
            Dim _newFont As New Font(Me.lblGlobalSearch.Font, System.Drawing.FontStyle.Bold)
            Me.lblGlobalSearch.SelectionFont = _newFont
        End If
    End Sub
    ''' <summary>
    ''' Full mode shows every scope again and restores the full m_GBSize height that lite mode
    ''' reduced.
    ''' </summary>
    Private Sub radGlobalSearchPro_CheckedChanged(sender As Object, e As EventArgs) Handles radGlobalSearchPro.CheckedChanged
        If radGlobalSearchPro.Checked Then
            chkEformData.Visible = True
            chkEformDetails.Visible = True
            chkTextAnnotations.Visible = True
            chkExtraData.Visible = True
            chkRoutedItemComments.Visible = True
            gbRetScopes.Size = New Size(gbRetScopes.Width, m_GBSize)
            gbRetScopes.Visible = True
            lblGlobalSearch.Text = "The Enterprise Service will index the scopes that are selected below, this will allow global searching of only the data in the selected scopes. Selecting this search method will result in faster search times."
        End If
    End Sub
    ''' <summary>
    ''' With no global search, the scope list is hidden entirely, because only the project's key
    ''' index field is searched.
    ''' </summary>
    Private Sub radNoGlobalSearch_CheckedChanged(sender As Object, e As EventArgs) Handles radNoGlobalSearch.CheckedChanged
        If radNoGlobalSearch.Checked Then
            gbRetScopes.Visible = False
            lblGlobalSearch.Text = "Global Searching will only search the key index field of the selected project."
        End If
    End Sub
#End Region

#Region "Renditions Page"
    ''' <summary>
    ''' Each timing handler records its choice and shows the page-action options. The handlers
    ''' differ only in the enum value and the description.
    ''' </summary>
    Private Sub radScheduledJob_CheckedChanged(sender As Object, e As EventArgs) Handles radScheduledJob.CheckedChanged
        If radScheduledJob.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.ScheduledJob
            lblRenditions.Text = "Renditions will be created when a scheduled job is performed by Enterprise Services.  A maximum of 1000 pages will be processed during a scheduled job."
            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' FBObject is cast before the Checked test, so the cast also runs when the button is
    ''' unchecked. CType throws if FBObject is not a BaseBusiness. SystemName fills the description.
    ''' </summary>
    Private Sub radWhenUploaded_CheckedChanged(sender As Object, e As EventArgs) Handles radWhenUploaded.CheckedChanged
        m_FBBusiness = CType(FBObject, JalneVan.Business.BaseBusiness)
        If radWhenUploaded.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.OnUpload
            lblRenditions.Text = String.Format("Renditions will be created for pages during the upload process to {0}.", m_FBBusiness.SystemName)
            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub
    Private Sub radWhenViewed_CheckedChanged(sender As Object, e As EventArgs) Handles radWhenViewed.CheckedChanged
        m_FBBusiness = CType(FBObject, JalneVan.Business.BaseBusiness)
        If radWhenViewed.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.DataAccessed
            lblRenditions.Text = String.Format("Rendition will be created when the page is viewed for the first time within {0}.", m_FBBusiness.SystemName)
            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub
#End Region

#Region "ServerOCR Options Page"
    ''' <summary>
    ''' Without server OCR, the extension and description groups are hidden and the description text
    ''' is cleared.
    ''' </summary>
    Private Sub radNoSOCR_CheckedChanged(sender As Object, e As EventArgs) Handles radNoSOCR.CheckedChanged
        If radNoSOCR.Checked Then
            gbExtensions.Visible = False
            gbSOCRDescrip.Visible = False
            lblServerOCR.Text = String.Empty
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.NoServerOCR
        End If
    End Sub
    ''' <summary>
    ''' Both OCR modes show the extension and description groups; they differ in the stored enum
    ''' value and the wording.
    ''' </summary>
    Private Sub radSOCR_CheckedChanged(sender As Object, e As EventArgs) Handles radSOCR.CheckedChanged
        If radSOCR.Checked Then
            gbExtensions.Visible = True
            gbSOCRDescrip.Visible = True
            lblServerOCR.Text = "Utilizes a scheduled job within Enterprise Services to prepare documents to be found using Full Text searching without other OCR operations having to be run.  Enterprise Services will need to be running and will process 1000 documents during a scheduled job."
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.ServerOCR
        End If
    End Sub
    Private Sub radSOCRAndHighlight_CheckedChanged(sender As Object, e As EventArgs) Handles radSOCRAndHighlight.CheckedChanged
        If radSOCRAndHighlight.Checked Then
            gbExtensions.Visible = True
            gbSOCRDescrip.Visible = True
            Me.lblServerOCR.Text = String.Format("Utilizes a scheduled job within Enterprise Services to prepare documents to be found using Full Text searching without other OCR operations having to be run.  The location of the word on the page will be stored and the word will be highlighted when it matches search criteria.  Enterprise Services will need to be running and will process 1000 documents during a scheduled job.{0}{0}Note: Enabling this option will increase the time to process and will result in the JalneVan database increasing in size at a faster rate.", vbCrLf)
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.ServerOCRWords
            ' RichTextBox.Find without match-case options ignores case, so "NOTE:" locates the
            ' label's "Note:" line, and the bold font is applied at that position.
            Me.lblServerOCR.SelectionStart = Me.lblServerOCR.Find("NOTE:")
            Dim _newFont As New Font(Me.lblServerOCR.Font, System.Drawing.FontStyle.Bold)
            Me.lblServerOCR.SelectionFont = _newFont
        End If
    End Sub
#End Region

#Region "Polling Page"
    ''' <summary>
    ''' The polling interval can be edited only while polling is on. Unchecking disables the box but
    ''' keeps its value.
    ''' </summary>
    Private Sub chkPolling_CheckedChanged(sender As Object, e As EventArgs) Handles chkPolling.CheckedChanged
        If chkPolling.Checked Then
            txtPollingSeconds.Enabled = True
        Else
            txtPollingSeconds.Enabled = False
        End If
    End Sub
#End Region

#Region "File Indexes"
    ''' <summary>
    ''' File indexes and the key field scope exclude each other. Checking file indexes clears and
    ''' locks the key field box. Unchecking only unlocks it and does not restore the earlier tick.
    ''' </summary>
    Private Sub chkFileIndexes_CheckedChanged(sender As Object, e As EventArgs) Handles chkFileIndexes.CheckedChanged
        If chkFileIndexes.Checked Then
            chkFileKeyField.Checked = False
            chkFileKeyField.Enabled = False
        Else
            chkFileKeyField.Enabled = True
        End If
    End Sub
#End Region

#Region "Rendition Action"

    ''' <summary>
    ''' Process All pages.
    ''' </summary>
    Private Sub radAllPages_CheckedChanged(sender As Object, e As EventArgs) Handles radAllPages.CheckedChanged
        If radAllPages.Checked Then m_SelectedRenditionAction = FBEnumerations.RenditionAction.AllPages
    End Sub

    ''' <summary>
    ''' Process only the first page.
    ''' </summary>
    Private Sub radFirstPage_CheckedChanged(sender As Object, e As EventArgs) Handles radFirstPage.CheckedChanged
        If radFirstPage.Checked Then m_SelectedRenditionAction = FBEnumerations.RenditionAction.FirstPageOnly
    End Sub

#End Region

    ''' <summary>
    ''' Moves focus to a sensible control on the newly selected tab. Tabs are matched by their Name
    ''' property, case-sensitively. List tabs focus the list when it has items and otherwise its Add
    ''' button. Option tabs focus whichever radio button is checked; Checked.ToString() = "True" is
    ''' the same as testing Checked. If no listed button is checked, focus is not moved.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim tabByName As TabPage = DirectCast(sender, TabControl).SelectedTab
        If (tabByName IsNot Nothing) And tabByName.Name = "TabGeneral" Then txtClientName.Focus()
        If (tabByName IsNot Nothing) And tabByName.Name = "TabSecurity" Then txtSessionTimeout.Focus()
        If (tabByName IsNot Nothing) And tabByName.Name = "TabMiscellaneous" Then cmbServerTimeZone.Focus()
        If (tabByName IsNot Nothing) And tabByName.Name = "TabLicensing" Then btnValidateInstallation.Focus()
        If (tabByName IsNot Nothing) And tabByName.Name = "TabDocLocs" Then
            If ListView1.Items.Count >= 1 Then
                ListView1.Focus()
            Else
                btnDocLocAdd.Focus()
            End If
        End If
        If (tabByName IsNot Nothing) And tabByName.Name = "TabStamps" Then
            If lvStamps.Items.Count >= 1 Then
                lvStamps.Focus()
            Else
                btnStampAdd.Focus()
            End If
        End If
        If (tabByName IsNot Nothing) And tabByName.Name = "TabPlugins" Then
            If lvPlugins.Items.Count >= 1 Then
                lvPlugins.Focus()
            Else
                btnPluginAdd.Focus()
            End If
        End If
        If (tabByName IsNot Nothing) And tabByName.Name = "TabServerOCR" Then
            If radNoSOCR.Checked.ToString() = "True" Then radNoSOCR.Focus()
            If radSOCR.Checked.ToString() = "True" Then radSOCR.Focus()
            If radSOCRAndHighlight.Checked.ToString() = "True" Then radSOCRAndHighlight.Focus()
        End If
        If (tabByName IsNot Nothing) And tabByName.Name = "TabRenditions" Then
            If radWhenUploaded.Checked.ToString() = "True" Then radWhenUploaded.Focus()
            If radWhenViewed.Checked.ToString() = "True" Then radWhenViewed.Focus()
            If radScheduledJob.Checked.ToString() = "True" Then radScheduledJob.Focus()
        End If
        If (tabByName IsNot Nothing) And tabByName.Name = "TabGlobalSearch" Then
            If radNoGlobalSearch.Checked.ToString() = "True" Then radNoGlobalSearch.Focus()
            If radGlobalSearchPro.Checked.ToString() = "True" Then radGlobalSearchPro.Focus()
        End If
    End Sub

#Region "Secure Password Help"
    ''' <summary>
    ''' Only displays the rules text. Nothing here enforces the rules or changes a setting.
    ''' </summary>
    Private Sub btnEnableSecurePasswordHelp_Click(sender As Object, e As EventArgs) Handles btnEnableSecurePasswordHelp.Click
        Dim message As String = "When the secure password option is enabled the following rules will be applied for password validation when users change their passwords or when new users are created."
        message += vbCrLf + vbCrLf + "The password needs to meet the following criteria:"
        message += vbCrLf + vbCrLf + "* Be at least 8 characters"
        message += vbCrLf + "* Have at least one uppercase letter"
        message += vbCrLf + "* Have at least one lowercase letter"
        message += vbCrLf + "* Have at least one special character"
        message += vbCrLf + "* Have at least one number"
        message += vbCrLf + "* Cannot be the same as the User Name"
        message += vbCrLf + "* Cannot be identical to previous ten(10) passwords for the user"

        Dim caption As String = "Secure Password"
        MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub


#End Region

    ''' <summary>
    ''' The key and IV length limits follow the selected encryption type: index 1 allows 24 and 16
    ''' characters, index 2 allows 24 and 8, and any other index allows 255 for both. Both boxes are
    ''' cleared on every change, because MaxLength only limits typing and would not shorten a value
    ''' entered for the previous type.
    ''' </summary>
    Private Sub cmbEncryptionType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEncryptionType.SelectedIndexChanged
        Try
            If cmbEncryptionType.SelectedIndex = 1 Then
                txtEncryptionKey.MaxLength = 24
                txtEncryptionIV.MaxLength = 16
            ElseIf cmbEncryptionType.SelectedIndex = 2 Then
                txtEncryptionKey.MaxLength = 24
                txtEncryptionIV.MaxLength = 8
            Else
                txtEncryptionKey.MaxLength = 255
                txtEncryptionIV.MaxLength = 255
            End If

            txtEncryptionKey.Text = String.Empty
            txtEncryptionIV.Text = String.Empty
        Catch ex As Exception

        End Try
    End Sub

#Region "Audit"

    ''' <summary>
    ''' Only positions 0 through 3 have descriptions; any other value leaves the text unchanged.
    ''' </summary>
    Private Sub tcbAuditLevel_Scroll(sender As Object, e As EventArgs) Handles tcbAuditLevel.Scroll
        If tcbAuditLevel.Value = 0 Then
            DescribeLevels(tcbAuditLevel.Value)
        ElseIf tcbAuditLevel.Value = 1 Then
            DescribeLevels(tcbAuditLevel.Value)
        ElseIf tcbAuditLevel.Value = 2 Then
            DescribeLevels(tcbAuditLevel.Value)
        ElseIf tcbAuditLevel.Value = 3 Then
            DescribeLevels(tcbAuditLevel.Value)
        End If
    End Sub

    ''' <summary>
    ''' When settings are not yet filled, this call fills them first and then applies the stored
    ''' audit level.
    ''' </summary>
    Private Sub FillActivityAudit()
        Dim settings As SettingCollection
        If Not MyControl.Settings.Filled Then
            MyControl.Settings.Fill()
        End If
        settings = MyControl.Settings
        ' A missing or empty ActivityAuditLevel leaves the slider and text as they are. A
        ' non-numeric value makes Convert.ToInt32 throw. A number outside the slider's Minimum and
        ' Maximum makes the Value assignment throw ArgumentOutOfRangeException.
        If Not String.IsNullOrEmpty(settings.GetPropertyValue("ActivityAuditLevel")) Then
            Dim ActivityAuditLevel As Integer = Convert.ToInt32(settings.GetPropertyValue("ActivityAuditLevel"))

            tcbAuditLevel.Value = ActivityAuditLevel
            DescribeLevels(ActivityAuditLevel)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the information box for an audit level. Level 0 shows its own resource text with no
    ''' list. Levels 1 to 3 share an introduction, followed by a bulleted list of the object types
    ''' covered, and each list extends the one before: 5 types at level 1, 12 at level 2 and 27 at
    ''' level 3. Any other level leaves the box unchanged.
    ''' </summary>
    Private Sub DescribeLevels(level As Integer)
        Select Case level
            Case 0
                rtbInformation.Clear()        ' Clear text
                rtbInformation.SelectionIndent = 20
                ' After Clear, the caret is at the end, so each SelectedText assignment appends at
                ' the current position with the indent and bullet settings made just before it.
                rtbInformation.SelectedText = My.Resources.Resources.Admin_Viewer_ActivityLogging1 & vbCr & vbCr
            Case 1

                rtbInformation.Clear()        ' Clear text
                rtbInformation.SelectionIndent = 20

                rtbInformation.SelectedText = My.Resources.Resources.Admin_Viewer_ActivityLogging2 & vbCr & vbCr
                ' Bullets are turned on after the introduction, so only the object lines get
                ' bullets. The last item has no trailing vbCr, so no empty bullet is left at the
                ' end.
                rtbInformation.SelectionBullet = True
                'Object Collection Level
                rtbInformation.SelectionIndent = 20
                rtbInformation.SelectedText = "Project" & vbCr

                rtbInformation.SelectedText = "Group" & vbCr

                rtbInformation.SelectedText = "User" & vbCr

                rtbInformation.SelectedText = "File" & vbCr

                rtbInformation.SelectedText = "Document"
            Case 2
                rtbInformation.Clear()        ' Clear text
                rtbInformation.SelectionIndent = 20
                rtbInformation.SelectedText = My.Resources.Resources.Admin_Viewer_ActivityLogging2 & vbCr & vbCr
                rtbInformation.SelectionBullet = True
                'Object Collection Level
                rtbInformation.SelectionIndent = 20
                rtbInformation.SelectedText = "Project" & vbCr

                rtbInformation.SelectedText = "Group" & vbCr

                rtbInformation.SelectedText = "User" & vbCr

                rtbInformation.SelectedText = "File" & vbCr

                rtbInformation.SelectedText = "Document" & vbCr

                rtbInformation.SelectedText = "Archive" & vbCr

                rtbInformation.SelectedText = "Divider" & vbCr

                rtbInformation.SelectedText = "Document Signature" & vbCr

                rtbInformation.SelectedText = "Form Template" & vbCr

                rtbInformation.SelectedText = "Separator" & vbCr

                rtbInformation.SelectedText = "Annotation" & vbCr

                rtbInformation.SelectedText = "Template"

            Case 3

                rtbInformation.Clear()        ' Clear text
                rtbInformation.SelectionIndent = 20
                rtbInformation.SelectedText = My.Resources.Resources.Admin_Viewer_ActivityLogging2 & vbCr & vbCr
                rtbInformation.SelectionBullet = True
                'Object Collection Level
                rtbInformation.SelectionIndent = 20
                rtbInformation.SelectedText = "Project" & vbCr

                rtbInformation.SelectedText = "Group" & vbCr

                rtbInformation.SelectedText = "User" & vbCr

                rtbInformation.SelectedText = "File" & vbCr

                rtbInformation.SelectedText = "Document" & vbCr

                rtbInformation.SelectedText = "Archive" & vbCr

                rtbInformation.SelectedText = "Divider" & vbCr

                rtbInformation.SelectedText = "Document Signature" & vbCr

                rtbInformation.SelectedText = "Form Template" & vbCr

                rtbInformation.SelectedText = "Separator" & vbCr

                rtbInformation.SelectedText = "Annotation" & vbCr

                rtbInformation.SelectedText = "Template" & vbCr

                rtbInformation.SelectedText = "Document Location" & vbCr

                rtbInformation.SelectedText = "Field" & vbCr

                rtbInformation.SelectedText = "Server" & vbCr

                rtbInformation.SelectedText = "Setting" & vbCr

                rtbInformation.SelectedText = "Plugin" & vbCr

                rtbInformation.SelectedText = "Form Process" & vbCr

                rtbInformation.SelectedText = "Form Process Step" & vbCr

                rtbInformation.SelectedText = "File Security" & vbCr

                rtbInformation.SelectedText = "Field Security" & vbCr


                rtbInformation.SelectedText = "Route Step Field Update" & vbCr


                rtbInformation.SelectedText = "Page" & vbCr

                rtbInformation.SelectedText = "Server Group" & vbCr


                rtbInformation.SelectedText = "Policy" & vbCr


                rtbInformation.SelectedText = "Policy Rule" & vbCr


                rtbInformation.SelectedText = "Record"
        End Select
    End Sub

#End Region

#Region "FB Drive"
    ''' <summary>
    ''' This method has no Handles clause, so it runs only for radio buttons attached to it with
    ''' AddHandler. It dispatches on the sender's Name. None unchecks every project and locks the
    ''' list. All checks every project and locks it. Selected unlocks the list and keeps its current
    ''' ticks for manual editing.
    ''' </summary>
    Private Sub FBrive_ProjectSelectionChanged(sender As Object, e As EventArgs)
        Dim rButton As RadioButton = DirectCast(sender, RadioButton)
        Select Case rButton.Name
            Case "rbNone_FBDrive"
                For b As Integer = 0 To Me.clbProjects_FBDrive.Items.Count - 1
                    Me.clbProjects_FBDrive.SetItemCheckState(b, CheckState.Unchecked)
                Next
                Me.clbProjects_FBDrive.Enabled = False
            Case "rbAllProjects_FBDrive"
                For b As Integer = 0 To Me.clbProjects_FBDrive.Items.Count - 1
                    Me.clbProjects_FBDrive.SetItemCheckState(b, CheckState.Checked)
                Next
                Me.clbProjects_FBDrive.Enabled = False
            Case "rbSelectedProjects_FBDrive"
                Me.clbProjects_FBDrive.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Same three-way project selection as the drive list, applied to the search portal's project
    ''' list and its own radio-button names.
    ''' </summary>
    Private Sub SearchPortal_ProjectSelectionChanged(sender As Object, e As EventArgs)
        Dim rButton As RadioButton = DirectCast(sender, RadioButton)
        Select Case rButton.Name
            Case "rb_SearchPortal_None"
                For b As Integer = 0 To Me.clb_SearchPortal_Projects.Items.Count - 1
                    Me.clb_SearchPortal_Projects.SetItemCheckState(b, CheckState.Unchecked)
                Next
                Me.clb_SearchPortal_Projects.Enabled = False
            Case "rb_SearchPortal_All"
                For b As Integer = 0 To Me.clb_SearchPortal_Projects.Items.Count - 1
                    Me.clb_SearchPortal_Projects.SetItemCheckState(b, CheckState.Checked)
                Next
                Me.clb_SearchPortal_Projects.Enabled = False
            Case "rb_SearchPortal_Selected"
                Me.clb_SearchPortal_Projects.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Ensures a project has a field enabled for the drive feature. It fills the fields if needed
    ''' and returns without changes as soon as any field already has EnableFBDrive set. Otherwise it
    ''' enables the last field marked KeyVisualField, because each later match replaces fKey. If no
    ''' field is marked, nothing changes. Only the in-memory Field object is modified here.
    ''' </summary>
    Private Sub CheckDefaultFBDriveEnabledField(p As JalneVan.Project)
        Dim bFieldEnabled As Boolean = False
        Dim fKey As Field = Nothing
        If Not p.Fields.Filled Then p.Fields.Fill()
        For Each f As Field In p.Fields
            If f.EnableFBDrive Then
                'Return since there already is a field enabled
                Return
            ElseIf f.KeyVisualField Then
                fKey = f
            End If
        Next

        If Not bFieldEnabled Then
            If Not IsNothing(fKey) Then
                fKey.EnableFBDrive = True
            End If
        End If
    End Sub

#End Region
    End Class
End Namespace
