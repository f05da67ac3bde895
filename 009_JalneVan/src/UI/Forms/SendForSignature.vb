Imports System.Globalization
Imports JalneVan.Business
Imports JalneVan.FBHelloSign
Imports JalneVan.FBHelloSign.Helpers
Imports JalneVan.DocuSign
Imports JalneVan.DocuSign.Helpers
Namespace UI.Forms
''' <summary>
''' Collects the sender, optional template, recipients, subject and body for a signature request.
''' The caller reads the results from the public fields once DialogResult is OK. With HelloSign
''' integration enabled, every handler takes the HelloSign branch.
''' </summary>
Public Class SendForSignature

#Region "Field Members"
    Public EmailSubject As String = ""
    Public EmailBody As String = ""
    Public IsTemplateChecked As Boolean = False
    Public Templates As DocuSign.TemplateCollection = Nothing
    Public DocuSignInstance As DocuSignHelper = Nothing

    ' this is a list of Signers entered by the person who is sending the envelope for signature
    ' Only used when sending out a non-template based envelope
    Public NonTemplateSigners As List(Of Envelope_Signer) = Nothing

    ' this is the user who will designate the sender
    ' can be the same as the signer (if there is only 1 signer), or a different person
    Public DesignatedSender As String = ""
    ''' <summary>
    ''' Template id from the last dropdown or checkbox change. RowsAdded compares against it to
    ''' reuse _lastTemplateRoles instead of refetching the roles.
    ''' </summary>
    Private _lastTemplateId As String = ""
    ''' <summary>
    ''' Set only by GetRoleNames. The send validation iterates it, so it must match the template in
    ''' _lastTemplateId.
    ''' </summary>
    Private _lastTemplateRoles As List(Of String) = Nothing

    ' this variable holds the selected template
    Public Template As JalneVan.DocuSign.Template = Nothing
    ''' <summary>
    ''' Empty means a new envelope. Otherwise the dialog shows an existing envelope read-only and
    ''' btnSend skips all validation.
    ''' </summary>
    Private ReadOnly _envelopeId As String = ""
    Private ReadOnly _business As Business.BaseBusiness

    ' these are for HelloSign
    Public HelloSignTemplates As IList(Of JalneVan.FBHelloSign.Template)
    Public HelloSignTemplate As JalneVan.FBHelloSign.Template
    Public HelloSignHelper As HelloSignHelper
    Public ListOfHelloSignRoles As List(Of SignerInfo)
    Public DocumentExtension As String = String.Empty

#End Region

#Region "Ctor"
    ' this dialog simply lets the user designate a Sender
    ' The Sender must also account for all signers in the envelope as well

    Sub New(Business As Business.BaseBusiness, Optional envelopeId As String = "")
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.Shown, AddressOf FormShown
        ' RowsAdded and CheckBox1.CheckedChanged are wired through Handles clauses instead. Both
        ' RowsAdded handlers run for every added row.
        AddHandler btnCancel.Click, AddressOf btnCancel_Click
        AddHandler btnSend.Click, AddressOf btnSend_Click
        AddHandler ddlTemplates.SelectedIndexChanged, AddressOf ddlTemplates_SelectedIndexChanged

        _envelopeId = envelopeId
        _business = Business

    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' When HelloSign is enabled it replaces this whole load, so no senders, envelope details or
    ''' DocuSign templates are loaded.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs)
        If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
            LoadScreenForHelloSign()
            Exit Sub
        End If
        InitializeRecipientsDataGrid()

        ' Templates Dropdown
        ' Templates can be based on RoleNames, but most times a Template contains no Roles or Recipients
        ' At the time of Send, we OVERWRITE whatever recipients or roles are in the Template and ADD recipients
        ' as such, it makes more sense to show ALL templates regardless of what roles or recipients they contain

        If Not IsNothing(Templates) AndAlso Not IsNothing(Templates.envelopeTemplates) AndAlso Templates.envelopeTemplates.Any Then
            ddlTemplates.Items.Clear()
            ddlTemplates.DisplayMember = "name"
            ddlTemplates.ValueMember = "templateId"

            ' The "None" entry sits at index 0 with an empty templateId. RowsAdded relies on
            ' SelectedIndex > 0 to skip it, and GetRoleNames returns no roles for an empty id.
            Dim noneTemplate As New EnvelopeTemplate()
            noneTemplate.name = "None"
            noneTemplate.templateId = ""
            ddlTemplates.Items.Add(noneTemplate)

            ' initially place all templates in the dropdown
            For Each templateItem As EnvelopeTemplate In Templates.envelopeTemplates
                ' Templates without a name are left out of the dropdown.
                If (Not String.IsNullOrEmpty(templateItem.name)) Then
                    ddlTemplates.Items.Add(templateItem)
                End If
            Next

            ' This raises SelectedIndexChanged, which calls UpdateRecipientDataGrid with "" and
            ' keeps the role column hidden.
            ddlTemplates.SelectedIndex = 0

        End If

        ' Designated Senders
        Dim helper = New DocuSign.Helpers.FBHelper()
        Dim senders As List(Of DocuSign.DesignatedSender) = helper.GetDesignatedSenders(_business, DocuSignInstance)
        If Not IsNothing(senders) AndAlso senders.Any Then
            ddlSenders.ValueMember = "UserID"
            ddlSenders.DisplayMember = "FBUserName"
            For Each senderItem As DocuSign.DesignatedSender In senders
                ddlSenders.Items.Add(senderItem)
            Next
        Else
            ' Without a designated sender the send stays disabled. The existing-envelope details
            ' and the template binding below are then never loaded.
            btnSend.Enabled = False
            MessageBox.Show("You are not a valid designated sender. Please check your permissions in DocuSign.", "Document Signatures")
            Exit Sub
        End If
        ' On a DropDownList combo, setting Text selects the item whose displayed FBUserName
        ' matches exactly.
        ddlSenders.Text = _business.LoggedInUser.DisplayName

        ' check if this is for an existing envelope that has not been sent for signature yet
        If Not String.IsNullOrEmpty(_envelopeId) Then
            ' create format for Date
            Dim format As String
            ' For en-US this gives "M/d/yyyy h:mm tt", and recipient dates are formatted with it.
            format = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern

            ' get server timezone configured from Admin Settings
            If Not _business.Settings.Filled Then
                ' Settings are filled lazily, so ServerTimeZone would be missing if read before
                ' Fill.
                _business.Settings.Fill()
            End If
            Dim serverTimeZone As String = _business.Settings.GetPropertyValue("ServerTimeZone")

            ' get recipients, envelope & template info
            Dim recipientInfo = DocuSignInstance.GetRecipientInfo(_envelopeId, format, serverTimeZone)
            Dim envelopeInfo = DocuSignInstance.GetEnvelopeDetails(_envelopeId)
            Dim templatesInEnvelope = DocuSignInstance.GetTemplatesUsedInEnvelope(_envelopeId)

            Dim templateExists As Boolean = Not IsNothing(templatesInEnvelope) AndAlso Not IsNothing(templatesInEnvelope.templates) AndAlso
                                            templatesInEnvelope.templates.Any
            Dim templateName As String = ""
            ' Only the first template used by the envelope is considered.
            If templateExists Then templateName = templatesInEnvelope.templates(0).name
            Dim envelopeSubject As String = ""
            Dim emailBlurb As String = ""
            If Not IsNothing(envelopeInfo) Then
                envelopeSubject = envelopeInfo.emailSubject
                emailBlurb = envelopeInfo.emailBlurb
            End If

            ' check if asking to resend for signature
            Dim DoNotNotifyAllRecipients As Boolean = False
            If Not IsNothing(recipientInfo) AndAlso Not IsNothing(recipientInfo.signers) AndAlso recipientInfo.signers.Count > 0 Then
                DoNotNotifyAllRecipients = (From x In recipientInfo.signers Where (Not String.IsNullOrEmpty(x.signedDateTime)) AndAlso Convert.ToDateTime(x.signedDateTime) = DateTime.MinValue).ToList.Any()
            End If

            If templateExists Then ddlTemplates.SelectedItem = templateName

            ' show the signers of the envelope
            NonTemplateSigners = New List(Of Envelope_Signer)()

            If Not IsNothing(recipientInfo) AndAlso Not IsNothing(recipientInfo.signers) Then
                For Each signer As Envelope_Signer In recipientInfo.signers
                    ' Adding rows here raises both RowsAdded handlers.
                    dgvRecipients.Rows.Add(signer.name, signer.email, signer.role)
                    NonTemplateSigners.Add(signer)
                Next
            End If


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' just fill up the email this person previously entered
            ' we cannot update it, but they are able to see what was entered previously
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            txtEmailBody.Text = emailBlurb
            txtEmailSubject.Text = envelopeSubject

            Dim designatedSenderFromEnvelope As String = helper.GetDesignatedSenderFromEnvelope(_business, DocuSignInstance, _envelopeId)
            If Not String.IsNullOrEmpty(designatedSenderFromEnvelope) Then
                ' the designated sender is returned as UserName; xxx
                designatedSenderFromEnvelope = designatedSenderFromEnvelope.Substring(designatedSenderFromEnvelope.IndexOf(";", StringComparison.Ordinal) + 1)
                ddlSenders.Text = designatedSenderFromEnvelope
            End If

            ' disable
            dgvRecipients.AllowUserToAddRows = False
            dgvRecipients.AllowUserToDeleteRows = False

            ddlTemplates.Enabled = False
            txtEmailBody.Enabled = False
            txtEmailSubject.Enabled = False
            ddlSenders.Enabled = False

        End If

        ' Templates
        Dim availableTemplates = DocuSignInstance.GetTemplates
        If Not IsNothing(availableTemplates) Then

            ddlTemplates.DisplayMember = "name"
            ddlTemplates.ValueMember = "templateId"

            If Not IsNothing(availableTemplates.envelopeTemplates) AndAlso availableTemplates.envelopeTemplates.Any Then
                ' Binding DataSource replaces the items added manually above, including the "None"
                ' entry.
                ddlTemplates.DataSource = availableTemplates.envelopeTemplates
            End If
        Else
            ' When no template list comes back, all template controls are hidden and the send uses
            ' the non-template path.
            ddlTemplates.Hide()
            ddlTemplatesLabel.Hide()
            CheckBox1.Hide()
        End If
    End Sub

    ''' <summary>
    ''' SelectedItem is a HelloSign Template or an EnvelopeTemplate, depending on which service is
    ''' enabled.
    ''' </summary>
    Private Sub ddlTemplates_SelectedIndexChanged(sender As Object, e As EventArgs)
        If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
            _lastTemplateId = (DirectCast(Me.ddlTemplates.SelectedItem, JalneVan.FBHelloSign.Template)).TemplateID
        Else
            _lastTemplateId = (DirectCast(Me.ddlTemplates.SelectedItem, EnvelopeTemplate)).templateId
        End If
        Me.UpdateRecipientDataGrid(_lastTemplateId)
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs)
        ' Disabled first to block a second click. Every validation failure re-enables it before
        ' Exit Sub.
        Me.btnSend.Enabled = False

        If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
            SendHelloSign()
            Exit Sub
        End If
        ' Checks:
        ' Sender
        ' -------------------------------------------------------
        ' must have a Sender
        ' validation for new envelopes (we don't have to validate for ones already sent for signature)
        If String.IsNullOrEmpty(_envelopeId) Then
            ' if a template is chosen, we can only send ONE Sender
            ' we cannot pull the list of designated senders and send the same template to each sender
            ' Sender01 will be taken as the Sender in this case
            ' So send out only 1 request for a role
            ' check if we are using Templates
            If Not String.IsNullOrEmpty(_lastTemplateId) AndAlso CheckBox1.Checked Then
                ' Roles already matched to a grid row, used to reject one role given to several
                ' recipients.
                Dim roleAlreadyAssigned As New List(Of String)

                ' check that EVERY role is associated with a recipient name/email
                For Each r In _lastTemplateRoles
                    Dim roleNameInGrid As Boolean = False

                    For Each row As DataGridViewRow In dgvRecipients.Rows
                        ' Template is the object loaded by GetRoleNames. Its signers are filled in
                        ' below and read by the caller after OK.
                        Dim templateSigner = (From x In Template.recipients.signers Where x.roleName = r).FirstOrDefault
                        If Not IsNothing(templateSigner) AndAlso
                            Not IsNothing(row.Cells(2).Value) AndAlso
                            DirectCast(row.Cells(2), DataGridViewComboBoxCell).Value.ToString = r Then
                            ' validate to make sure the same role is NOT assigned to multiple users
                            If Not roleAlreadyAssigned.Contains(r) Then
                                roleAlreadyAssigned.Add(r)
                            Else

                                ' show error because the role is assigned to multiple users
                                MessageBox.Show("The same Role cannot be assigned to different Recipients", "Document Signatures")
                                btnSend.Enabled = True
                                Exit Sub
                            End If

                            roleNameInGrid = True

                            Dim recipientName As String = Convert.ToString(row.Cells(0).Value)
                            Dim recipientEmail As String = Convert.ToString(row.Cells(1).Value)

                            If String.IsNullOrEmpty(recipientName) OrElse String.IsNullOrEmpty(recipientEmail) Then

                                'show error because either recipient name or email missing
                                MessageBox.Show("All Recipient Roles must be assigned a valid name/email", "Document Signatures")
                                btnSend.Enabled = True
                                Exit Sub
                            Else
                                ' set email for this recipientId
                                templateSigner.email = recipientEmail
                                templateSigner.name = recipientName
                            End If
                        Else
                            ' if templateSigner.tabs.InitialHereTabs has ANY "Optional" tabs
                            ' then don't throw error, so we will assign roleNameInGrid with a TRUE

                            ' also for other tabs
                            Try
                                ' Each loop exits after its first tab, so only the first
                                ' InitialHere tab and the first SignHere tab decide whether the
                                ' role is optional.
                                For Each itab In templateSigner.tabs.InitialHereTabs
                                    If itab.Optional Then
                                        roleNameInGrid = True
                                    End If
                                    Exit For
                                Next

                                For Each stab In templateSigner.tabs.SignHereTabs
                                    If stab.Optional Then
                                        roleNameInGrid = True
                                    End If
                                    Exit For
                                Next
                            Catch ex As Exception
                                ' could not find role name for a signer
                                ' this might mean it is a text/number field
                            End Try

                        End If

                        ' Every row is checked, so a role chosen on several rows is rejected above.
                    Next

                    If Not roleNameInGrid Then
                        ' show error message and don't process
                        MessageBox.Show("All Recipient Roles must be assigned a valid name/email", "Document Signatures")
                        btnSend.Enabled = True
                        Exit Sub
                    End If
                Next
            Else
                ' Rebuilt from the grid on every send, so earlier entries never carry over.
                NonTemplateSigners = New List(Of Envelope_Signer)()

                For idx As Integer = 0 To dgvRecipients.Rows.Count - 1
                    Dim row As DataGridViewRow = dgvRecipients.Rows(idx)
                    Dim recipientName As String = ""
                    Dim recipientEmail As String = ""

                    If Not IsNothing(row.Cells(0).Value) Then recipientName = row.Cells(0).Value.ToString
                    If Not IsNothing(row.Cells(1).Value) Then recipientEmail = row.Cells(1).Value.ToString

                    If Not String.IsNullOrEmpty(recipientName) AndAlso Not String.IsNullOrEmpty(recipientEmail) Then
                        ' add to array list
                        Dim envelopeSigner As New Envelope_Signer()
                        envelopeSigner.name = recipientName
                        envelopeSigner.email = recipientEmail
                        ' recipientId is the 1-based grid position, so the first row gets 1.
                        envelopeSigner.recipientId = idx + 1
                        NonTemplateSigners.Add(envelopeSigner)
                    Else
                        ' check if it is just the DataGridView that is empty (not filled with any values)
                        ' there is always an unseen row in a DataGridView at the end (if AllowUserToAddRows = True)
                        If idx = dgvRecipients.Rows.Count - 1 Then

                        Else
                            'show error because either recipient name or email missing
                            MessageBox.Show("All Recipients must be assigned a valid name/email", "Document Signatures")
                            btnSend.Enabled = True
                            Exit Sub
                        End If
                    End If
                Next
            End If

            ' check if NO Recipients/Signers are provided
            If dgvRecipients.Rows.Count = 1 Then
                ' show error message
                MessageBox.Show("No Senders provided. Please add a sender", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            End If

            ' must have Email subject
            If String.IsNullOrEmpty(txtEmailSubject.Text) Then
                MessageBox.Show("Email Subject is required", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            Else
                EmailSubject = txtEmailSubject.Text
            End If

            ' must have Email body
            If String.IsNullOrEmpty(txtEmailBody.Text) Then
                MessageBox.Show("Email Body is required", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            Else
                EmailBody = txtEmailBody.Text
            End If
            ' -------------------------------------------------------

            ' assign all the user name info to we can search for them
            Dim _helper As New DocuSign.Helpers.FBHelper
            If Not IsNothing(ddlSenders.SelectedItem) Then
                Dim userId = DirectCast(ddlSenders.SelectedItem, DocuSign.DesignatedSender).UserID
                ' The sender is resolved from the selected UserID. An empty result blocks the send
                ' below.
                DesignatedSender = _helper.GetDesignatedSender(_business, CStr(userId))
            End If

            If String.IsNullOrEmpty(Me.DesignatedSender) Then
                MessageBox.Show("You must choose a Sender", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            End If
        End If

        ' the fields are validated, so return to the caller
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' For an existing envelope this is reached without any of the checks above.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid. Other code reads the columns by index: 0 = Name, 1 = Email, 2 = RoleName
    ''' combo.
    ''' </summary>
    Private Sub InitializeRecipientsDataGrid()

        dgvRecipients.Rows.Clear()
        dgvRecipients.Columns.Clear()
        dgvRecipients.AutoGenerateColumns = False
        dgvRecipients.MultiSelect = False

        ' we want to allow the user to insert rows

        dgvRecipients.AllowUserToAddRows = True
        dgvRecipients.AllowUserToDeleteRows = True

        ' add columns to the DatagridView
        Dim dgvColumn As New DataGridViewColumn
        dgvColumn = New DataGridViewTextBoxColumn()
        ' Two visible columns share the width, so a 545-pixel grid gives (545 - 45) / 2 = 250
        ' each.
        dgvColumn.Width = GetColumnWidth(2)
        dgvColumn.DataPropertyName = "Name"
        dgvColumn.Name = "Name"
        dgvColumn.HeaderText = "Name"
        dgvColumn.ReadOnly = False
        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvRecipients.Columns.Add(dgvColumn)

        dgvColumn = New DataGridViewTextBoxColumn()
        dgvColumn.Width = GetColumnWidth(2)
        dgvColumn.DataPropertyName = "Email"
        dgvColumn.Name = "Email"
        dgvColumn.HeaderText = "Email"
        dgvColumn.ReadOnly = False
        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvRecipients.Columns.Add(dgvColumn)


        ' this is a combobox (dropdownlist) column instead of a textbox column
        ' it contains a list of roles that will be loaded from the template

        Dim cbColumn As New DataGridViewComboBoxColumn()
        cbColumn.Width = GetColumnWidth(3)
        cbColumn.DataPropertyName = "RoleName"
        cbColumn.Name = "RoleName"
        cbColumn.HeaderText = "Role"
        cbColumn.ReadOnly = False
        cbColumn.SortMode = DataGridViewColumnSortMode.NotSortable

        ' initially we will hide the combobox column. we will show it only during the template selection dropdown selection
        cbColumn.Visible = False

        dgvRecipients.Columns.Add(cbColumn)

        ' now fill up the datagridview with any previously entered signers
        ' see FormShown()
        Dim dt As New DataTable
        dt.Columns.Add("Name", Type.GetType("System.String"))
        dt.Columns.Add("Email", Type.GetType("System.String"))
        dt.Columns.Add("RoleName", Type.GetType("System.String"))

        Dim row As DataGridViewRow = Nothing
        Dim cellName As DataGridViewTextBoxCell = Nothing
        Dim cellEmail As DataGridViewTextBoxCell = Nothing

        For Each drv As DataRowView In dt.DefaultView
            row = New DataGridViewRow()
            cellName = New DataGridViewTextBoxCell()
            cellEmail = New DataGridViewTextBoxCell()

            ' we are assuming the order as the Signing Order
            cellName.Value = drv.Row("Name").ToString
            cellEmail.Value = drv.Row("Email").ToString

            row.Cells.Add(cellName)
            row.Cells.Add(cellEmail)
            dgvRecipients.Rows.Add(row)
        Next
    End Sub


    ''' <summary>
    ''' Gives the newly added row's role combo its list of roles. The list is cached when the
    ''' template has not changed.
    ''' </summary>
    Private Sub dgvRecipients_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvRecipients.RowsAdded
        If ddlTemplates.SelectedIndex > 0 Then
            Dim templateId As String = String.Empty
            If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
                templateId = (DirectCast(Me.ddlTemplates.SelectedItem, JalneVan.FBHelloSign.Template)).TemplateID
            Else
                templateId = (DirectCast(Me.ddlTemplates.SelectedItem, EnvelopeTemplate)).templateId
            End If

            ' Index 2 must stay the RoleName combo column from InitializeRecipientsDataGrid.
            Dim dgvCombo As DataGridViewComboBoxCell = CType(dgvRecipients.Rows(e.RowIndex).Cells(2), DataGridViewComboBoxCell)

            If templateId = _lastTemplateId Then
                dgvCombo.DataSource = _lastTemplateRoles
            Else
                dgvCombo.DataSource = GetRoleNames(templateId)
            End If
        End If
    End Sub

    Private Sub UpdateRecipientDataGrid(templateId As String)
        Dim roleNames As New List(Of String)

        ' "-99" is the HelloSign text-tags choice (see SendHelloSign), which keeps the role column
        ' hidden like a non-template send.
        If (Not String.IsNullOrEmpty(templateId) AndAlso CheckBox1.Checked) AndAlso templateId <> "-99" Then

            ' refresh the Rows so that it updates itself
            ' blank this up first so we can reload the combobox column from a blank

            roleNames = GetRoleNames(templateId)

            dgvRecipients.Columns(2).Visible = True
            ' With three columns, a 645-pixel grid gives (645 - 45) / 3 = 200 per column.
            Dim dgvColumnWidth As Double = GetColumnWidth(3)
            dgvRecipients.Columns(0).Width = dgvColumnWidth
            dgvRecipients.Columns(1).Width = dgvColumnWidth

        Else

            ' Still called with an empty id so _lastTemplateRoles is reset. For DocuSign it then
            ' returns an empty list.
            roleNames = GetRoleNames(templateId)

            dgvRecipients.Columns(2).Visible = False

            Dim dgvColumnWidth As Double = GetColumnWidth(2)
            dgvRecipients.Columns(0).Width = dgvColumnWidth
            dgvRecipients.Columns(1).Width = dgvColumnWidth

        End If

        ' Every row gets the list, including the placeholder row.
        For Each row As DataGridViewRow In dgvRecipients.Rows
            DirectCast(row.Cells(2), DataGridViewComboBoxCell).DataSource = roleNames
        Next
    End Sub

    ''' <summary>
    ''' Width is Integer, so assigning this Double result rounds it.
    ''' </summary>
    Public Function GetColumnWidth(columns As Integer) As Double
        ' the available width is split evenly across the given number of columns
        Dim totalWidth = dgvRecipients.Width - 45
        Return totalWidth / columns
    End Function

    ''' <summary>
    ''' For HelloSign the templateId argument is ignored and the roles come from the selected item.
    ''' For DocuSign each call fetches the template again.
    ''' </summary>
    Private Function GetRoleNames(templateId As String) As List(Of String)
        Dim roleNames As New List(Of String)
        If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
            Dim helloSignTempl = CType(Me.ddlTemplates.SelectedItem, JalneVan.FBHelloSign.Template)
            ' The cast only succeeds when Roles is a List(Of String) at runtime.
            _lastTemplateRoles = CType(helloSignTempl.Roles, List(Of String))
            HelloSignTemplate = helloSignTempl
            Return _lastTemplateRoles
        End If
        If Not String.IsNullOrEmpty(templateId) Then
            Me.Template = DocuSignInstance.GetTemplate(templateId)
            roleNames.AddRange((From signer As TemplateSigner In Template.recipients.signers Select signer.roleName))
        End If
        _lastTemplateRoles = roleNames
        Return _lastTemplateRoles

    End Function

    ''' <summary>
    ''' Checking this turns on template mode. Unchecking it hides the role column and clears the
    ''' cached roles.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            Me.ddlTemplates.Enabled = True
            Me.IsTemplateChecked = True
            If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
                If Me.ddlTemplates.SelectedItem IsNot Nothing Then _lastTemplateId = (DirectCast(Me.ddlTemplates.SelectedItem, JalneVan.FBHelloSign.Template)).TemplateID
            Else
                If Me.ddlTemplates.SelectedItem IsNot Nothing Then _lastTemplateId = (DirectCast(Me.ddlTemplates.SelectedItem, EnvelopeTemplate)).templateId
            End If

            Me.UpdateRecipientDataGrid(_lastTemplateId)
        Else
            Me.ddlTemplates.Enabled = False
            Me.IsTemplateChecked = False
            Me.UpdateRecipientDataGrid(String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' When the checkbox is checked, each new row refreshes the roles of the whole grid, which
    ''' refetches a DocuSign template.
    ''' </summary>
    Private Sub dgvRecipients_RowsAdded(sender As Object, e As EventArgs) Handles dgvRecipients.RowsAdded
        If Me.CheckBox1.Checked AndAlso ddlTemplates.SelectedItem IsNot Nothing Then
            If HelloSignHelper IsNot Nothing AndAlso HelloSignHelper.EnabledHelloSignIntegration Then
                UpdateRecipientDataGrid((CType(ddlTemplates.SelectedItem, JalneVan.FBHelloSign.Template)).TemplateID)
            Else
                UpdateRecipientDataGrid((CType(ddlTemplates.SelectedItem, EnvelopeTemplate)).templateId)
            End If

        End If
    End Sub

    ''' <summary>
    ''' HelloSign loading fills only the grid and the template dropdown. ddlSenders is left empty.
    ''' </summary>
    Private Sub LoadScreenForHelloSign()
        InitializeRecipientsDataGrid()
        If Not IsNothing(HelloSignTemplates) AndAlso HelloSignTemplates.Any Then
            ddlTemplates.Items.Clear()
            ddlTemplates.DisplayMember = "Name"
            ddlTemplates.ValueMember = "TemplateID"
            Dim noneTemplate As New JalneVan.FBHelloSign.Template()
            noneTemplate.Name = "None"
            noneTemplate.TemplateID = ""
            ddlTemplates.Items.Add(noneTemplate)

            ' initially place all templates in the dropdown
            For Each templateItem As JalneVan.FBHelloSign.Template In HelloSignTemplates
                If (Not String.IsNullOrEmpty(templateItem.Name)) Then
                    ddlTemplates.Items.Add(templateItem)
                End If
            Next

            ddlTemplates.SelectedIndex = 0
        End If
    End Sub

    Private Sub SendHelloSign()
        ListOfHelloSignRoles = New List(Of SignerInfo)
        ' A case-sensitive substring test: "PDF" and "DOCX" pass, while ".pdf" or "pdf" do not.
        If _lastTemplateId = "-99" AndAlso Not "PDF,DOCX".Contains(DocumentExtension) Then
            MessageBox.Show("Text Tags template can only be used with PDF & Word document", "Document Signatures")
            Me.btnSend.Enabled = True
            Exit Sub
        Else
            ' Role matching applies only to a real template with the checkbox checked. Text tags
            ' use the plain recipient list.
            If Not String.IsNullOrEmpty(_lastTemplateId) AndAlso CheckBox1.Checked AndAlso _lastTemplateId <> "-99" Then
                For Each r In _lastTemplateRoles
                    Dim roleNameInGrid As Boolean = False

                    ' This loop does not stop at the first match, so a role chosen on several rows
                    ' adds one SignerInfo per row.
                    For Each row As DataGridViewRow In dgvRecipients.Rows
                        If Not IsNothing(row.Cells(2).Value) AndAlso
                           DirectCast(row.Cells(2), DataGridViewComboBoxCell).Value.ToString = r Then

                            Dim recipientName As String = Convert.ToString(row.Cells(0).Value)
                            Dim recipientEmail As String = Convert.ToString(row.Cells(1).Value)

                            If String.IsNullOrEmpty(recipientName) OrElse String.IsNullOrEmpty(recipientEmail) Then

                                'show error because either recipient name or email missing
                                MessageBox.Show("All Recipient Roles must be assigned a valid name/email", "Document Signatures")
                                btnSend.Enabled = True
                                Exit Sub
                            Else
                                Dim signerInfo As New SignerInfo()
                                signerInfo.Name = recipientName
                                signerInfo.Email = recipientEmail
                                signerInfo.Role = r
                                ListOfHelloSignRoles.Add(signerInfo)
                            End If

                            roleNameInGrid = True
                        End If
                    Next
                    If Not roleNameInGrid Then
                        ' show error message and don't process
                        MessageBox.Show("Every role must be assigned to a signer", "Document Signatures")
                        btnSend.Enabled = True
                        Exit Sub
                    End If
                Next
            Else
                For Each row As DataGridViewRow In dgvRecipients.Rows
                    Dim recipientName As String = Convert.ToString(row.Cells(0).Value)
                    Dim recipientEmail As String = Convert.ToString(row.Cells(1).Value)
                    ' Rows with neither a name nor an email, including the placeholder, are
                    ' skipped rather than rejected.
                    If String.IsNullOrEmpty(recipientName) AndAlso String.IsNullOrEmpty(recipientEmail) Then
                        Continue For
                    End If
                    If String.IsNullOrEmpty(recipientName) OrElse String.IsNullOrEmpty(recipientEmail) Then
                        'show error because either recipient name or email missing
                        MessageBox.Show("All Recipient Roles must be assigned a valid name/email", "Document Signatures")
                        btnSend.Enabled = True
                        Exit Sub
                    End If
                    Dim signerInfo As New SignerInfo()
                    signerInfo.Name = recipientName
                    signerInfo.Email = recipientEmail
                    ' An empty Role marks a signer that is not tied to any template role.
                    signerInfo.Role = String.Empty
                    ListOfHelloSignRoles.Add(signerInfo)
                Next

            End If

            ' check if NO Recipients/Signers are provided
            If dgvRecipients.Rows.Count = 1 Then
                ' show error message
                MessageBox.Show("No Senders provided. Please add a sender", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            End If

            If String.IsNullOrEmpty(txtEmailSubject.Text) Then
                MessageBox.Show("Email Subject is required", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            Else
                EmailSubject = txtEmailSubject.Text
            End If

            If String.IsNullOrEmpty(txtEmailBody.Text) Then
                MessageBox.Show("Email Body is required", "Document Signatures")
                btnSend.Enabled = True
                Exit Sub
            Else
                EmailBody = txtEmailBody.Text
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()

        End If

    End Sub

#End Region

End Class
End Namespace
