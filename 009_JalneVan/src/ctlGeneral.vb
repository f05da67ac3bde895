' Reads the document viewer's user preferences from the current user's JalneVan\Viewer registry
' key into check boxes and text boxes, and writes them back as strings. The host hands over a
' viewer through Init, and its Business object is kept for two later uses: GetSettings decrypts
' its license summary to show the connected web server, and SendLogFile reads its system settings
' before mailing the viewer log through MAPI. GetSettings therefore needs Init to have run first.
' VerifySettings checks the numeric boxes and the log path, and the logging check box enables or
' disables the log path controls and the support link.
Imports System.IO
Imports Microsoft
Imports Microsoft.Win32
Imports FB = JalneVan
Imports JalneVan.Encryption
Imports JalneVan.UI.Viewers

''' <summary>
''' this class implements the iViewerSettings interface which is imported from JalneVan core.  
''' This allows the setting to be displayed as a plugin in the viewer in JalneVan.
''' </summary>
''' <remarks>
''' The Document Viewer passes itself to Init, which hands over the Business object.  This can then be used
''' for licensing information and other business based checks.
''' </remarks>
<Serializable()> _
Friend Class ctlGeneral
    Implements FB.Interfaces.Viewers.iViewerSettings

    ''' <summary>
    ''' Category and plugin name are fixed values that the interface properties below return
    ''' unchanged.
    ''' </summary>
    Dim m_Category As String = "Document Settings"
    Dim m_Name As String = "General Settings"
    Dim m_SupportLinkAddress As String = ""

    ''' <summary>
    ''' Set only by Init. GetSettings and SendLogFile use it without a Nothing check.
    ''' </summary>
    Private m_FBBusiness As Business.Standard = Nothing

    Public ReadOnly Property Category As String Implements Interfaces.Viewers.iViewerSettings.Category
        Get
            Return m_Category
        End Get

    End Property

    Public ReadOnly Property PluginName As String Implements Interfaces.Viewers.iViewerSettings.PluginName
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' example of a custom plugin may want to implement this in its initialization
    ''' </summary>
    Public Property SupportLinkAddress As String
        Get
            Return m_SupportLinkAddress
        End Get
        Set(ByVal value As String)
            m_SupportLinkAddress = value
        End Set
    End Property

    ''' <summary>
    ''' The plugin's icon is whatever image the designer's picture box holds, so replacing that
    ''' picture changes the icon.
    ''' </summary>
    Public ReadOnly Property Image As Bitmap Implements Interfaces.Viewers.iViewerSettings.Image
        Get
            Return Me.PictureBox1.Image
        End Get
    End Property
    ''' <summary>
    ''' read the settings to the form.
    ''' </summary>
    Public Function GetSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.GetSettings
        Dim strValue As String = ""

        ' With no support address there is nowhere to send the log, so the link is hidden. Nothing
        ' in this class shows it again.
        If m_SupportLinkAddress = "" Then
            lnkSupport.Visible = False
        End If

        ' Each flag starts at its default and changes only when the registry holds the opposite
        ' string, so a missing value keeps the default.
        Dim bSavePrompt As Boolean = True
        Dim bCheckQueuePrompt As Boolean = True
        Dim bConvertCOLDToTIFF As Boolean = False
        Dim bZoomBar As Boolean = False
        Dim bShowViewerGuide As Boolean = False
        Dim intDownloadTimeout As Integer = 3
        Dim intDownloadThreshold As Integer = 0
        Dim bRemember As Boolean = False
        Dim bDisableConfirmationPrompt As Boolean = False
        Dim bDisableViewerTabToolTips As Boolean = False

        ' Registry.GetValue returns the given default when the value is absent, but Nothing when
        ' the key itself is absent. CStr turns Nothing into an empty string, which is not "0", so
        ' this flag stays True in both cases.
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SavePrompt", "1"))
        If strValue = "0" Then
            bSavePrompt = False
        End If
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-CheckQueuePrompt", "1"))
        If strValue = "0" Then
            bCheckQueuePrompt = False
        End If
        ' Unlike the other flags, this one defaults to "1", so a missing value turns conversion
        ' on. If the whole Viewer key is missing, GetValue returns Nothing instead, which is
        ' read as the default too.
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ConvertCOLDToTIFF", "1"))
        If String.IsNullOrEmpty(strValue) Then strValue = "1"
        If strValue = "1" Then
            bConvertCOLDToTIFF = True
        End If
        ' These are opt-in flags: only the exact string "1" turns them on, so a missing key, a
        ' missing value or any other text leaves them False.
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ZoomBar", "0"))
        If strValue = "1" Then
            bZoomBar = True
        End If
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ShowViewerGuide", "0"))
        If strValue = "1" Then
            bShowViewerGuide = True
        End If

        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "PanelsRemember", "0"))
        If strValue = "1" Then
            bRemember = True
        End If
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableConfirmationPrompt", "0"))
        If strValue = "1" Then
            bDisableConfirmationPrompt = True
        End If
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableViewerTabToolTips", "0"))
        If strValue = "1" Then
            bDisableViewerTabToolTips = True
        End If

        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "EnableViewerLogging", "0"))
        ' Setting Checked here can raise CheckedChanged, which fills a temp-folder log path if the
        ' box is still blank. The LogFile value read below overwrites that only when it is not
        ' blank.
        chkEnableViewerLogging.Checked = (Not String.IsNullOrEmpty(strValue)) AndAlso (strValue = "1")

        ' The registry default "1" applies only when the value is missing. If the key is missing,
        ' the empty string fails IsNumeric and the local default 3 stays. Example: "12" gives 12
        ' and "abc" keeps 3. A number too large for Integer makes CInt throw, the exception is
        ' swallowed, and 3 is also kept.
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadTimeout", "1"))
        Try
            If IsNumeric(strValue) Then
                intDownloadTimeout = CInt(strValue)
            End If
        Catch ex As Exception

        End Try
        ' Parsed the same way as the timeout, with 0 as the fallback.
        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadThreshold", "0"))
        Try
            If IsNumeric(strValue) Then
                intDownloadThreshold = CInt(strValue)
            End If
        Catch ex As Exception

        End Try
        Me.chkSavePrompt.Checked = bSavePrompt
        Me.chkCheckQueuePrompt.Checked = bCheckQueuePrompt
        Me.chkConvertCOLDToTIFF.Checked = bConvertCOLDToTIFF

        Me.chkZoomBar.Checked = bZoomBar
        Me.chkShowViewerGuide.Checked = bShowViewerGuide
        Me.txtDownloadTimeout.Text = intDownloadTimeout.ToString
        Me.txtDownloadThreshold.Text = intDownloadThreshold.ToString
        Me.chkRemember.Checked = bRemember
        Me.chkDisableConfirmationPrompt.Checked = bDisableConfirmationPrompt
        Me.chkDisableViewerTabToolTips.Checked = bDisableViewerTabToolTips

        strValue = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LogFile", String.Empty))
        If (Not String.IsNullOrWhiteSpace(strValue)) Then
            tbLogFilePath.Text = strValue
        End If

        ' The enabled state is applied here explicitly because CheckedChanged runs only when the
        ' value actually changes.
        SetViewerLoggingControls(chkEnableViewerLogging.Checked)

        ' Get the server/web connection
        Dim decryptor As New TripleDES
        decryptor.IV = "<LICENSE_IV>"
        decryptor.Key = "<LICENSE_KEY>"
        ' Needs m_FBBusiness from Init. The license summary is Base64 text of TripleDES-encrypted
        ' data, and the decrypted string is searched for a MachineName entry.
        Dim licenseDecoded As String = decryptor.DecryptString(Convert.FromBase64String(m_FBBusiness.LicenseSummary))
        Dim lastPos As Integer
        Dim firstPos As Integer
        Dim licensePart As String
        Dim parts() As String
        Dim webserver As String = ""
        ' Example: for "Seats=5 MachineName=web01 Mode=A", firstPos is at 'M' and lastPos is at
        ' the space before Mode. That makes licensePart "MachineName=web01" and parts(1) "web01".
        ' With no later space the substring runs to the end, and with no '=' the server stays
        ' blank.
        If licenseDecoded.Contains("MachineName") Then
            firstPos = licenseDecoded.IndexOf("MachineName")
            lastPos = licenseDecoded.IndexOf(" ", firstPos + 1)
            If lastPos < 0 Then
                lastPos = licenseDecoded.Length
            End If
            licensePart = licenseDecoded.Substring(firstPos, lastPos - firstPos)
            parts = licensePart.Split("=".ToCharArray)
            If parts.GetLength(0) >= 2 Then
                webserver = parts(1)
            End If

        End If
        lblConnectedServer.Text = "Connected Web Server: " & webserver
        Return True
    End Function
    ''' <summary>
    ''' save the settings back to the registry.
    ''' </summary>
    Public Function SaveSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.SaveSettings
        ' Every value is stored as a string, and Registry.SetValue creates the Viewer key if
        ' needed. The flags write "1" or "0" to match the comparisons in GetSettings.
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SavePrompt", IIf(chkSavePrompt.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-CheckQueuePrompt", IIf(chkCheckQueuePrompt.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ConvertCOLDToTIFF", IIf(chkConvertCOLDToTIFF.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ZoomBar", IIf(chkZoomBar.Checked, "1", "0"))
        ' Timeout and threshold text is stored exactly as typed. VerifySettings is the only
        ' numeric check here, and GetSettings falls back to its defaults when it reads non-numeric
        ' text.
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadTimeout", txtDownloadTimeout.Text)
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadThreshold", txtDownloadThreshold.Text)
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ShowViewerGuide", IIf(chkShowViewerGuide.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "PanelsRemember", IIf(chkRemember.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableConfirmationPrompt", IIf(chkDisableConfirmationPrompt.Checked, "1", "0"))
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableViewerTabToolTips", IIf(chkDisableViewerTabToolTips.Checked, "1", "0"))

        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "EnableViewerLogging", IIf(chkEnableViewerLogging.Checked, "1", "0"))
        ' The path is saved even when logging is off, so it reappears on the next GetSettings.
        Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LogFile", tbLogFilePath.Text)

        Return True
    End Function
    ''' <summary>
    ''' Verify that the setting form is properly filled out.
    ''' </summary>
    ''' <param name="ErrorMessage">Receives the reason when the settings are not valid</param>
    ''' <returns>Whether the settings are valid</returns>
    Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements Interfaces.Viewers.iViewerSettings.VerifySettings
        ' Checks run in order and stop at the first failure, so ErrorMessage holds only one
        ' reason.
        If Not IsNumeric(txtDownloadThreshold.Text) Then
            ErrorMessage = "'Auto-Download Threshold' must be numeric"

            Return False
        End If
        If Not IsNumeric(Me.txtDownloadTimeout.Text) Then
            ErrorMessage = "'Information Download Delay' must be numeric"

            Return False
        End If
        ' A log path is required only while logging is enabled. A blank path with logging off
        ' passes.
        If (chkEnableViewerLogging.Checked AndAlso String.IsNullOrWhiteSpace(tbLogFilePath.Text)) Then
            ErrorMessage = My.Resources.ErrorMsg_ViewerSettings_Empty_LogFilePath
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Bypasses the Security Settings
    ''' </summary>
    ''' <param name="Business">Current Instance of Business Object</param>
    ''' <param name="AppliedGroup">The JalneVan Application Group</param>
    ''' <returns>Whether to bypass real-time security</returns>
    Function SecurityBypass(Business As Business.Standard, AppliedGroup As Group) As Boolean Implements Interfaces.Viewers.iViewerSettings.SecurityBypass

    End Function

    Private Sub SendLogFile()
        ' The wait cursor is set and DoEvents lets the form repaint before the possibly slow MAPI
        ' work. Because exceptions are caught, the cursor reset at the end runs on every path.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' This reads the saved LogFile value, not the text box, so an unsaved path typed into the
        ' form is not the one sent.
        Dim logFilePath = CStr(Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LogFile", String.Empty))
        If (Not String.IsNullOrWhiteSpace(logFilePath)) AndAlso System.IO.File.Exists(logFilePath) Then
            Try
                ' Any failure while creating the message, loading settings, adding the recipient
                ' or sending ends up in the single Catch and is reported as a MAPI error.
                Dim mm As New Mail.MAPI

                ' Business settings are loaded on demand so that the SystemName lookup below has
                ' data.
                If Not m_FBBusiness.Settings.Filled Then
                    m_FBBusiness.Settings.Fill()
                End If

                'add recipients only for the standard system
                If (Not String.IsNullOrEmpty(m_FBBusiness.Settings.GetPropertyValue("SystemName"))) AndAlso (m_FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper <> "JalneVan".ToUpper) Then
                Else
                    ' Reached only when SystemName is blank or equals "JalneVan", ignoring case and
                    ' surrounding spaces. For any other system name the message gets no recipient
                    ' here.
                    mm.AddRecipient(m_SupportLinkAddress, FB.FBEnumerations.Mail.RecipientType.To)
                End If

                mm.Subject = "Viewer log file submission"
                mm.Body = ""

                mm.Attach(logFilePath)
                mm.Send()
            Catch ex As Exception
                MessageBox.Show("Could not start MAPI e-mail.  You must have a MAPI client installed for this to work. (" & ex.Message & ")", "Error Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Else
            MessageBox.Show("Log file does not exist - " & logFilePath, "Error Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub lnkSupport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSupport.LinkClicked
        ' The link only sends the log. It is disabled while logging is off and hidden when no
        ' support address is set.
        SendLogFile()

    End Sub

    ''' <summary>
    ''' The viewer application calls this to initialize the object. 
    ''' </summary>
    ''' <param name="DocumentViewer">The viewer that hosts this settings page</param>
    ''' <remarks>The custom plugin can choose to ignore this or this can be used to get into the Business object.</remarks>
    Public Sub Init(DocumentViewer As Interfaces.Viewers.iDocumentViewer) Implements Interfaces.Viewers.iViewerSettings.Init
        ' Only the Business object is kept; the viewer itself is not stored.
        m_FBBusiness = DocumentViewer.FBBusiness
    End Sub

    Private Sub btnBrowseLogFilePath_Click(sender As Object, e As EventArgs) Handles btnBrowseLogFilePath.Click
        If ofdLogFilePath.ShowDialog() = DialogResult.OK Then
            ' Only an OK result changes the path, so cancelling the dialog keeps the old text.
            tbLogFilePath.Text = ofdLogFilePath.FileName
        End If
    End Sub

    Private Sub chkEnableViewerLogging_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableViewerLogging.CheckedChanged
        SetViewerLoggingControls(chkEnableViewerLogging.Checked)
        If chkEnableViewerLogging.Checked AndAlso String.IsNullOrWhiteSpace(tbLogFilePath.Text) Then
            ' The file name is appended directly to GetTempFolder's result, with no separator
            ' added. The default is used only when logging is enabled with a blank box, so an
            ' existing path survives toggling.
            tbLogFilePath.Text = UIFunctions.GetTempFolder() & "Viewer.log"
        End If

    End Sub

    ''' <summary>
    ''' The label, path box, browse button and support link are switched together. The link's
    ''' Enabled state follows logging, while its visibility depends on the support address.
    ''' </summary>
    Private Sub SetViewerLoggingControls(enableViewerLogging As Boolean)
        If enableViewerLogging Then
            lblLogFilePath.Enabled = True
            tbLogFilePath.Enabled = True
            btnBrowseLogFilePath.Enabled = True
            lnkSupport.Enabled = True
        Else
            lblLogFilePath.Enabled = False
            tbLogFilePath.Enabled = False
            btnBrowseLogFilePath.Enabled = False
            lnkSupport.Enabled = False
        End If
    End Sub
End Class
