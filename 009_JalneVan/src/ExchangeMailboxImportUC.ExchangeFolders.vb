Partial Public Class ExchangeMailboxImportUC

    ''' <summary>
    ''' Shows the settings panel of the chosen mail server type and hides the others.
    ''' </summary>
    Private Sub cmbTypeMailServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTypeMailServer.SelectedIndexChanged
        ' If the selected text equals none of the six Case strings, including when nothing is
        ' selected, selected stays Nothing, every panel is hidden and none is brought to front.
        Dim selected As Panel = Nothing
        Select Case CStr(cmbTypeMailServer.SelectedItem)
            Case "Microsoft Exchange Server" : selected = pnlExchangeServer
            ' Hotmail is shown on the POP3 panel and Gmail on the IMAP panel. Yahoo Mail has an
            ' IMAP panel of its own.
            Case "Hotmail" : selected = pnlPOP3
            Case "Gmail" : selected = pnlIMAP
            Case "Yahoo Mail" : selected = pnlIMAPY
            Case "Other-IMAP" : selected = pnlIMAPOthers
            Case "Other-POP3" : selected = pnlPOPOthers
        End Select
        For Each p As Panel In {pnlExchangeServer, pnlPOP3, pnlIMAP, pnlIMAPY, pnlIMAPOthers, pnlPOPOthers}
            ' Is compares references, so only the chosen panel ends up visible.
            p.Visible = p Is selected
        Next
        If selected IsNot Nothing Then selected.BringToFront()
    End Sub

    ''' <summary>
    ''' Gmail: connects, lists the mailbox folders (without Gmail's own folders) and reapplies the
    ''' saved choices, as the Yahoo Mail test does.
    ''' </summary>
    Private Sub btnIMAPTestCon_Click(sender As Object, e As EventArgs) Handles btnIMAPTestCon.Click
        ' The three fields are checked in order, and only the first missing one is reported and
        ' focused. No port is asked for, because the port is fixed below.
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

        Dim imapClient As New Aspose.Email.Clients.Imap.ImapClient(txtIMAPMailServer.Text, txtIMAPUserName.Text, txtIMAPPassword.Text)
        Try
            ' The port is always 993 here. Implicit SSL is set only when the box is checked;
            ' otherwise the client keeps its own default security setting.
            imapClient.Port = 993
            If chkIMAPSSL.Checked Then
                imapClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
            End If
            ' Both lists are cleared before listing, so testing again does not duplicate entries,
            ' and a failed listing leaves them empty.
            cmbIMAPMailBoxFolder.Items.Clear()
            cmbIMAPMoveToMailBoxFolder.Items.Clear()

            Dim MailBoxFolders As New List(Of String)
            For Each folder As Aspose.Email.Clients.Imap.ImapFolderInfo In imapClient.ListFolders()
                GetAllFolders(folder.Name, imapClient, MailBoxFolders)
            Next
            ' Remove drops only the first exact, case-sensitive match and ignores names that are
            ' absent.
            For Each foldername As String In {"[Gmail]", "[Gmail]/All Mail", "[Gmail]/Sent Mail", "Bulk Mail"}
                MailBoxFolders.Remove(foldername)
            Next
            For Each foldername As String In MailBoxFolders
                ' Inbox, matched without case, is left out of the import list because importing
                ' from it is chosen with rdIMAPImportInbox; it stays in the move-to list.
                If String.Compare(foldername, "Inbox", True) <> 0 Then cmbIMAPMailBoxFolder.Items.Add(foldername)
                cmbIMAPMoveToMailBoxFolder.Items.Add(foldername)
            Next

            ' Saved choices are applied only when the saved server type is Gmail. A saved value of
            ' None leaves the radio buttons as they are.
            If m_ServerType = "Gmail" Then
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                    rdIMAPImportInbox.Checked = True
                ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                    rdIMAPImportMailboxFolder.Checked = True
                End If
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                    rdIMAPDeletePerm.Checked = True
                ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                    rdIMAPMoveToMailboxFolder.Checked = True
                End If
                ' Find returns the server's own spelling, which is the text of the combo item, so
                ' a saved "work" selects the listed "Work".
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder AndAlso MailBoxFolders.Exists(Function(f) String.Compare(f, m_IMAPRestoreIMailBoxFolder, True) = 0) Then
                    cmbIMAPMailBoxFolder.SelectedItem = MailBoxFolders.Find(Function(f) String.Compare(f, m_IMAPRestoreIMailBoxFolder, True) = 0)
                End If
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder AndAlso MailBoxFolders.Exists(Function(f) String.Compare(f, m_IMAPRestoreMMailBoxFolder, True) = 0) Then
                    cmbIMAPMoveToMailBoxFolder.SelectedItem = MailBoxFolders.Find(Function(f) String.Compare(f, m_IMAPRestoreMMailBoxFolder, True) = 0)
                End If
            End If

            MessageBox.Show("Connection succeeded", "Mail Connector")
        Catch ex As Exception
            MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
            Exit Sub
        Finally
            imapClient.Dispose()
        End Try
        ' The option groups are enabled only after a successful listing, because the Catch exits
        ' before these lines.
        gbIMAP1.Enabled = True
        gbIMAP2.Enabled = True
    End Sub

    ''' <summary>
    ''' Exchange: connects with the entered server, version and credentials, lists the Inbox
    ''' subfolders and the public folders, and reselects the saved folders by name.
    ''' </summary>
    Private Sub btnTestSettings_Click(sender As Object, e As EventArgs) Handles btnTestSettings.Click
        ' Only the server and user are required; the password and domain may be left empty.
        If String.IsNullOrEmpty(txtServerName.Text) Then
            MessageBox.Show("Please Enter a Server Name", My.Resources.Email_Import_Process_Name)
            txtServerName.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtUser.Text) Then
            MessageBox.Show("Please Enter a User Name", My.Resources.Email_Import_Process_Name)
            txtUser.Focus()
            Exit Sub
        End If
        Try
            ' The index is clamped to at least 0, mapped to ExchangeVersionEnum, and that member's
            ' name is parsed as the EWS version. Index 3 gives Exchange2007_SP1, and no selection
            ' (-1) gives Exchange2010_SP2, so the combo's items must be in the enum's declaration
            ' order.
            Dim version As Global.Microsoft.Exchange.WebServices.Data.ExchangeVersion = CType([Enum].Parse(GetType(Global.Microsoft.Exchange.WebServices.Data.ExchangeVersion), CType(Math.Max(0, cboExchangeVersion.SelectedIndex), Actions.ExchangeMailboxImport.ExchangeVersionEnum).ToString()), Global.Microsoft.Exchange.WebServices.Data.ExchangeVersion)
            Dim service As New Global.Microsoft.Exchange.WebServices.Data.ExchangeService(version)
            service.Credentials = New System.Net.NetworkCredential(txtUser.Text, txtPassword.Text, txtDomain.Text)
            ' The scheme is https when chkSSL is checked and http otherwise, followed by the
            ' server name and the fixed EWS path.
            service.Url = New Uri("http" & If(chkSSL.Checked, "s", "") & "://" & txtServerName.Text & "/EWS/Exchange.asmx")
            ' A page size of Integer.MaxValue returns all matching folders in one call.
            Dim view As New Global.Microsoft.Exchange.WebServices.Data.FolderView(Integer.MaxValue)
            InboxFolders = service.FindFolders(Global.Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Inbox, view)
            PublicFolders = service.FindFolders(Global.Microsoft.Exchange.WebServices.Data.WellKnownFolderName.PublicFoldersRoot, view)
            m_ExchService = service

            ' The lists are filled only after m_ExchService is set, because a restored selection
            ' raises SelectedIndexChanged, whose handler lists move-to folders through that
            ' service.
            FillFolderNames(cboInboxSubfolder, InboxFolders, m_RestoreInboxSubFolder)
            FillFolderNames(cboPublicFolder, PublicFolders, m_RestorePublicFolder)
            ' The handler is called directly because CheckedChanged does not fire for a button
            ' that was already checked.
            If radImportInbox.Checked Then radImportInbox_CheckedChanged(radImportInbox, EventArgs.Empty)
            MessageBox.Show("Connection succeeded", "Mail Connector")
        Catch ex As Exception
            MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
            Exit Sub
        End Try
        grpImportFrom.Enabled = True
        grpMoveTo.Enabled = True
    End Sub

    ''' <summary>
    ''' Names are added in result order, so each combo index equals the folder's position in the
    ''' results, which SelectedFolderId relies on. If two names match the saved one, the last match
    ''' stays selected.
    ''' </summary>
    Private Shared Sub FillFolderNames(combo As ComboBox, folders As Global.Microsoft.Exchange.WebServices.Data.FindFoldersResults, restore As String)
        combo.Items.Clear()
        For Each f As Global.Microsoft.Exchange.WebServices.Data.Folder In folders
            Dim i As Integer = combo.Items.Add(f.DisplayName)
            If String.Compare(f.DisplayName, restore, True) = 0 Then combo.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' The chosen import folder's subfolders are the folders a message can be moved to.
    ''' </summary>
    Private Sub cboInboxSubfolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInboxSubfolder.SelectedIndexChanged
        ' The ID is stored whichever radio is checked, but the move-to list is refilled only when
        ' the Inbox-subfolder radio is checked.
        m_storedSelectedInboxFolderId = SelectedFolderId(cboInboxSubfolder, InboxFolders)
        If radImportInboxSubfolder.Checked Then FillMoveToFolders(m_storedSelectedInboxFolderId)
    End Sub

    Private Sub cboPublicFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPublicFolder.SelectedIndexChanged
        m_storedSelectedPublicFolderId = SelectedFolderId(cboPublicFolder, PublicFolders)
        If radImportPublicFolder.Checked Then FillMoveToFolders(m_storedSelectedPublicFolderId)
    End Sub

    Private Shared Function SelectedFolderId(combo As ComboBox, folders As Global.Microsoft.Exchange.WebServices.Data.FindFoldersResults) As Global.Microsoft.Exchange.WebServices.Data.FolderId
        If folders Is Nothing OrElse combo.SelectedIndex < 0 Then Return Nothing
        ' The combo index selects the folder at the same position, so index 2 gives the third
        ' folder's Id. An index past the end gives Nothing.
        Return folders.ElementAtOrDefault(combo.SelectedIndex)?.Id
    End Function

    Private Sub FillMoveToFolders(parent As Global.Microsoft.Exchange.WebServices.Data.FolderId)
        cboMoveToFolder.Items.Clear()
        ' The list is cleared first, so with no parent folder or no connected service it stays
        ' empty.
        If parent Is Nothing OrElse m_ExchService Is Nothing Then Exit Sub
        Try
            ' The move-to choices are the parent's subfolders, and the saved move-to folder is
            ' reselected by name.
            FillFolderNames(cboMoveToFolder, m_ExchService.FindFolders(parent, New Global.Microsoft.Exchange.WebServices.Data.FolderView(Integer.MaxValue)), m_RestoreMoveToFolder)
        Catch ex As Exception
            ' A failure is only reported, and the move-to list stays empty.
            MessageBox.Show(String.Format("Error Testing Settings: '{0}'", ex.Message), My.Resources.Email_Import_Process_Name)
        End Try
    End Sub

    ''' <summary>A folder to move to is chosen only with "move to folder".</summary>
    Private Sub radMoveToDeletedItems_CheckedChanged(sender As Object, e As EventArgs) Handles radMoveToDeletedItems.CheckedChanged
        ' Both radio handlers set the same state, so the result is right whichever button's event
        ' fires.
        cboMoveToFolder.Enabled = radMoveToFolder.Checked
    End Sub

    Private Sub radMoveToFolder_CheckedChanged(sender As Object, e As EventArgs) Handles radMoveToFolder.CheckedChanged
        cboMoveToFolder.Enabled = radMoveToFolder.Checked
    End Sub

    ''' <summary>Only the attachments are imported, so the message body has no document to map.</summary>
    Private Sub chkAttachmentsOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkAttachmentsOnly.CheckedChanged
        cboBody.Enabled = Not chkAttachmentsOnly.Checked
    End Sub

    ''' <summary>The byte threshold applies to blank-page breaking, the discard option to barcode breaking.</summary>
    Private Sub radNoBreaking_CheckedChanged(sender As Object, e As EventArgs) Handles radNoBreaking.CheckedChanged
        pnlByteThreshold.Enabled = False
        pnlDiscardBreakpage.Enabled = False
    End Sub

    Private Sub radBreakOnBlankPage_CheckedChanged(sender As Object, e As EventArgs) Handles radBreakOnBlankPage.CheckedChanged
        pnlByteThreshold.Enabled = True
        pnlDiscardBreakpage.Enabled = False
    End Sub

    Private Sub radBreakOnFBBarcode_CheckedChanged(sender As Object, e As EventArgs) Handles radBreakOnFBBarcode.CheckedChanged
        pnlByteThreshold.Enabled = False
        pnlDiscardBreakpage.Enabled = True
    End Sub

    ''' <summary>
    ''' Splits a chosen TIFF or PDF through SplitPages_Request and shows each split page with its
    ''' size in bytes, to choose the blank-page byte threshold from.
    ''' </summary>
    Private Sub btnTestSizes_Click(sender As Object, e As EventArgs) Handles btnTestSizes.Click
        Dim od As New OpenFileDialog()
        od.Multiselect = False
        ' Only one file can be picked, and only TIFF or PDF files are offered.
        od.Filter = "TIF Files(*.TIF;*.TIFF)|*.TIF;*.TIFF|PDF (*.PDF)|*.PDF"
        od.Title = "Select an Image to Test Page Sizes"
        If od.ShowDialog() <> DialogResult.OK Then Exit Sub
        UseWaitCursor = True
        ' DoEvents lets the wait cursor appear before the control is disabled and the split blocks
        ' the UI thread.
        Application.DoEvents()
        Enabled = False
        Try
            ' The extension is upper-cased and its dot removed, so "scan.tif" gives "TIF".
            Dim ext As String = System.IO.Path.GetExtension(od.FileName).ToUpper.Trim.Replace(".", "")
            Dim docs As DocumentCollection = Nothing
            ' Docs is passed ByRef for a handler to fill. With no handler, or a handler that
            ' leaves it Nothing or empty, no preview is shown.
            RaiseEvent SplitPages_Request(System.IO.File.ReadAllBytes(od.FileName), ext, docs)
            If docs IsNot Nothing AndAlso docs.Count > 0 Then
                Dim sizerPreview As New SizesImportUC_Sizes
                For Each doc As Document In docs
                    Dim page As New SizesImportUC_Page
                    ' GetThumbnailImage returns a separate image, so the source can be disposed at
                    ' End Using while the PictureBox keeps the thumbnail.
                    Using imageIn As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(doc.BinaryData))
                        ' Portrait pages get a 150x200 thumbnail, and landscape or square ones
                        ' 200x200. A 1700x2200 page is 150 wide.
                        Dim imgWidth As Integer = If(imageIn.Height > imageIn.Width, 150, 200)
                        Dim imgHeight As Integer = 200
                        page.PictureBox1.Image = imageIn.GetThumbnailImage(imgWidth, imgHeight, Nothing, IntPtr.Zero)
                        page.PictureBox1.Width = imgWidth
                        page.PictureBox1.Height = imgHeight
                        ' The thumbnail is centred in the page control; a width of 300 with a
                        ' 150-wide thumbnail gives Left = 75.
                        page.PictureBox1.Left = CInt((page.Width - imgWidth) / 2)
                    End Using
                    ' The caption is the split page's byte length, the figure a blank-page
                    ' threshold is chosen from.
                    page.lblCaption.Text = $"{doc.BinaryData.Length} Bytes"
                    sizerPreview.FlowLayoutPanel1.Controls.Add(page)
                Next
                sizerPreview.ShowDialog()
            End If
        Catch ex As Exception
            UseWaitCursor = False
            FBFunctions.HandleError(ex, "Test Page Size")
        Finally
            ' Finally always restores the cursor and re-enables the control, whether or not the
            ' split failed.
            UseWaitCursor = False
            Enabled = True
        End Try
    End Sub
End Class
