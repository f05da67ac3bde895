' Supports the non-Exchange mail server options of this import control: testing IMAP and POP3
' connections through the Aspose.Email clients, running step-by-step diagnostics, and showing or
' hiding the folder pickers. Each Test Connection handler first checks the server, user name,
' password and numeric port fields, then connects, and enables that protocol's option group boxes
' only after the test succeeds. For IMAP, the handler walks the folder tree with GetAllFolders to
' fill the import and move-to combos, then restores saved choices from the m_IMAPRestore fields
' when m_ServerType is "Other-IMAP". Each Run Test handler loads the Aspose license from an
' embedded resource and opens a frmRunTests window with one list row per check. It marks each row
' Pass or Fail and stops at the first failure.
Imports Aspose.Email.Clients.Imap
Imports Aspose.Email.Clients
Imports Aspose.Email

Partial Public Class ExchangeMailboxImportUC
    Inherits System.Windows.Forms.UserControl
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' These controls are declared WithEvents so that the Handles clauses in this file can bind
    ''' their events; a Handles clause cannot name a control that lacks WithEvents.
    ''' </summary>
    Public WithEvents gbPOPO2 As System.Windows.Forms.GroupBox
    Public WithEvents gbPOPO1 As System.Windows.Forms.GroupBox
    Public WithEvents rdPOPOImportInbox As System.Windows.Forms.RadioButton
    Public WithEvents chkPOPOSSL As System.Windows.Forms.CheckBox
    Public WithEvents txtPOPOMailServer As System.Windows.Forms.TextBox
    Public WithEvents txtPOPOPassword As System.Windows.Forms.TextBox
    Public WithEvents txtPOPOUserName As System.Windows.Forms.TextBox
    Public WithEvents gbIMAPO2 As System.Windows.Forms.GroupBox
    Public WithEvents rdIMAPOMoveToMailBoxFolder As System.Windows.Forms.RadioButton
    Public WithEvents rdIMAPODeletePerm As System.Windows.Forms.RadioButton
    Public WithEvents cmbIMAPOMoveToMailBoxFolder As System.Windows.Forms.ComboBox
    Public WithEvents gbIMAPO1 As System.Windows.Forms.GroupBox
    Public WithEvents cmbIMAPOMailboxFolder As System.Windows.Forms.ComboBox
    Public WithEvents rdIMAPOImportMailboxFolder As System.Windows.Forms.RadioButton
    Public WithEvents rdIMAPOImportInbox As System.Windows.Forms.RadioButton
    Public WithEvents chkIMAPOSSL As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The underlying values follow declaration order, from 0 for Exchange2010_SP2 to 4 for
    ''' Exchange2013, not release order, so inserting a member shifts the numbers of every member
    ''' after it.
    ''' </summary>
    Public Enum ExchangeVersionEnum
        Exchange2010_SP2
        Exchange2010_SP1
        Exchange2010
        Exchange2007_SP1
        Exchange2013
    End Enum

    Public Enum ImportTypeEnum
        Inbox
        InboxSubfolder
        PublicFolder
    End Enum

    Public Enum MoveToTypeEnum
        MoveToDeletedItems
        MoveToFolder
    End Enum

    Public Enum ActionTypeEnum
        ImportToIndexingQueue
        ImportToProject
    End Enum

    ''' <summary>
    ''' The two non-None members map one-to-one onto rdIMAPOImportInbox and
    ''' rdIMAPOImportMailboxFolder when saved settings are restored after a connection test; None
    ''' selects neither radio button.
    ''' </summary>
    Public Enum IMAPImportType
        None
        ImportInbox
        ImportMailBoxFolder
    End Enum

    ''' <summary>
    ''' DeletePermanently and MoveToMailboxFolder map onto rdIMAPODeletePerm and
    ''' rdIMAPOMoveToMailBoxFolder during restore; None leaves both unchecked.
    ''' </summary>
    Public Enum IMAPMoveToType
        None
        DeletePermanently
        MoveToMailboxFolder
    End Enum

