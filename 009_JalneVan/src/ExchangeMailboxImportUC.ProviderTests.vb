' Runs connection and sample-retrieval tests for the mail import settings on this control, for an
' IMAP account, a POP3 account and a second IMAP account whose controls carry an IMAPY prefix.
' Each handler first checks that server, user name and password are filled in, then builds an
' Aspose.Email client on port 993 (IMAP) or 995 (POP3), with implicit SSL set always or per check
' box. The Run Test handlers open a frmRunTests window and add one ListView row per step; each row
' starts with the "Question" image, switches to "Pass" or "Fail", and the first failure ends the
' run. The Test Connection handlers report by message box instead, fill folder combo boxes,
' reapply saved choices held in the m_ fields, and enable the option group boxes only on success.
' The radio button handlers show or hide the folder combo boxes that the Run Test lookups read.
Partial Public Class ExchangeMailboxImportUC
    Inherits System.Windows.Forms.UserControl
    Implements JalneVan.IDataValidatingUserConrol

    ''' <summary>
    ''' Declared WithEvents so the Handles clause of rdIMAPImportMailboxFolder_CheckedChanged can
    ''' attach to its CheckedChanged event.
    ''' </summary>
    Public WithEvents rdIMAPImportMailboxFolder As RadioButton

    ''' <summary>
    ''' Declared WithEvents for the same reason, binding rdIMAPImportInbox_CheckedChanged.
    ''' </summary>
    Public WithEvents rdIMAPImportInbox As RadioButton

    ''' <summary>
    ''' Must be non-empty before btnIMAPRunTest_Click does anything else; if it is empty, the test
    ''' stops with a prompt and focus moves here.
    ''' </summary>
    Public WithEvents txtIMAPMailServer As TextBox

    Public WithEvents txtIMAPPassword As TextBox

    Public WithEvents txtIMAPUserName As TextBox

    ''' <summary>
    ''' Runs the IMAP settings as four ordered steps: connect and list folders, resolve the import
    ''' folder, resolve the move-to target, then fetch up to ten sample messages. The shared itm
    ''' variable always points at the current step's row. Any failure marks that row "Fail" and
    ''' exits.
    ''' </summary>
    Private Sub btnIMAPRunTest_Click(sender As Object, e As EventArgs) Handles btnIMAPRunTest.Click
        ' The checks run in server, user name, password order, so only the first empty field is
        ' reported and focused.
        If String.IsNullOrEmpty(txtIMAPMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtIMAPMailServer.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtIMAPUserName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtIMAPPassword.Focus()
            Exit Sub
        End If

        ' The Aspose.Email license is loaded from an embedded resource before any client is
        ' created.
        Dim lic As New Aspose.Email.License
        Dim b As Byte() = My.Resources.Aspose_Total
        Dim stream As New IO.MemoryStream(b)
        lic.SetLicense(stream)

        Dim frm As New frmRunTests
        frm.Show()
        ' Each later step reassigns itm to a new row, so every Pass or Fail result lands on the
        ' row of its own step.
        Dim itm As ListViewItem = frm.ListView1.Items.Add("Connect to mail", "Question")

        ' The Using block disposes the client on every Exit Sub inside it, so the early exits need
        ' no cleanup of their own.
        Using imapClient As New Aspose.Email.Clients.Imap.ImapClient(txtIMAPMailServer.Text, txtIMAPUserName.Text, txtIMAPPassword.Text)
        Try
            ' Port 993 with SSLImplicit is set here whatever the check boxes say, so the session
            ' starts encrypted.
            imapClient.Port = 993
            imapClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        Dim MailBoxFolders As New List(Of String)
        Dim blnFolderFound As Boolean = False
        Dim importFolder As Aspose.Email.Clients.Imap.ImapFolderInfo = Nothing

        Try
            ' Each top-level folder name is passed to GetAllFolders together with the client and
            ' the shared MailBoxFolders list, and the two lookup steps below search only that
            ' list. Connection or login errors raised while listing are reported on the "Connect
            ' to mail" row.
            For Each folder As Aspose.Email.Clients.Imap.ImapFolderInfo In imapClient.ListFolders()
                GetAllFolders(folder.Name, imapClient, MailBoxFolders)
            Next
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"

        itm = frm.ListView1.Items.Add("Finding Folder to import emails from", "Question")
        Try
            ' Inbox is requested by name without consulting MailBoxFolders. A chosen mailbox
            ' folder must match an entry of that list, ignoring case, so a selection of "work"
            ' resolves to the listed "Work".
            If rdIMAPImportInbox.Checked Then
                importFolder = imapClient.GetFolderInfo("Inbox")
                blnFolderFound = True
            ElseIf rdIMAPImportMailboxFolder.Checked Then
                For Each folder In MailBoxFolders
                    ' With nothing selected, SelectedItem is Nothing and ToString throws. The
                    ' Catch below then reports the same "Could not find" text as a plain miss.
                    If String.Compare(cmbIMAPMailBoxFolder.SelectedItem.ToString, folder, True) = 0 Then
                        importFolder = imapClient.GetFolderInfo(folder)
                        blnFolderFound = True
                        Exit For
                    End If
                Next
            End If

            ' Also reached when neither radio button is checked, because blnFolderFound then stays
            ' False.
            If Not blnFolderFound Then
                itm.SubItems.Add("Could not find folder/subfolder to import emails from")
                itm.ImageKey = "Fail"
                Exit Sub
            End If

            itm.SubItems.Add("Passed")
            itm.ImageKey = "Pass"
        Catch ex As Exception
            itm.SubItems.Add("Could not find folder/subfolder to import emails from")
            itm.ImageKey = "Fail"
            Exit Sub
        End Try


        itm = frm.ListView1.Items.Add("Finding Folder to move emails to", "Question")
        Dim blnMoveToFolderFound As Boolean = False
        Dim movetoFolder As Aspose.Email.Clients.Imap.ImapFolderInfo = Nothing
        Try
            ' Permanent deletion needs no folder, so this step passes at once and movetoFolder
            ' stays Nothing.
            If rdIMAPDeletePerm.Checked Then
                blnMoveToFolderFound = True
            ElseIf rdIMAPMoveToMailboxFolder.Checked Then
                For Each folder In MailBoxFolders
                    ' Uses the same case-insensitive match as the import lookup, but reads the
                    ' move-to combo box.
                    If String.Compare(cmbIMAPMoveToMailBoxFolder.SelectedItem.ToString, folder, True) = 0 Then
                        movetoFolder = imapClient.GetFolderInfo(folder)
                        blnMoveToFolderFound = True
                        Exit For
                    End If
                Next
            End If

            If Not blnMoveToFolderFound Then
                itm.SubItems.Add("Could not find folder/subfolder to move emails to")
                itm.ImageKey = "Fail"
                Exit Sub
            End If

            itm.SubItems.Add("Passed")
            itm.ImageKey = "Pass"
        Catch ex As Exception
            itm.SubItems.Add("Could not find folder/subfolder to move emails to")
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        ' importFolder is Nothing here only if GetFolderInfo returned Nothing; the sampling step
        ' is then skipped without adding its row.
        If importFolder Is Nothing Then
            Exit Sub
        End If

        itm = frm.ListView1.Items.Add("Retrieving Sample emails(max 10)", "Question")
        Try
            ' Selecting the folder makes it CurrentFolder, and its TotalMessageCount decides
            ' between listing messages and adding the "No Email Found" row.
            imapClient.SelectFolder(importFolder.Name)
            If imapClient.CurrentFolder.TotalMessageCount > 0 Then
                Dim messagesList As Aspose.Email.Clients.Imap.ImapMessageInfoCollection = imapClient.ListMessages()
                ' cnt counts the rows added: it starts at 1 and rises after each row, so it is 11
                ' after the tenth message and the eleventh pass exits before fetching.
                Dim cnt As Integer = 1
                For Each messageInfo As Aspose.Email.Clients.Imap.ImapMessageInfo In messagesList
                    If cnt > 10 Then
                        Exit For
                    End If
                    ' Each message is fetched by the sequence number from the listing and shown as
                    ' an "Email Found" row with "Subject : (sender address)" as its sub-item.
                    Dim mailMessage As Aspose.Email.MailMessage = imapClient.FetchMessage(messageInfo.SequenceNumber)
                    Dim node As ListViewItem = frm.ListView1.Items.Add("Email Found", "Mail")
                    node.SubItems.Add(String.Format("{0} : ({1})", mailMessage.Subject, mailMessage.From.Address))
                    If mailMessage.Attachments.Count > 0 Then
                        ' Appends the attachment count to the row text; for example, two
                        ' attachments give "Email Found(2 Att.)".
                        node.Text &= String.Format("({0} Att.)", mailMessage.Attachments.Count.ToString)
                    End If
                    cnt += 1
                Next

            Else
                ' This row gets no image key, and the step still ends as Passed, because an empty
                ' folder is not treated as an error.
                Dim node As ListViewItem = frm.ListView1.Items.Add("No Email Found")
            End If
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try
        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"
        End Using
    End Sub

    ''' <summary>
    ''' Hides the import folder combo box and clears its selection when Inbox is chosen, so no
    ''' folder stays selected while the box is hidden.
    ''' </summary>
    Private Sub rdIMAPImportInbox_CheckedChanged(sender As Object, e As EventArgs) Handles rdIMAPImportInbox.CheckedChanged
        If rdIMAPImportInbox.Checked = True Then
            cmbIMAPMailBoxFolder.Visible = False
            cmbIMAPMailBoxFolder.SelectedIndex = -1

        End If
    End Sub

    ''' <summary>
    ''' Shows the combo box again and, when m_IMAPRestoreIMailBoxFolder holds a saved name, selects
    ''' that name.
    ''' </summary>
    Private Sub rdIMAPImportMailboxFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rdIMAPImportMailboxFolder.CheckedChanged
        If rdIMAPImportMailboxFolder.Checked = True Then
            cmbIMAPMailBoxFolder.Visible = True
            If Not String.IsNullOrEmpty(m_IMAPRestoreIMailBoxFolder) Then
                cmbIMAPMailBoxFolder.SelectedItem = m_IMAPRestoreIMailBoxFolder
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides and clears the move-to combo box when permanent deletion is chosen, since that choice
    ''' needs no folder.
    ''' </summary>
    Private Sub rdIMAPDeletePerm_CheckedChanged(sender As Object, e As EventArgs) Handles rdIMAPDeletePerm.CheckedChanged
        If rdIMAPDeletePerm.Checked = True Then
            cmbIMAPMoveToMailBoxFolder.Visible = False
            cmbIMAPMoveToMailBoxFolder.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Shows the move-to combo box and reselects the saved name in m_IMAPRestoreMMailBoxFolder, if
    ''' there is one.
    ''' </summary>
    Private Sub rdIMAPMoveToMailboxFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rdIMAPMoveToMailboxFolder.CheckedChanged
        If rdIMAPMoveToMailboxFolder.Checked = True Then
            cmbIMAPMoveToMailBoxFolder.Visible = True
            If Not String.IsNullOrEmpty(m_IMAPRestoreMMailBoxFolder) Then
                cmbIMAPMoveToMailBoxFolder.SelectedItem = m_IMAPRestoreMMailBoxFolder
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the POP3 settings with a single server call and reports the result by message box. On
    ''' success it reapplies saved Hotmail choices and enables both POP option groups.
    ''' </summary>
    Private Sub btnPOPTestCon_Click(sender As Object, e As EventArgs) Handles btnPOPTestCon.Click
        If String.IsNullOrEmpty(txtPOPMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtPOPMailServer.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtPOPUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtPOPUserName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtPOPPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtPOPPassword.Focus()
            Exit Sub
        End If
        Dim popClient As Aspose.Email.Clients.Pop3.Pop3Client
        popClient = New Aspose.Email.Clients.Pop3.Pop3Client(txtPOPMailServer.Text, txtPOPUserName.Text, txtPOPPassword.Text)
        Try
            ' Port 995 is always used; implicit SSL is applied only when chkPOPSSL is checked.
            popClient.Port = 995
            If chkPOPSSL.Checked = True Then
                popClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
            End If
            ' The count itself is not used. The call needs the server, so host, login or SSL
            ' errors surface here and go to the Catch.
            Dim lngMsgCount As Integer = popClient.GetMessageCount()
            MessageBox.Show("Connection succeeded", "Mail Connector")

            ' Saved choices are restored only when the stored server type is exactly "Hotmail";
            ' each saved flag that is True checks its control.
            If m_ServerType = "Hotmail" Then
                If m_POPRestoreImportFolder Then rdPOPImportInbox.Checked = True
                If m_POPRestoreMoveToFolder Then chkPOPDeletePerm.Checked = True
            End If
        Catch ex As Exception
            MessageBox.Show($"Error Testing Settings: '{ex.Message}'")
            Exit Sub
        Finally
            ' Finally disposes the client on success and also on the Exit Sub in the Catch. The
            ' group boxes below are reached only on success.
            popClient.Dispose()
        End Try
        gbPOP1.Enabled = True
        gbPOP2.Enabled = True
    End Sub

    ''' <summary>
    ''' The POP3 run has no folders, so it has two steps: create the client, then fetch up to ten
    ''' sample messages numbered from 1. The client is not held by a Using block, so each exit path
    ''' disposes it by hand.
    ''' </summary>
    Private Sub btnPOPRunTest_Click(sender As Object, e As EventArgs) Handles btnPOPRunTest.Click
        If String.IsNullOrEmpty(txtPOPMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtPOPMailServer.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtPOPUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtPOPUserName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtPOPPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtPOPPassword.Focus()
            Exit Sub
        End If

        Dim lic As New Aspose.Email.License
        Dim b As Byte() = My.Resources.Aspose_Total
        Dim stream As New IO.MemoryStream(b)
        lic.SetLicense(stream)

        Dim frm As New frmRunTests
        frm.Show()

        Dim popClient As Aspose.Email.Clients.Pop3.Pop3Client = Nothing
        Dim itm As ListViewItem = frm.ListView1.Items.Add("Connect to mail", "Question")
        Try
            ' After construction, GetMessageCount in the next step is the first call that needs
            ' the server, so connection errors raised there appear on the retrieval row.
            popClient = New Aspose.Email.Clients.Pop3.Pop3Client(txtPOPMailServer.Text, txtPOPUserName.Text, txtPOPPassword.Text)
            popClient.Port = 995
            If chkPOPSSL.Checked = True Then
                popClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
            End If
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            ' popClient is still Nothing if the constructor threw, which is why it is checked
            ' before Dispose.
            If popClient IsNot Nothing Then popClient.Dispose()
            Exit Sub
        End Try

        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"

        itm = frm.ListView1.Items.Add("Retrieving Sample emails(max 10)", "Question")
        Try
            If popClient.GetMessageCount > 0 Then
                Dim cnt As Integer = 1
                ' Visual Basic evaluates a For loop's upper bound once, when the loop starts. POP3
                ' message numbers begin at 1.
                For index As Integer = 1 To popClient.GetMessageCount
                    Dim mailMessage As Aspose.Email.MailMessage = popClient.FetchMessage(index)
                    ' Rows are capped at ten: cnt is 11 after the tenth row, and this check ends
                    ' the loop on the next pass.
                    If cnt > 10 Then
                        Exit For
                    End If
                    Dim node As ListViewItem = frm.ListView1.Items.Add("Email Found", "Mail")
                    node.SubItems.Add(String.Format("{0} : ({1})", mailMessage.Subject, mailMessage.From.Address))
                    If mailMessage.Attachments.Count > 0 Then
                        node.Text &= String.Format("({0} Att.)", mailMessage.Attachments.Count.ToString)
                    End If
                    cnt += 1
                Next
            Else
                Dim node As ListViewItem = frm.ListView1.Items.Add("No Email Found")
            End If

        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            ' Disposed here on failure, and after the Try on success, so each path disposes the
            ' client once.
            popClient.Dispose()
            Exit Sub
        End Try
        popClient.Dispose()
        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"
    End Sub

    ''' <summary>
    ''' Tests the second IMAP account. On success it fills both of its folder combo boxes from the
    ''' mailbox, reapplies saved choices for the "Yahoo Mail" server type, and enables the two
    ''' option groups.
    ''' </summary>
    Private Sub btnIMAPYTestCon_Click(sender As Object, e As EventArgs) Handles btnIMAPYTestCon.Click
        If String.IsNullOrEmpty(txtIMAPYMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtIMAPYMailServer.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPYUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtIMAPYUserName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPYPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtIMAPYPassword.Focus()
            Exit Sub
        End If

        Dim imapClient As New Aspose.Email.Clients.Imap.ImapClient(txtIMAPYMailServer.Text, txtIMAPYUserName.Text, txtIMAPYPassword.Text)

        Try
            imapClient.Port = 993
            If chkIMAPYSSL.Checked Then
                imapClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
            End If

            ' Both combo boxes are emptied first, so running the test again does not add the
            ' folder names twice.
            cmbIMAPYMailboxFolder.Items.Clear()
            cmbIMAPYMoveToMailBoxFolder.Items.Clear()

            Dim MailBoxFolders As New List(Of String)
            MailBoxFolders.Clear()

            For Each folder As Aspose.Email.Clients.Imap.ImapFolderInfo In imapClient.ListFolders()
                GetAllFolders(folder.Name, imapClient, MailBoxFolders)
            Next

            ' These names are removed from the lists. List Contains and Remove compare strings
            ' exactly, so a name that differs only in case stays, and Remove takes out just the
            ' first copy.
            Dim gmailFolders As New List(Of String)
            gmailFolders.Add("[Gmail]")
            gmailFolders.Add("[Gmail]/All Mail")
            gmailFolders.Add("[Gmail]/Sent Mail")
            gmailFolders.Add("Bulk Mail")

            For Each foldername As String In gmailFolders
                If MailBoxFolders.Contains(foldername) Then
                    MailBoxFolders.Remove(foldername)
                End If
            Next

            ' Inbox, matched ignoring case, is offered only as a move-to target, while every other
            ' folder goes into both boxes. For example, with "INBOX" and "Work", the import box
            ' lists "Work" and the move-to box lists both.
            For Each foldername As String In MailBoxFolders
                If String.Compare(foldername, "Inbox", True) = 0 Then
                    cmbIMAPYMoveToMailBoxFolder.Items.Add(foldername)
                Else
                    cmbIMAPYMailboxFolder.Items.Add(foldername)
                    cmbIMAPYMoveToMailBoxFolder.Items.Add(foldername)
                End If
            Next

            ' Radio choices are restored only when the stored server type is exactly "Yahoo Mail";
            ' a saved value matching neither option leaves the buttons as they are.
            If m_ServerType = "Yahoo Mail" Then
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                    rdIMAPYImportInbox.Checked = True
                ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                    rdIMAPYImportMailboxFolder.Checked = True
                End If

                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                    rdIMAPYDeletePerm.Checked = True
                ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                    rdIMAPYMoveToMailBoxFolder.Checked = True
                End If

                ' The loop checks, ignoring case, that the saved folder is still among the listed
                ' folders before the matching listed name is put into the combo box.
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder And Not String.IsNullOrEmpty(m_IMAPRestoreIMailBoxFolder) Then
                    For ctr As Integer = 0 To MailBoxFolders.Count - 1
                        Dim val As String = MailBoxFolders.Item(ctr)
                        If String.Compare(val, m_IMAPRestoreIMailBoxFolder, True) = 0 Then
                            cmbIMAPYMailboxFolder.SelectedItem = val
                            Exit For
                        End If
                    Next

                End If
                ' The same check for the saved move-to folder: the listed spelling of the name is
                ' selected in the move-to box.
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder And Not String.IsNullOrEmpty(m_IMAPRestoreMMailBoxFolder) Then
                    For ctr As Integer = 0 To MailBoxFolders.Count - 1
                        Dim val As String = MailBoxFolders.Item(ctr)
                        If String.Compare(val, m_IMAPRestoreMMailBoxFolder, True) = 0 Then
                            cmbIMAPYMoveToMailBoxFolder.SelectedItem = val
                            Exit For
                        End If
                    Next

                End If

            End If

            ' Shown only if listing and filling finished without an exception; the Finally below
            ' then disposes the client.
            MessageBox.Show("Connection succeeded", "Mail Connector")
        Catch ex As Exception
            MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
            Exit Sub
        Finally
            imapClient.Dispose()
        End Try
        ' Skipped on failure, because the Catch exits first.
        grpIMAPY1.Enabled = True
        grpIMAPY2.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the same four steps as btnIMAPRunTest_Click against the IMAPY controls. Port 993 and
    ''' implicit SSL are set whether or not chkIMAPYSSL is checked.
    ''' </summary>
    Private Sub btnIMAPYRunTest_Click(sender As Object, e As EventArgs) Handles btnIMAPYRunTest.Click
        If String.IsNullOrEmpty(txtIMAPYMailServer.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtIMAPYMailServer.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPYUserName.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtIMAPYUserName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtIMAPYPassword.Text) Then
            MessageBox.Show("Please Enter a Password", My.Resources.Email_Import_Process_Name)
            txtIMAPYPassword.Focus()
            Exit Sub
        End If

        Dim lic As New Aspose.Email.License
        Dim b As Byte() = My.Resources.Aspose_Total
        Dim stream As New IO.MemoryStream(b)
        lic.SetLicense(stream)

        Dim frm As New frmRunTests
        frm.Show()
        Dim itm As ListViewItem = frm.ListView1.Items.Add("Connect to mail", "Question")

        Using imapClient As New Aspose.Email.Clients.Imap.ImapClient(txtIMAPYMailServer.Text, txtIMAPYUserName.Text, txtIMAPYPassword.Text)
        Try
            imapClient.Port = 993
            imapClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        Dim MailBoxFolders As New List(Of String)
        Dim blnFolderFound As Boolean = False
        Dim importFolder As Aspose.Email.Clients.Imap.ImapFolderInfo = Nothing

        Try
            For Each folder As Aspose.Email.Clients.Imap.ImapFolderInfo In imapClient.ListFolders()
                GetAllFolders(folder.Name, imapClient, MailBoxFolders)
            Next
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"

        itm = frm.ListView1.Items.Add("Finding Folder to import emails from", "Question")
        Try
            If rdIMAPYImportInbox.Checked = True Then
                importFolder = imapClient.GetFolderInfo("Inbox")
                blnFolderFound = True
            ElseIf rdIMAPYImportMailboxFolder.Checked Then
                For Each folder In MailBoxFolders
                    ' An empty selection makes ToString throw, and the Catch reports it as a
                    ' missing folder.
                    If String.Compare(cmbIMAPYMailboxFolder.SelectedItem.ToString, folder, True) = 0 Then
                        importFolder = imapClient.GetFolderInfo(folder)
                        blnFolderFound = True
                        Exit For
                    End If
                Next
            End If

            If Not blnFolderFound Then
                itm.SubItems.Add("Could not find folder/subfolder to import emails from")
                itm.ImageKey = "Fail"
                Exit Sub
            End If

            itm.SubItems.Add("Passed")
            itm.ImageKey = "Pass"
        Catch ex As Exception
            itm.SubItems.Add("Could not find folder/subfolder to import emails from")
            itm.ImageKey = "Fail"
            Exit Sub
        End Try


        itm = frm.ListView1.Items.Add("Finding Folder to move emails to", "Question")
        Dim blnMoveToFolderFound As Boolean = False
        Dim movetoFolder As Aspose.Email.Clients.Imap.ImapFolderInfo = Nothing
        Try
            ' Permanent deletion passes without a folder lookup.
            If rdIMAPYDeletePerm.Checked = True Then
                blnMoveToFolderFound = True
            ElseIf rdIMAPYMoveToMailBoxFolder.Checked Then
                For Each folder In MailBoxFolders
                    If String.Compare(cmbIMAPYMoveToMailBoxFolder.SelectedItem.ToString, folder, True) = 0 Then
                        movetoFolder = imapClient.GetFolderInfo(folder)
                        blnMoveToFolderFound = True
                        Exit For
                    End If
                Next
            End If

            If Not blnMoveToFolderFound Then
                itm.SubItems.Add("Could not find folder/subfolder to move emails to")
                itm.ImageKey = "Fail"
                Exit Sub
            End If

            itm.SubItems.Add("Passed")
            itm.ImageKey = "Pass"
        Catch ex As Exception
            itm.SubItems.Add("Could not find folder/subfolder to move emails to")
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        ' Sampling is skipped when no import folder object was obtained.
        If importFolder Is Nothing Then
            Exit Sub
        End If

        itm = frm.ListView1.Items.Add("Retrieving Sample emails(max 10)", "Question")
        Try
            imapClient.SelectFolder(importFolder.Name)
            If imapClient.CurrentFolder.TotalMessageCount > 0 Then
                Dim messagesList As Aspose.Email.Clients.Imap.ImapMessageInfoCollection = imapClient.ListMessages()
                Dim cnt As Integer = 1
                ' Same ten-message cap as the first IMAP test: cnt reaches 11 after the tenth row.
                For Each messageInfo As Aspose.Email.Clients.Imap.ImapMessageInfo In messagesList
                    If cnt > 10 Then
                        Exit For
                    End If
                    Dim mailMessage As Aspose.Email.MailMessage = imapClient.FetchMessage(messageInfo.SequenceNumber)
                    Dim node As ListViewItem = frm.ListView1.Items.Add("Email Found", "Mail")
                    node.SubItems.Add(String.Format("{0} : ({1})", mailMessage.Subject, mailMessage.From.Address))
                    If mailMessage.Attachments.Count > 0 Then
                        node.Text &= String.Format("({0} Att.)", mailMessage.Attachments.Count.ToString)
                    End If
                    cnt += 1
                Next

            Else
                Dim node As ListViewItem = frm.ListView1.Items.Add("No Email Found")
            End If
        Catch ex As Exception
            itm.SubItems.Add(ex.Message)
            itm.ImageKey = "Fail"
            Exit Sub
        End Try

        ' Reached only after every sampled message was shown without an exception.
        itm.SubItems.Add("Passed")
        itm.ImageKey = "Pass"
        End Using
    End Sub
End Class