#Region " TEST CONNECTIONS "
    ''' <summary>
    ''' Runs its steps in order: checks the fields, connects, rebuilds both folder combos, removes
    ''' the exempt folders, restores saved choices, and only then enables the option groups. If any
    ''' step throws, the handler exits before the groups are enabled, but the Finally block still
    ''' disposes the client.
    ''' </summary>
    Private Sub btnIMAPOTestCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIMAPOTestCon.Click
        Dim BoxList As List(Of String)
        If String.IsNullOrEmpty(txtIMAPOMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtIMAPOMailServer.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtIMAPOUserName.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtIMAPOPassword.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOPort.Text) Or Not Integer.TryParse(txtIMAPOPort.Text, Nothing) Then
            MessageBox.Show("Please Enter a numeric Port Number", My.Resources.Email_Import_Process_Name)
            txtIMAPOPort.Focus()
        Else
            Dim IMAPClient As New ImapClient(txtIMAPOMailServer.Text, txtIMAPOUserName.Text, txtIMAPOPassword.Text)
            Try
                IMAPClient.Port = Convert.ToInt32(txtIMAPOPort.Text)
                If chkIMAPOSSL.Checked Then
                    IMAPClient.SecurityOptions = SecurityOptions.SSLImplicit
                End If
                ' Both combos are cleared before the listing, so repeated tests do not pile up
                ' duplicate entries.
                cmbIMAPOMailboxFolder.Items.Clear()
                cmbIMAPOMoveToMailBoxFolder.Items.Clear()
                BoxList = New List(Of String)
                BoxList.Clear()

                ' Each top-level folder goes to GetAllFolders, which adds the folder and then
                ' recurses into its children, so BoxList ends up holding the full tree in
                ' depth-first order.
                For Each objFolder As ImapFolderInfo In IMAPClient.ListFolders
                    GetAllFolders(objFolder.Name, IMAPClient, BoxList)
                Next

                Dim ExemptFromList As List(Of String) = New List(Of String)
                ''---- For Gmail Folders that should not allow to delete emails 
                ExemptFromList.Add("[Gmail]")
                ExemptFromList.Add("[Gmail]/All Mail")
                ExemptFromList.Add("[Gmail]/Sent Mail")
                ExemptFromList.Add("Bulk Mail")

                ' List.Contains and List.Remove use exact, case-sensitive string equality, and
                ' Remove drops only the first match, so a folder named "[gmail]" in another case
                ' stays in the list.
                For Each Item As String In ExemptFromList
                    If BoxList.Contains(Item) Then
                        BoxList.Remove(Item)
                    End If
                Next
                ' A folder equal to "Inbox", ignoring case, goes only into the move-to list,
                ' because importing from the inbox has its own radio button; every other folder
                ' can be both an import source and a move target.
                For Each Box As String In BoxList
                    '-- Build the "MOVE EMAIL TO" Drop down
                    If String.Compare(Box, "Inbox", True) = 0 Then
                        cmbIMAPOMoveToMailBoxFolder.Items.Add(Box)
                    Else
                        cmbIMAPOMailboxFolder.Items.Add(Box)
                        cmbIMAPOMoveToMailBoxFolder.Items.Add(Box)
                    End If
                Next
                '-- Display the "Import from" Options
                If m_ServerType = "Other-IMAP" Then
                    If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                        rdIMAPOImportInbox.Checked = True
                    ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                        rdIMAPOImportMailboxFolder.Checked = True
                    End If
                    '-- Display the "Move email to" options
                    If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                        rdIMAPODeletePerm.Checked = True
                    ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                        rdIMAPOMoveToMailBoxFolder.Checked = True
                    End If
                    '-- Display the Import Mailbox Folder
                    If m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder And Not String.IsNullOrEmpty(m_IMAPRestoreIMailBoxFolder) Then
                        For k = 0 To BoxList.Count - 1
                            If String.Compare(BoxList(k), m_IMAPRestoreIMailBoxFolder, True) = 0 Then
                                cmbIMAPOMailboxFolder.SelectedItem = BoxList(k)
                                Exit For
                            End If
                        Next
                    End If
                    '-- Display the move email to folder
                    If m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder And Not String.IsNullOrEmpty(m_IMAPRestoreMMailBoxFolder) Then
                        For k = 0 To BoxList.Count - 1
                            If String.Compare(BoxList(k), m_IMAPRestoreMMailBoxFolder, True) = 0 Then
                                cmbIMAPOMoveToMailBoxFolder.SelectedItem = BoxList(k)
                                Exit For
                            End If
                        Next
                    End If
                End If
                MessageBox.Show("Connection succeeded", "Mail Connector")
            Catch ex As Exception
                MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
                Exit Sub
            Finally
                IMAPClient.Dispose()
            End Try
            ' These lines are reached only when the Try block finishes, because the Catch exits
            ' the method after its Finally runs.
            gbIMAPO1.Enabled = True
            gbIMAPO2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Logs in and checks that the mail server is running and that mailboxes exist to import and 
    ''' move emails to. Also retrieves up to the first 10 emails
    ''' </summary>
    Private Sub btnIMAPORunTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIMAPORunTest.Click
        If String.IsNullOrEmpty(txtIMAPOMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtIMAPOMailServer.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtIMAPOUserName.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtIMAPOPassword.Focus()
        ElseIf String.IsNullOrEmpty(txtIMAPOPort.Text) Or Not Integer.TryParse(txtIMAPOPort.Text, Nothing) Then
            MessageBox.Show("Please Enter a numeric Port Number")
            txtIMAPOPort.Focus()
        Else
            'setup license for aspose, no license file required
            Dim objAsposeLic As New License()
            ' The license bytes are wrapped in a MemoryStream so SetLicense can read them from
            ' memory on every Run Test click.
            Dim arrLicense As Byte() = My.Resources.Aspose_Total
            Dim IO As System.IO.Stream = New System.IO.MemoryStream(arrLicense)
            objAsposeLic.SetLicense(IO)
            Dim frmTests As New frmRunTests
            frmTests.Show()
            Dim lvItem As ListViewItem
            lvItem = frmTests.ListView1.Items.Add("Connect to mail", "Question")
            ' The Using block disposes the client on every Exit Sub below, so each failed step
            ' still releases the connection.
            Using IMAPClient As New ImapClient(txtIMAPOMailServer.Text, txtIMAPOUserName.Text, txtIMAPOPassword.Text)
            Try
                ' Only the port and security settings are in this Try, so the "Connect to mail"
                ' row is marked Passed before any server traffic happens; a later listing failure
                ' changes that row back to Fail.
                IMAPClient.Port = Convert.ToInt32(txtIMAPOPort.Text)
                If chkIMAPOSSL.Checked Then
                    IMAPClient.SecurityOptions = SecurityOptions.SSLImplicit
                End If
            Catch ex As Exception
                lvItem.SubItems.Add(ex.Message)
                lvItem.ImageKey = "Fail"
                Exit Sub
            End Try
            lvItem.SubItems.Add("Passed")
            lvItem.ImageKey = "Pass"

            Dim actualImportBox As ImapFolderInfo = Nothing
            Dim BoxList As List(Of String) = New List(Of String)
            Dim foundMailbox As Boolean = False
            Try
                For Each objFolder As ImapFolderInfo In IMAPClient.ListFolders
                    GetAllFolders(objFolder.Name, IMAPClient, BoxList)
                Next
            Catch ex As Exception
                ' Subitem 1 already holds "Passed" from the lines above, so the text is replaced
                ' rather than added, and the connect row then shows the listing error.
                lvItem.SubItems(1).Text = ex.Message
                lvItem.ImageKey = "Fail"
                Exit Sub
            End Try

            lvItem = frmTests.ListView1.Items.Add("Finding Folder to import emails from", "Question")
            Try
                ' The import folder is found either as "Inbox" or by matching the combo's selected
                ' text against the listed folders, ignoring case. If the folder option is chosen
                ' but no folder is selected, SelectedItem is Nothing, ToString throws, and the
                ' Catch reports the folder as not found.
                If rdIMAPOImportInbox.Checked Then
                    actualImportBox = IMAPClient.GetFolderInfo("Inbox")
                    foundMailbox = True
                Else
                    If rdIMAPOImportMailboxFolder.Checked Then
                        For Each strMailbox As String In BoxList
                            If String.Compare(cmbIMAPOMailboxFolder.SelectedItem.ToString(), strMailbox, True) = 0 Then
                                actualImportBox = IMAPClient.GetFolderInfo(strMailbox)
                                foundMailbox = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' foundMailbox stays False when neither radio button is checked or no listed
                ' folder matches the combo text, and the test stops here.
                If Not foundMailbox Then
                    lvItem.SubItems.Add("Could not find folder/subfolder to import emails from")
                    lvItem.ImageKey = "Fail"
                    Exit Sub
                End If
                lvItem.SubItems.Add("Passed")
                lvItem.ImageKey = "Pass"
            Catch ex As Exception
                lvItem.SubItems.Add("Could not find folder/subfolder to import emails from")
                lvItem.ImageKey = "Fail"
                Exit Sub
            End Try

            lvItem = frmTests.ListView1.Items.Add("Finding Folder to move emails to", "Question")
            Dim foundMoveToBox As Boolean = False
            Dim actualMoveToBox As ImapFolderInfo = Nothing
            Try
                ' Permanent deletion needs no target folder, so it passes at once and
                ' actualMoveToBox stays Nothing; only the move option searches BoxList.
                If rdIMAPODeletePerm.Checked Then
                    foundMoveToBox = True
                Else
                    If rdIMAPOMoveToMailBoxFolder.Checked Then
                        For Each strMailbox As String In BoxList
                            If String.Compare(cmbIMAPOMoveToMailBoxFolder.SelectedItem.ToString(), strMailbox, True) = 0 Then
                                actualMoveToBox = IMAPClient.GetFolderInfo(strMailbox)
                                foundMoveToBox = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                If Not foundMoveToBox Then
                    lvItem.SubItems.Add("Could not find folder/subfolder to move emails to")
                    lvItem.ImageKey = "Fail"
                    Exit Sub
                End If

                lvItem.SubItems.Add("Passed")
                lvItem.ImageKey = "Pass"

            Catch ex As Exception
                lvItem.SubItems.Add("Could not find folder/subfolder to move emails to")
                lvItem.ImageKey = "Fail"
                Exit Sub
            End Try
            ' Sample emails are read only when an import folder was resolved as an ImapFolderInfo.
            If Not actualImportBox Is Nothing Then
                lvItem = frmTests.ListView1.Items.Add("Retrieving Sample emails(max 10)", "Question")
                Try
                    ' The folder must be selected before CurrentFolder, ListMessages and
                    ' FetchMessage act on it.
                    IMAPClient.SelectFolder(actualImportBox.Name)

                    If IMAPClient.CurrentFolder.TotalMessageCount > 0 Then
                        Dim ImapMsgInfoColl As ImapMessageInfoCollection = IMAPClient.ListMessages
                        ' The counter starts at 1 and the loop exits when it passes 10. With 25
                        ' messages, messages 1 to 10 are fetched and listed, and the loop ends at
                        ' the eleventh before fetching it.
                        Dim intCnt As Integer = 1
                        For Each ImapMsgInfo In ImapMsgInfoColl
                            If intCnt > 10 Then Exit For
                            ' Each listed message is fetched in full by sequence number, so
                            ' subject, sender address and attachment count can be shown.
                            Dim msg As MailMessage = IMAPClient.FetchMessage(ImapMsgInfo.SequenceNumber)
                            Dim emailitem As ListViewItem = frmTests.ListView1.Items.Add("Email Found", "Mail")
                            emailitem.SubItems.Add(String.Format("{0} : ({1})", msg.Subject, msg.From.Address))
                            ' The attachment count is appended to the row's first column, for
                            ' example "Email Found(2 Att.)", while subject and sender go in the
                            ' second column.
                            If msg.Attachments.Count > 0 Then emailitem.Text &= String.Format("({0} Att.)", msg.Attachments.Count.ToString)
                            intCnt += 1
                        Next
                    Else
                        ' An empty folder adds an informational row, and the retrieval row is
                        ' still marked Passed below.
                        Dim NoEmailfound As ListViewItem = frmTests.ListView1.Items.Add("No Email Found")
                    End If
                Catch ex As Exception
                    lvItem.SubItems.Add(ex.Message)
                    lvItem.ImageKey = "Fail"
                    Exit Sub
                End Try
                lvItem.SubItems.Add("Passed")
                lvItem.ImageKey = "Pass"
            End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Checks the same fields as the IMAP test. GetMessageCount is the call that reaches the
    ''' server, so a bad host, port or login throws there and is reported by the Catch. A successful
    ''' count enables both POP option groups.
    ''' </summary>
    Private Sub btnPOPOTestCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPOPOTestCon.Click
        Dim intMsgCnt As Integer
        If String.IsNullOrEmpty(txtPOPOMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtPOPOMailServer.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtPOPOUserName.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtPOPOPassword.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOPort.Text) Or Not Integer.TryParse(txtPOPOPort.Text, Nothing) Then
            MessageBox.Show("Please Enter a numeric Port Number", My.Resources.Email_Import_Process_Name)
            txtPOPOPort.Focus()
        Else
            Dim POPClient As New Aspose.Email.Clients.Pop3.Pop3Client(txtPOPOMailServer.Text, txtPOPOUserName.Text, txtPOPOPassword.Text)
            Try
                POPClient.Port = Convert.ToInt32(txtPOPOPort.Text)
                If chkPOPOSSL.Checked Then
                    POPClient.SecurityOptions = SecurityOptions.SSLImplicit
                End If
                intMsgCnt = POPClient.GetMessageCount
                MessageBox.Show("Connection succeeded", "Mail Connector")

                ' Saved POP choices are restored only for the POP server type; each stored flag
                ' can only set its control to checked and never clears it.
                If m_ServerType = "Other-POP3" Then
                    If m_POPRestoreImportFolder Then rdPOPOImportInbox.Checked = True
                    If m_POPRestoreMoveToFolder Then chkPOPODeletePerm.Checked = True
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
                Exit Sub
            Finally
                POPClient.Dispose()
            End Try
            gbPOPO1.Enabled = True
            gbPOPO2.Enabled = True
        End If
    End Sub
    Private Sub btnPOPORunTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPOPORunTest.Click
        If String.IsNullOrEmpty(txtPOPOMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtPOPOMailServer.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtPOPOUserName.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtPOPOPassword.Focus()
        ElseIf String.IsNullOrEmpty(txtPOPOPort.Text) Or Not Integer.TryParse(txtPOPOPort.Text, Nothing) Then
            MessageBox.Show("Please Enter a numeric Port Number", My.Resources.Email_Import_Process_Name)
            txtPOPOPort.Focus()
        Else
            'setup license for aspose, no license file required
            Dim objAsposeLic As New License()
            Dim arrLicense As Byte() = My.Resources.Aspose_Total
            Dim IO As System.IO.Stream = New System.IO.MemoryStream(arrLicense)
            objAsposeLic.SetLicense(IO)
            Dim frmTests As New frmRunTests
            frmTests.Show()
            Dim lvItem As ListViewItem
            ' This client is created inside the Try, so a bad server name or port is reported on
            ' the "Connect to mail" row rather than as an unhandled error.
            Dim POPClient As Aspose.Email.Clients.Pop3.Pop3Client = Nothing
            ' The row is added before the client is built, so a failure during construction still
            ' has a row to mark Fail.
            lvItem = frmTests.ListView1.Items.Add("Connect to mail", "Question")
            Try
                POPClient = New Aspose.Email.Clients.Pop3.Pop3Client(txtPOPOMailServer.Text, txtPOPOUserName.Text, txtPOPOPassword.Text)
                POPClient.Port = Convert.ToInt32(txtPOPOPort.Text)
                If chkPOPOSSL.Checked Then
                    POPClient.SecurityOptions = SecurityOptions.SSLImplicit
                End If
            Catch ex As Exception
                lvItem.SubItems.Add(ex.Message)
                lvItem.ImageKey = "Fail"
                ' POPClient is Nothing when the constructor itself threw, hence the check before
                ' Dispose.
                If POPClient IsNot Nothing Then POPClient.Dispose()
                Exit Sub
            End Try
            lvItem.SubItems.Add("Passed")
            lvItem.ImageKey = "Pass"
            ' A second row tracks sample retrieval; the Finally below disposes the client whether
            ' this step passes or fails.
            lvItem = frmTests.ListView1.Items.Add("Retrieving Sample emails(max 10)", "Question")
            Try
                If POPClient.GetMessageCount > 0 Then
                    Dim counter As Integer = 1
                    Dim msg As MailMessage
                    ' POP3 message numbers start at 1, so the loop runs from 1 to the count. The
                    ' message is fetched before the counter check, so with 25 messages the
                    ' eleventh is fetched, the loop exits, and only ten rows are added.
                    For i As Integer = 1 To POPClient.GetMessageCount
                        msg = POPClient.FetchMessage(i)
                        If counter > 10 Then Exit For
                        Dim emailitem As ListViewItem = frmTests.ListView1.Items.Add("Email Found", "Mail")
                        emailitem.SubItems.Add(String.Format("{0} : ({1})", msg.Subject, msg.From.Address))
                        If msg.Attachments.Count > 0 Then emailitem.Text &= String.Format("({0} Att.)", msg.Attachments.Count.ToString)
                        counter += 1
                    Next
                Else
                    Dim NoEmailfound As ListViewItem = frmTests.ListView1.Items.Add("No Email Found")
                End If
            Catch ex As Exception
                lvItem.SubItems.Add(ex.Message)
                lvItem.ImageKey = "Fail"
                Exit Sub
            Finally
                POPClient.Dispose()
            End Try
            lvItem.SubItems.Add("Passed")
            lvItem.ImageKey = "Pass"
        End If
    End Sub
#End Region

#Region " CONTROL HANDLING "
    ''' <summary>
    ''' The IMAPY handlers mirror the IMAPO handlers below for the second set of IMAP controls, and
    ''' both sets share the same m_IMAPRestore folder names.
    ''' </summary>
    Private Sub rdIMAPYImportInbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPYImportInbox.CheckedChanged
        If rdIMAPYImportInbox.Checked Then
            cmbIMAPYMailboxFolder.Visible = False
            ' Setting the index to -1 clears any earlier folder choice, so an inbox import does
            ' not keep a hidden folder selection.
            cmbIMAPYMailboxFolder.SelectedIndex = -1
        End If
    End Sub
    Private Sub rdIMAPYImportMailboxFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPYImportMailboxFolder.CheckedChanged
        If rdIMAPYImportMailboxFolder.Checked Then
            cmbIMAPYMailboxFolder.Visible = True
            ' Assigning SelectedItem selects an entry only if the combo holds an equal string,
            ' compared case-sensitively; otherwise the selection stays as it was.
            If Not String.IsNullOrEmpty(m_IMAPRestoreIMailBoxFolder) Then
                cmbIMAPYMailboxFolder.SelectedItem = m_IMAPRestoreIMailBoxFolder
            End If
        End If
    End Sub
    Private Sub rdIMAPYDeletePerm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPYDeletePerm.CheckedChanged
        If rdIMAPYDeletePerm.Checked Then
            cmbIMAPYMoveToMailBoxFolder.Visible = False
            ' The move-to selection is cleared for permanent deletion, so a hidden folder choice
            ' is not left behind.
            cmbIMAPYMoveToMailBoxFolder.SelectedIndex = -1
        End If
    End Sub
    Private Sub rdIMAPYMoveToMailBoxFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPYMoveToMailBoxFolder.CheckedChanged
        If rdIMAPYMoveToMailBoxFolder.Checked Then
            cmbIMAPYMoveToMailBoxFolder.Visible = True
            If Not String.IsNullOrEmpty(m_IMAPRestoreMMailBoxFolder) Then
                cmbIMAPYMoveToMailBoxFolder.SelectedItem = m_IMAPRestoreMMailBoxFolder
            End If
        End If
    End Sub
    Private Sub rdIMAPOImportInbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPOImportInbox.CheckedChanged
        If rdIMAPOImportInbox.Checked Then
            cmbIMAPOMailboxFolder.Visible = False
            ' The hidden mailbox combo is reset to no selection, which matches the inbox case of
            ' the run-test lookup that never reads this combo.
            cmbIMAPOMailboxFolder.SelectedIndex = -1
        End If
    End Sub
    Private Sub rdIMAPOImportMailboxFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPOImportMailboxFolder.CheckedChanged
        If rdIMAPOImportMailboxFolder.Checked Then
            cmbIMAPOMailboxFolder.Visible = True
            ' Because the case-insensitive match done after a connection test has already set the
            ' selection, this plain assignment only matters when the saved name matches a listed
            ' folder exactly.
            If Not String.IsNullOrEmpty(m_IMAPRestoreIMailBoxFolder) Then
                cmbIMAPOMailboxFolder.SelectedItem = m_IMAPRestoreIMailBoxFolder
            End If
        End If
    End Sub
    Private Sub rdIMAPODeletePerm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPODeletePerm.CheckedChanged
        If rdIMAPODeletePerm.Checked Then
            cmbIMAPOMoveToMailBoxFolder.Visible = False
            ' Clearing the move-to selection matches the run-test path, which ignores the combo
            ' when permanent deletion is checked.
            cmbIMAPOMoveToMailBoxFolder.SelectedIndex = -1
        End If
    End Sub
    Private Sub rdIMAPOMoveToMailBoxFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIMAPOMoveToMailBoxFolder.CheckedChanged
        If rdIMAPOMoveToMailBoxFolder.Checked Then
            cmbIMAPOMoveToMailBoxFolder.Visible = True
            If Not String.IsNullOrEmpty(m_IMAPRestoreMMailBoxFolder) Then
                cmbIMAPOMoveToMailBoxFolder.SelectedItem = m_IMAPRestoreMMailBoxFolder
            End If
        End If
    End Sub
    Private Sub pnlExchangeServer_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlExchangeServer.Paint

    End Sub
    ''' <summary>
    ''' Each project change rebuilds the From, Subject and received-date field combos from that
    ''' project's fields.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        BindCombosWithProjectFields()
    End Sub
#Region "Moved from exchngWebServiceMailboxImportUC"
    ''' <summary>
    ''' The three combos are cleared first, so a selection that is not a Project, or an error thrown
    ''' by Fill, leaves them empty or only partly filled, since the Catch swallows the exception.
    ''' </summary>
    Private Sub BindCombosWithProjectFields()
        cboFrom.Items.Clear()
        cboSubject.Items.Clear()
        cboRecDate.Items.Clear()
        Try
            Dim Project As Project = TryCast(cboProject.SelectedItem, Project)
            If Project IsNot Nothing Then
                ' Fill loads the project's field list before it is enumerated; the same Field
                ' objects are then added to all three combos.
                Project.Fields.Fill()
                For Each F As Field In Project.Fields
                    Me.cboFrom.Items.Add(F)
                    Me.cboSubject.Items.Add(F)
                    Me.cboRecDate.Items.Add(F)
                Next

                ' DisplayMember shows each Field's Name, and ValueMember names FieldID as the
                ' combo's value member.
                cboFrom.DisplayMember = "Name"
                cboFrom.ValueMember = "FieldID"
                cboSubject.DisplayMember = "Name"
                cboSubject.ValueMember = "FieldID"
                cboRecDate.DisplayMember = "Name"
                cboRecDate.ValueMember = "FieldID"
            End If
        Catch ex As Exception
            'eat it.
        End Try
    End Sub
#End Region

#End Region
    ''' <summary>
    ''' Docs is passed ByRef so that a handler can assign the DocumentCollection built from the
    ''' given bytes and file extension back to the caller.
    ''' </summary>
    Public Delegate Sub SplitPages_RequestEventHandler(ByVal Bytes As Byte(), ByVal Ext As String, ByRef Docs As DocumentCollection)

    ''' <summary>
    ''' Depth-first listing: a folder's name is added before the names of its subfolders.
    ''' </summary>
    Private Sub GetAllFolders(ByVal FolderName As String, ByVal Client As ImapClient, ByVal FolderList As List(Of String))
        ' The parent is added before recursing, so for A with child A/B the list is A then A/B.
        ' Callers pass in a shared list that this method only appends to.
        FolderList.Add(FolderName)
        ' Each folder causes its own ListFolders request for its children, so the number of server
        ' calls grows with the number of folders.
        For Each subFolder As ImapFolderInfo In Client.ListFolders(FolderName)
            GetAllFolders(subFolder.Name, Client, FolderList)
        Next
    End Sub

End Class
