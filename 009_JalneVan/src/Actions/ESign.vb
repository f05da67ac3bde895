' Implements a workflow routing action that sends the routed document out for electronic signature
' through DocuSign or HelloSign. It uses whichever integration is enabled for the project, and
' DocuSign is tested first in every branch. ConfigScreen builds the settings control and attaches
' lazy loaders for templates and designated senders, plus the recipients dialog. ConfigSave copies
' the control's state back into the fields. At routing time Execute evaluates the subject and body
' terms, maps each configured role to a signer email or signing group, sends the request and
' records it as a DocumentSig. Failures after the subject check do not stop routing; they are
' logged and reported through the EsignSendResult and PATH_COMMENT context variables.
Imports System.Xml.Serialization
Imports JalneVan.FBHelloSign
Imports JalneVan.FBHelloSign.Helpers
Imports JalneVan.FBHelloSign.Models
Imports JalneVan.DocuSign
Imports Core.Models
Imports HelloSign
Namespace Actions
''' <summary>
''' The private fields below are filled by ConfigSave and the recipients dialog, and Execute reads
''' them when the workflow step runs.
''' </summary>
Public Class ESign
    Inherits Action
    Implements IARR_ExportImport

    ''' <summary>
    ''' Priorities offered for the signing-check reminder. Enum.GetValues returns them in value
    ''' order, so the combo lists Normal, High, Critical and index 0 is Normal.
    ''' </summary>
    Private Enum EnumPriority
        Normal = 1
        High = 10
        Critical = 100
    End Enum

    Private _titleText As String
    ''' <summary>
    ''' Holds the chosen template's id. The string "-99" marks the HelloSign Text Tags entry that
    ''' FillHelloSignTemplateOptions adds, and Execute and ShowRecipientsConfig branch on that
    ''' value.
    ''' </summary>
    Private _templateId As String = String.Empty
    Private _templateName As String = String.Empty
    Private _waitForSigningCompletion As Boolean = False
    Private _makeImportedDocRoutedDoc As Boolean = False
    ''' <summary>
    ''' Kept only while WaitForSigningCompletion is set; ConfigSave resets it to Nothing when the
    ''' step does not wait.
    ''' </summary>
    Private _esignCheckReminder As Reminder = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Long gives 0, so the sender id starts at 0 until ConfigSave stores a
    ''' chosen DesignatedSender's UserID.
    ''' </summary>
    Private _emailUserId As Long = Nothing
    Private _emailUserName As String = String.Empty
    ''' <summary>
    ''' Role pairs for DocuSign templates; _listOfHelloSignRoles holds the HelloSign pairs.
    ''' GetNewSelectedTemplateInfo clears the matching list when a template with a different id is
    ''' picked, because the pairs are tied to that template's roles.
    ''' </summary>
    Private _listOfRoles As New List(Of Conditions.ESignRolePair)
    Private _listOfHelloSignRoles As New List(Of Conditions.ESignHelloSignRolePair)
    Private _emailSubjectTerm As Conditions.Term
    Private _emailBodyTerm As Conditions.Term
    ''' <summary>
    ''' Keys of items appended to the email body: either project field names or the fixed labels
    ''' that FillListViewItems adds and GetItemAdded matches.
    ''' </summary>
    Private _emailIncludedItems As List(Of String)
    ''' <summary>
    ''' Regenerated on every ConfigSave. When the step waits for completion, Execute stores the
    ''' DocumentSigID on the routed item under this key.
    ''' </summary>
    Private _envelopeGuid As String = String.Empty
    Private _docusignAccountInfo As DocuSign.AccountInfo = Nothing
    ''' <summary>
    ''' Each helper's IntegrationEnabled decides which provider a method uses; in every method
    ''' DocuSign is tested before HelloSign.
    ''' </summary>
    Private ReadOnly _fbHelperDocuSign As New DocuSign.Helpers.FBHelper
    Private ReadOnly _fbHelperHelloSign As New FBHelloSign.Helpers.FBHelper
    ''' <summary>
    ''' Created lazily by InitDocusignHelpers, together with _docusignAccountInfo.
    ''' </summary>
    Private _docusignHelper As DocuSign.Helpers.DocuSignHelper = Nothing
    ''' <summary>
    ''' These flags are set after the first template or sender load, so later clicks on those combos
    ''' do not fetch again for this instance.
    ''' </summary>
    Private _templatesFilled As Boolean = False
    Private _designatedSendersFilled As Boolean = False
    Public Property TitleText() As String
        Get
            Return _titleText
        End Get
        Set(value As String)
            _titleText = value
        End Set
    End Property

    Public Property TemplateId() As String
        Get
            Return _templateId
        End Get
        Set(ByVal value As String)
            _templateId = value
        End Set
    End Property

    Public Property TemplateName() As String
        Get
            Return _templateName
        End Get
        Set(ByVal value As String)
            _templateName = value
        End Set
    End Property

    Public Property WaitForSigningCompletion() As Boolean
        Get
            Return _waitForSigningCompletion
        End Get
        Set(ByVal value As Boolean)
            _waitForSigningCompletion = value
        End Set
    End Property

    Public Property MakeImportedDocRoutedDoc() As Boolean
        Get
            Return _makeImportedDocRoutedDoc
        End Get
        Set(ByVal value As Boolean)
            _makeImportedDocRoutedDoc = value
        End Set
    End Property

    Public Property ESignReminder() As Reminder
        Get
            Return _esignCheckReminder
        End Get
        Set(ByVal value As Reminder)
            _esignCheckReminder = value
        End Set
    End Property

    Public Property EmailUserId() As Long
        Get
            Return _emailUserId
        End Get
        Set(ByVal value As Long)
            _emailUserId = value
        End Set
    End Property

    Public Property EmailUserName() As String
        Get
            Return _emailUserName
        End Get
        Set(ByVal value As String)
            _emailUserName = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the DocuSign role pairs held in _listOfRoles.
    ''' </summary>
    Public Property ListOfChecks() As List(Of Conditions.ESignRolePair)
        Get
            Return _listOfRoles
        End Get
        Set(ByVal value As List(Of Conditions.ESignRolePair))
            _listOfRoles = value
        End Set
    End Property

    Public Property ListOfHelloSignChecks() As List(Of Conditions.ESignHelloSignRolePair)
        Get
            Return _listOfHelloSignRoles
        End Get
        Set(ByVal value As List(Of Conditions.ESignHelloSignRolePair))
            _listOfHelloSignRoles = value
        End Set
    End Property

    ''' <summary>
    ''' The XmlElement attribute ties this term's XML element to TermSerializer; EmailBodyTerm uses
    ''' the same attribute.
    ''' </summary>
    <XmlElement(GetType(TermSerializer))>
    Public Property EmailSubjectTerm() As Conditions.Term
        Get
            Return _emailSubjectTerm
        End Get
        Set(ByVal value As Conditions.Term)
            _emailSubjectTerm = value
        End Set
    End Property

    <XmlElement(GetType(TermSerializer))>
    Public Property EmailBodyTerm() As Conditions.Term
        Get
            Return _emailBodyTerm
        End Get
        Set(ByVal value As Conditions.Term)
            _emailBodyTerm = value
        End Set
    End Property

    Public Property EmailIncludedItems() As List(Of String)
        Get
            Return _emailIncludedItems
        End Get
        Set(ByVal value As List(Of String))
            _emailIncludedItems = value
        End Set
    End Property


    Public Property EnvelopeGuid() As String
        Get
            Return _envelopeGuid
        End Get
        Set(ByVal value As String)
            _envelopeGuid = value
        End Set
    End Property

    Public Overrides ReadOnly Property Image16x16() As Bitmap
        Get
            Return My.Resources.ARR_StampAction
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "This sends a Docusign email using configured settings."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Routing_Rules_String103
        End Get
    End Property

    ''' <summary>
    ''' The three IARR_ExportImport members perform no work, so export and import leave this
    ''' action's settings unchanged.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        'Do nothing
    End Sub

    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, diGuid As Guid) Implements IARR_ExportImport.ImportRequest
        'Do nothing
    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        'Do nothing
    End Sub

    ''' <summary>
    ''' Copies the control's state into the fields and always returns True. The template and the
    ''' sender are replaced only when their combos hold a loaded EnvelopeTemplate or
    ''' DesignatedSender. The placeholder strings that ConfigScreen inserts leave the saved values
    ''' unchanged.
    ''' </summary>
    Public Overrides Function ConfigSave(uc As UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim tmpUC As ESignUc = uc
        _titleText = tmpUC.tbDescription.Text
        ' A HelloSign template fails this type test. Its id and name are stored instead by
        ' GetNewSelectedTemplateInfo when the selection changes.
        If (tmpUC.cbSelectTemplate.SelectedItem IsNot Nothing) AndAlso (TypeOf tmpUC.cbSelectTemplate.SelectedItem Is EnvelopeTemplate) Then
            Dim template As EnvelopeTemplate = tmpUC.cbSelectTemplate.SelectedItem
            _templateName = template.name
            _templateId = template.templateId
        End If
        _waitForSigningCompletion = tmpUC.rbWaitOnStep.Checked

        ' With no waiting there is nothing to check later, so the reminder is dropped. Otherwise
        ' it is created or reused and refilled from the controls.
        If Not _waitForSigningCompletion Then
            _esignCheckReminder = Nothing
        Else
            If _esignCheckReminder Is Nothing Then
                _esignCheckReminder = New Reminder
            End If
            ' The interval is calendar time made from the three spinners, for example 1 day, 2
            ' hours and 30 minutes.
            _esignCheckReminder.BusinessDays = False
            _esignCheckReminder.Days = tmpUC.nudDays.Value
            _esignCheckReminder.Hours = tmpUC.nudHours.Value
            _esignCheckReminder.Minutes = tmpUC.nudMinutes.Value
            ' Stores the business object looked up by the selected group's ServerGroupID rather
            ' than the combo item itself.
            _esignCheckReminder.ServerGroup = Context.Business.GetObjectItem(FBEnumerations.ObjectType.ServerGroup, DirectCast(tmpUC.cbServerGroups.SelectedItem, ServerGroup).ServerGroupID)
            _esignCheckReminder.Priority = tmpUC.cbPriority.SelectedItem
        End If
        _makeImportedDocRoutedDoc = tmpUC.chkBoxMakeImportedDocRoutedDoc.Checked
        If (tmpUC.cbEmailFrom.SelectedItem IsNot Nothing) AndAlso (TypeOf tmpUC.cbEmailFrom.SelectedItem Is DocuSign.DesignatedSender) Then
            Dim sender As DocuSign.DesignatedSender = tmpUC.cbEmailFrom.SelectedItem
            _emailUserId = sender.UserID
            _emailUserName = sender.FBUserName
        End If
        _emailSubjectTerm = tmpUC.termUCSubject.Term
        _emailBodyTerm = tmpUC.termUCBody.Term
        ' Makes sure a list exists. The Clear that follows means the contents are rebuilt entirely
        ' from the checked list view rows, in list view order.
        If _emailIncludedItems Is Nothing Then
            _emailIncludedItems = New List(Of String)
            _emailIncludedItems.Add("")
        End If

        _emailIncludedItems.Clear()
        For Each item As ListViewItem In From item1 As ListViewItem In tmpUC.lvIncludedItems.Items Where item1.Checked
            _emailIncludedItems.Add(item.Text)
        Next
        ' Because the key changes on every save, an extended property written under an earlier key
        ' is no longer the one Execute replaces.
        _envelopeGuid = Guid.NewGuid.ToString()

        Return True
    End Function

    ''' <summary>
    ''' Builds the settings control from the saved fields. The template and sender combos start with
    ''' only the saved name as a plain string. The real lists load on the first click through
    ''' FillTemplateOptions and FillDesignatedSenders.
    ''' </summary>
    Public Overrides Function ConfigScreen() As UserControl
        Dim uc As New ESignUc
        uc.tbDescription.Text = _titleText
        ' When neither integration is enabled, the tabs are hidden and no handlers are attached,
        ' so the control can edit only the description.
        If Not _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) And Not _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            uc.tabControl1.Visible = False
            Return uc
        End If

        uc.cbSelectTemplate.Items.Add(_templateName)
        uc.cbSelectTemplate.SelectedIndex = 0
        If _waitForSigningCompletion Then
            uc.rbWaitOnStep.Checked = True
        Else
            uc.rbMoveToNextStep.Checked = True
        End If

        Dim settings As New SettingCollection
        Context.Business.GetCollection(settings)
        If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            ' A ReplaceOriginalDocument setting of "1" hides the checkbox. When both integrations
            ' are enabled, either setting can hide it.
            If settings.GetPropertyValue("DocuSignReplaceOriginalDocument") = "1" Then
                uc.chkBoxMakeImportedDocRoutedDoc.Visible = False
            Else
                uc.chkBoxMakeImportedDocRoutedDoc.Checked = _makeImportedDocRoutedDoc
            End If
        End If
        If _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            If settings.GetPropertyValue("HelloSignReplaceOriginalDocument") = "1" Then
                uc.chkBoxMakeImportedDocRoutedDoc.Visible = False
            Else
                uc.chkBoxMakeImportedDocRoutedDoc.Checked = _makeImportedDocRoutedDoc
            End If
        End If

        If _esignCheckReminder IsNot Nothing Then
            uc.nudDays.Value = _esignCheckReminder.Days
            uc.nudHours.Value = _esignCheckReminder.Hours
            uc.nudMinutes.Value = _esignCheckReminder.Minutes
        End If

        ' Server groups are loaded once per business object, sorted by ServerGroupID, before being
        ' copied into the combo.
        If Context.Business.ServerGroups.Filled = False Then
            Context.Business.ServerGroups.Filter.Sort = "ServerGroupID"
            Context.Business.ServerGroups.Fill()
        End If
        For Each serverGroup As ServerGroup In Context.Business.ServerGroups
            uc.cbServerGroups.Items.Add(serverGroup)
        Next
        ' Restores the saved group. A positive id is searched for by stepping SelectedIndex
        ' through the items until the ids match; if none match, the last item stays selected. A
        ' zero or negative id, or no reminder at all, selects index 0.
        If _esignCheckReminder IsNot Nothing AndAlso _esignCheckReminder.ServerGroup.ServerGroupID <> 0 Then
            If _esignCheckReminder.ServerGroup.ServerGroupID > 0 Then
                For i As Integer = 0 To uc.cbServerGroups.Items.Count - 1
                    uc.cbServerGroups.SelectedIndex = i
                    If _esignCheckReminder.ServerGroup.ServerGroupID = DirectCast(uc.cbServerGroups.SelectedItem, ServerGroup).ServerGroupID Then
                        Exit For
                    End If
                Next
            Else
                uc.cbServerGroups.SelectedIndex = 0
            End If
        Else
            uc.cbServerGroups.SelectedIndex = 0
        End If

        uc.cbPriority.DataSource = [Enum].GetValues(GetType(EnumPriority))
        ' Only a stored priority of 1, 10 or 100 is searched for. For example, a saved High (10)
        ' stops the loop at index 1; any other value falls back to index 0, which is Normal.
        If _esignCheckReminder IsNot Nothing AndAlso (_esignCheckReminder.Priority = EnumPriority.Normal Or _esignCheckReminder.Priority = EnumPriority.High Or _esignCheckReminder.Priority = EnumPriority.Critical) Then
            For i As Integer = 0 To uc.cbPriority.Items.Count - 1
                uc.cbPriority.SelectedIndex = i
                If uc.cbPriority.SelectedItem = _esignCheckReminder.Priority Then
                    Exit For
                End If
            Next
        Else
            uc.cbPriority.SelectedIndex = 0
        End If

        ' The saved sender name is only a placeholder string, and ConfigSave ignores it unless a
        ' real DesignatedSender has been loaded and chosen.
        uc.cbEmailFrom.Items.Add(_emailUserName)
        uc.cbEmailFrom.SelectedIndex = 0

        uc.termUCSubject.Term = _emailSubjectTerm
        uc.termUCBody.Term = _emailBodyTerm
        uc.termUCSubject.Context = Context
        uc.termUCBody.Context = Context

        FillListViewItems(uc)

        ' SelectedIndexChanged records a new template in the fields at once, while the Click
        ' handlers trigger the one-time loads from the provider.
        AddHandler uc.btnToConfigure.Click, Sub() Me.ShowRecipientsConfig()
        AddHandler uc.cbSelectTemplate.SelectedIndexChanged, AddressOf GetNewSelectedTemplateInfo
        AddHandler uc.cbSelectTemplate.Click, AddressOf FillTemplateOptions
        AddHandler uc.cbEmailFrom.Click, AddressOf FillDesignatedSenders

        Return uc
    End Function

    ''' <summary>
    ''' Creates the DocuSign helper once per action instance. Later calls return early and reuse the
    ''' account info read the first time.
    ''' </summary>
    Private Sub InitDocusignHelpers()
        If _docusignHelper IsNot Nothing Then
            Return
        End If

        _docusignAccountInfo = _fbHelperDocuSign.GetDocuSignAccountInfo(Context.Business)
        _docusignHelper = New DocuSign.Helpers.DocuSignHelper(_docusignAccountInfo)
    End Sub

    ''' <summary>
    ''' Always returns Normal. A missing or empty subject throws before the Try block, so that
    ''' failure escapes Execute. Every later failure is caught, logged and reported as an
    ''' EsignSendResult of Error, with the message placed in PATH_COMMENT.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Dim emailSubject As String
        If _emailSubjectTerm IsNot Nothing Then
            _emailSubjectTerm.Context = Context
            emailSubject = _emailSubjectTerm.Evaluate.ToString()
            If String.IsNullOrEmpty(emailSubject) Then Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("ESign subject evaluated to empty value. Cannot send DocuSign / HelloSign email with empty subject."), Context.Business)
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("ESign subject not set. Cannot send DocuSign / HelloSign email with empty subject."), Context.Business)
        End If

        Dim emailBody As String = String.Empty
        If _emailBodyTerm IsNot Nothing Then
            _emailBodyTerm.Context = Context
            emailBody = _emailBodyTerm.Evaluate().ToString()
        End If

        ' The text of the included items is always appended after a line break, even when no body
        ' term is set.
        emailBody &= ControlChars.CrLf & GetItemAdded(Context.RoutedItem.ByUserName)

        ' A document without bytes is populated first. The content type comes from the extension
        ' before any eform merge below.
        Dim doc As Document = Context.Document
        If IsNothing(doc.BinaryData) OrElse doc.BinaryData.Length = 0 Then
            doc.PopulateDocument(True)
        End If
        Dim contentType As String = FBFunctions.GetContentType(doc.Extension)
        doc.Name = FBFunctions.GetDocumentName(doc)
        ' If there are still no bytes and the document comes from an eform, the eform is merged
        ' with the file to produce the content that gets sent.
        If ((doc.BinaryData Is Nothing) OrElse (doc.BinaryData.Length = 0)) AndAlso (doc.EformID <> 0) Then
            doc = Context.Business.MergeEform(Context.File, doc, Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, doc.EformID))
        End If
        'Create documentSig
        Dim documentSig As New DocumentSig
        Context.Business.WireObject(documentSig)
        documentSig.DocumentID = doc.DocumentID
        documentSig.Status = FBEnumerations.DocumentSigStatus.Active
        documentSig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Pending

        Try
            If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                'Create DocuSign envelope
                InitDocusignHelpers()
                Dim template = _docusignHelper.GetTemplate(_templateId)
                Dim designatedSenderEmail = _fbHelperDocuSign.GetDesignatedSender(Context.Business, _emailUserId.ToString)
                ' Each configured pair fills every template signer that has the same role name;
                ' signers without a matching pair keep the template's own values. A
                ' DocuSignGroupTerm sets the signing group id and uses the role name as the signer
                ' name. Any other term must yield an email through GetSignerEmail, or the send
                ' fails.
                For Each rolePair As Conditions.ESignRolePair In _listOfRoles
                    For Each signer As TemplateSigner In template.recipients.signers
                        If rolePair.Role.roleName.Equals(signer.roleName) Then
                            rolePair.EmailTerm.Context = Context
                            If rolePair.EmailTerm.GetType() Is GetType(Conditions.DocuSignGroupTerm) Then
                                signer.name = signer.roleName
                                signer.signingGroupId = rolePair.EmailTerm.Evaluate()
                            Else
                                Dim signerEmail = GetSignerEmail(rolePair.EmailTerm.Evaluate(), rolePair.Role.roleName)
                                If (Not String.IsNullOrEmpty(signerEmail)) Then
                                    signer.name = signerEmail
                                    signer.email = signerEmail
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("Unable to get email address for signature " & rolePair.Role.roleName & ". Please ensure that term evaluates to valid email address or user with valid email address."), Context.Business)
                                End If
                            End If
                        End If
                    Next
                Next
                ' The "sent" status creates the envelope and sends it in one call. The returned id
                ' links the DocumentSig to that envelope.
                Dim envelopeId As String = _docusignHelper.CreateEnvelopeFromTemplate(doc, template, emailSubject, emailBody, "sent", contentType, designatedSenderEmail)
                documentSig.DocuSignEnvelopeID = envelopeId
                documentSig.Type = FBEnumerations.DocumentSigType.DocuSign
            ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                'Create HelloSign envelope
                Dim accountInfo As FBHelloSign.AccountInfo = _fbHelperHelloSign.GetHelloSignAccountInfo(Context.Business, Context.Project.ProjectID)
                Dim client = New HelloSign.Client(accountInfo.APIKey)
                ' "-99" is the Text Tags entry: signers come straight from the configured pairs,
                ' and the document itself carries the signature positions.
                If _templateId.Equals("-99") Then
                    'Use text tags
                    If Not Context.Document.Extension.Equals("DOCX") AndAlso Not Context.Document.Extension.Equals("PDF") Then
                        Throw New Exception("Only DOCX and PDF types are allowed when using Text Tags Template.")
                    End If
                    Dim request As New SignatureRequest
                    ' The subject is prefixed with the logged-in user's display name; the template
                    ' branch below builds it the same way.
                    request.Subject = "New Signature Request from - " & Context.Business.LoggedInUser.DisplayName & " - " & emailSubject
                    request.Message = emailBody
                    request.AllowDecline = True
                    ' UseTextTags reads field positions from tags in the file, and HideTextTags
                    ' keeps those tags from showing in the document sent for signing.
                    request.UseTextTags = True
                    request.HideTextTags = True
                    request.TestMode = accountInfo.TestMode

                    ' Every HelloSign pair becomes a signer with its role name and order, because
                    ' there is no template to match against.
                    For Each rolePair As Conditions.ESignHelloSignRolePair In _listOfHelloSignRoles
                        rolePair.EmailTerm.Context = Context
                        Dim signerEmail = GetSignerEmail(rolePair.EmailTerm.Evaluate(), rolePair.HelloSignRole.Name)
                        If Not String.IsNullOrEmpty(signerEmail) Then
                            request.AddSigner(signerEmail, rolePair.HelloSignRole.Name, rolePair.HelloSignRole.Order)
                        Else
                            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("Unable to get email address for signature " & rolePair.HelloSignRole.Name & ". Please ensure that term evaluates to valid email address or user with valid email address."), Context.Business)
                        End If
                    Next
                    If Context.Document.BinaryData IsNot Nothing Then
                        Context.Document.PopulateDocument()
                    End If
                    ' The file is attached under the document's own name and content type.
                    request.AddFile(Context.Document.BinaryData, Context.Document.Name, Context.Document.GetContentType)
                    Dim response = client.SendSignatureRequest(request)
                    documentSig.HelloSignRequestID = response.SignatureRequestId
                    documentSig.Type = FBEnumerations.DocumentSigType.HelloSign
                Else
                    'Use template
                    Dim template = client.GetTemplate(_templateId)
                    Dim request As New TemplateSignatureRequest
                    request.AddTemplate(_templateId)
                    request.TestMode = accountInfo.TestMode

                    For Each rolePair As Conditions.ESignHelloSignRolePair In _listOfHelloSignRoles
                        For Each role As SignerRole In template.SignerRoles
                            If rolePair.HelloSignRole.Name.Equals(role.Name) Then
                                rolePair.EmailTerm.Context = Context
                                Dim signerEmail = GetSignerEmail(rolePair.EmailTerm.Evaluate(), rolePair.HelloSignRole.Name)
                                If Not String.IsNullOrEmpty(signerEmail) Then
                                    request.AddSigner(rolePair.HelloSignRole.Name, signerEmail, rolePair.HelloSignRole.Name)
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("Unable to get email address for signature " & rolePair.HelloSignRole.Name & ". Please ensure that term evaluates to valid email address or user with valid email address."), Context.Business)
                                End If
                            End If
                        Next
                    Next
                    ' Template custom fields are filled from the current file. A name of F plus
                    ' one or two characters reads that numbered file field; for example F7 gives
                    ' field 7 and F12 gives field 12. Otherwise an ExtraData entry whose Variable
                    ' equals the name supplies the value.
                    If template.CustomFields.Count > 0 Then
                        Dim CurrentFile As File = Context.Business.GetObjectItem(FBEnumerations.ObjectType.File, Context.Document.FileID)
                        CurrentFile.ExtraData.Fill()
                        Context.Document.EformData.Fill()
                        For Each _cf As CustomField In template.CustomFields
                            Dim _found As Boolean = False
                            Dim _hscf As New CustomField 'CustomField should be in the format F<n>
                            If (_cf.Name.StartsWith("F") And (_cf.Name.Length = 2 Or _cf.Name.Length = 3)) Then
                                'Assuming that we are trying to access file field
                                _hscf.Name = _cf.Name
                                _hscf.Value = CurrentFile.Field(CInt(_cf.Name.Substring(1)))
                                _found = True
                            End If

                            If (CurrentFile.ExtraData.Count > 0 And Not _found) Then
                                For Each exd As ExtraData In CurrentFile.ExtraData
                                    If exd.Variable = _cf.Name Then
                                        _hscf.Name = _cf.Name
                                        _hscf.Value = exd.Value
                                        _found = True
                                        Exit For
                                    End If
                                Next
                            End If

                            ' A field with no match keeps an empty name and is not added to the
                            ' request.
                            If Not String.IsNullOrWhiteSpace(_hscf.Name) Then
                                request.CustomFields.Add(_hscf)
                            End If
                        Next
                    End If

                    request.Subject = "New Signature Request from - " & Context.Business.LoggedInUser.DisplayName & " - " & emailSubject
                    request.Message = emailBody
                    request.AllowDecline = True
                    Dim response = client.SendSignatureRequest(request)
                    documentSig.HelloSignRequestID = response.SignatureRequestId
                    documentSig.Type = FBEnumerations.DocumentSigType.HelloSign
                End If
            End If
            ' Saving here ties the request id to the document. EsignSendResult lets later workflow
            ' steps tell success from error.
            documentSig.Save()
            FBFunctions.SetContextVariable("EsignSendResult", "Success", FBEnumerations.ObjectType.Any, Context)
            ' When waiting for completion, the DocumentSigID is stored on the routed item under
            ' _envelopeGuid and replaces any earlier entry with that key. The first Sync applies
            ' the deletion before the new entry is added and synced.
            If _waitForSigningCompletion Then
                Context.RoutedItem.ExtendedProperties.Fill()
                Dim ep As ExtendedProperty = Context.RoutedItem.ExtendedProperties.FindExtendedProperty(_envelopeGuid)
                If ep IsNot Nothing Then
                    ep.SyncFlag = Enums.ObjectSyncFlag.Delete
                End If
                Context.RoutedItem.ExtendedProperties.Sync()
                Context.RoutedItem.ExtendedProperties.Add(New ExtendedProperty(_envelopeGuid, CStr(documentSig.DocumentSigID)))
                Context.RoutedItem.ExtendedProperties.Sync()
            End If
        Catch webEx As Net.WebException
            Dim error_string As String = FBFunctions.ParseWebException(webEx)
            ' The log entry is stamped with the current time formatted as month, day, year, hour,
            ' minute, second and fraction digits.
            Context.Business.LogException(FBEnumerations.ErrorCodes.DocuSign_Connect_Error, webEx, webEx.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssffff"))
            FBFunctions.SetContextVariable("EsignSendResult", "Error", FBEnumerations.ObjectType.Any, Context)
            FBFunctions.SetContextVariable("PATH_COMMENT", error_string, FBEnumerations.ObjectType.RoutePath, Context)
        Catch ex As Exception
            Context.Business.LogException(FBEnumerations.ErrorCodes.DocuSign_Connect_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssffff"))
            FBFunctions.SetContextVariable("EsignSendResult", "Error", FBEnumerations.ObjectType.Any, Context)
            FBFunctions.SetContextVariable("PATH_COMMENT", ex.Message, FBEnumerations.ObjectType.RoutePath, Context)
        End Try

        ' Routing continues normally even after a send error; later steps can test
        ' EsignSendResult.
        Return FBEnumerations.RoutingRuleResult.Normal

    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            message = "The designer contains an eSign action, however a Docusign integration has not been set up. Go to main options and then the integrations tab to set up the Docusign connection."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lists the named project fields followed by fixed labels, then checks each row whose text
    ''' matches a saved key. The fixed labels must match the Case labels in GetItemAdded; otherwise
    ''' a checked label is treated as a project field name there.
    ''' </summary>
    Private Sub FillListViewItems(ByRef esuc As ESignUc)
        'just fill project fields
        If Not Context.Project.Fields.Filled Then
            Context.Project.Fields.Fill()
        End If
        esuc.lvIncludedItems.Items.Clear()
        Dim item As ListViewItem
        For Each fld As Field In Context.Project.Fields
            If String.IsNullOrEmpty(fld.Name) Then
                Continue For
            End If

            item = New ListViewItem
            item.Text = fld.Name
            item.Tag = fld
            esuc.lvIncludedItems.Items.Add(item)
        Next
        esuc.lvIncludedItems.Items.Add("Routed Date")
        esuc.lvIncludedItems.Items.Add("Routed By")
        esuc.lvIncludedItems.Items.Add("URL Link to File")
        esuc.lvIncludedItems.Items.Add("URL Link to Document")
        esuc.lvIncludedItems.Items.Add("Document Divider")
        esuc.lvIncludedItems.Items.Add("Document Separator")
        esuc.lvIncludedItems.Items.Add("Routed Item Due Date")
        esuc.lvIncludedItems.Items.Add("Workflow Comment")

        'check those already added
        If _emailIncludedItems Is Nothing OrElse _emailIncludedItems.Count = 0 Then
            Exit Sub
        End If
        For Each key As String In _emailIncludedItems
            If String.IsNullOrEmpty(key) Then
                Continue For
            End If

            ' Matching is by text, so a project field named like a fixed label causes both rows to
            ' be checked.
            For Each lvItem As ListViewItem In esuc.lvIncludedItems.Items
                If lvItem.Text = key Then
                    lvItem.Checked = True
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds the body text for each saved included-item key, each as its own label and value line.
    ''' Fixed labels come from routing data and links; any other key is looked up as a project field
    ''' and read from the current file.
    ''' </summary>
    Private Function GetItemAdded(ByVal fromUser As String) As String
        Dim results As String = ""
        Context.Business.Settings.Fill()
        Dim dataObject As Data.BaseData = Context.Business.GetDataObject()
        Dim serverURL As String = dataObject.SourceUrl
        ' SourceUrl is used only when it contains an HTTP or HTTPS scheme. Otherwise the ServerURL
        ' business setting supplies the base for the links.
        If Not (serverURL.ToUpper.Contains("HTTP://") Or serverURL.ToUpper.Contains("HTTPS://")) Then
            serverURL = Context.Business.Settings.GetPropertyValue("ServerURL")
        End If

        Dim maskedFileLink As String = ""
        Dim maskedDocumentLink As String = ""
        If Not String.IsNullOrEmpty(serverURL) And Context.Project IsNot Nothing Then
            If Context.File IsNot Nothing And Context.Document IsNot Nothing Then
                ' The links carry the project and file ids. The document link uses the routed
                ' item's RoutedObjectID as the DocumentID.
                maskedFileLink = $"{serverURL}/FileDetail.aspx?ProjectID={Context.Project.ProjectID}&FileID={Context.File.FileID}"
                maskedDocumentLink = $"{serverURL}/output/Viewer.ashx?ProjectID={Context.Project.ProjectID}&FileID={Context.File.FileID}&DocumentID={Context.RoutedItem.RoutedObjectID}&ShowFileViewer=true"
            End If
            ' A document still in indexing gets the indexing viewer link in place of the document
            ' viewer link.
            If Context.Document.IsIndexing Then
                maskedDocumentLink = $"{serverURL}/Document/Index.aspx?DocumentIDs={Context.Document.ID}&ShowIndexingViewer=true"
            End If
        End If

        Dim _Comment As String = ""
        If _emailIncludedItems IsNot Nothing Then
            For Each key As String In _emailIncludedItems
                If String.IsNullOrEmpty(key) Then
                    Continue For
                End If

                ' Empty keys were skipped above; each remaining key adds its own block, in the
                ' order the keys were saved.
                Select Case key
                    Case "Routed Date"
                        _Comment &= ControlChars.CrLf & "Routed Date: " & Now() & ControlChars.CrLf
                    Case "Routed By"
                        _Comment &= ControlChars.CrLf & "Routed By: " & fromUser & ControlChars.CrLf
                    Case "URL Link to File"
                        _Comment &= ControlChars.CrLf & "File Link: " & maskedFileLink & ControlChars.CrLf
                    Case "URL Link to Document"
                        _Comment &= ControlChars.CrLf & ControlChars.CrLf & "Document Link: " & maskedDocumentLink & ControlChars.CrLf
                    Case "Document Divider"
                        If Context.Document IsNot Nothing Then
                            _Comment &= ControlChars.CrLf & "Divider: " & Context.Document.Divider & ControlChars.CrLf
                        End If
                    Case "Document Separator"
                        If Context.Document IsNot Nothing Then
                            _Comment &= ControlChars.CrLf & "Separator: " & Context.Document.Separator & ControlChars.CrLf
                        End If
                    Case "Routed Item Due Date"
                        If Context.RoutedItem IsNot Nothing Then
                            _Comment &= ControlChars.CrLf & "Routed Item Due Date: " & Context.RoutedItem.DueDate & ControlChars.CrLf
                        End If
                    Case "Workflow Comment"
                        If Context.RoutedItem IsNot Nothing Then
                            _Comment &= ControlChars.CrLf & "Workflow Comment: " & Context.RoutedItem.Comment & ControlChars.CrLf
                        End If
                    Case Else
                        'from project field
                        If Context.Project IsNot Nothing Then
                            If Not Context.Project.Fields.Filled Then
                                Context.Project.Fields.Fill()
                            End If
                            Dim fld As Field = Context.Project.Fields.FindField(key)
                            If fld IsNot Nothing Then
                                If Context.File IsNot Nothing Then
                                    Dim idxFld As Integer = fld.Number

                                    If fld.Type.Equals(FBEnumerations.FieldType.ProjectLink) Then
                                        Dim plProjectID As Long = fld.ProjectLinkID
                                        If plProjectID > 0 Then
                                            ' For a project link field, the value stored on the
                                            ' file is used to fetch one linked file from the
                                            ' linked project, and that file's key mask is shown. A
                                            ' link id of zero or less adds no line at all.
                                            Dim fSrc As FileCollection = fld.GetProjectLinkFiles(Context.Business, plProjectID, String.Empty, False, 1, 1, Context.File.Field(idxFld), False)
                                            If fSrc IsNot Nothing AndAlso fSrc.Count > 0 Then
                                                Dim strMask = fSrc(0).GetKeyVisualMaskValue
                                                _Comment &= ControlChars.CrLf & key & ": " & strMask & ControlChars.CrLf
                                            Else
                                                _Comment &= ControlChars.CrLf & key & ": " & ControlChars.CrLf
                                            End If
                                        End If
                                    Else
                                        ' Any other field shows the file's raw value at that
                                        ' field's number.
                                        _Comment &= ControlChars.CrLf & key & ": " & Context.File.Field(idxFld) & ControlChars.CrLf
                                    End If
                                End If
                            End If
                        End If

                End Select
            Next
        End If
        Return _Comment

    End Function

    ''' <summary>
    ''' Opens the recipients dialog for the selected template and, on OK, replaces the role pairs
    ''' for the active provider. Without a template id, only a message is shown.
    ''' </summary>
    Private Sub ShowRecipientsConfig()
        If Not String.IsNullOrEmpty(_templateId) Then
            Dim frmEsignRecipients As ESignRecipientsForm
            If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                InitDocusignHelpers()
                Dim template = _docusignHelper.GetTemplate(_templateId)
                ' Existing pairs are edited when there are any; otherwise the dialog starts from
                ' the template's signers.
                If _listOfRoles.Count > 0 Then
                    frmEsignRecipients = New ESignRecipientsForm(Context, _listOfRoles)
                Else
                    frmEsignRecipients = New ESignRecipientsForm(Context, template.recipients.signers)
                End If
                If frmEsignRecipients.ShowDialog = DialogResult.OK Then
                    _listOfRoles.Clear()
                    ' The pairs are rebuilt from the dialog's panel controls in panel order, with
                    ' each control cast to the role-pair control.
                    For Each treeNode As Control In frmEsignRecipients.pnlRolePairUCs.Controls
                        Dim rolePairUC As ESignRolePairUC = treeNode
                        _listOfRoles.Add(rolePairUC.RolePair)
                    Next
                End If
            ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                If _templateId.Equals("-99") Then
                    ' Text Tags has no template to read roles from, so a new setup starts with a
                    ' single role named Signer1 with order 1.
                    If _listOfHelloSignRoles.Count > 0 Then
                        frmEsignRecipients = New ESignRecipientsForm(Context, _listOfHelloSignRoles, True)
                    Else
                        Dim roles As New List(Of SignerRole)
                        roles.Add(New SignerRole() With {.Name = "Signer1", .Order = 1})
                        frmEsignRecipients = New ESignRecipientsForm(Context, roles, True)
                    End If

                    If frmEsignRecipients.ShowDialog = DialogResult.OK Then
                        _listOfHelloSignRoles.Clear()
                        For Each treeNode As Control In frmEsignRecipients.pnlRolePairUCs.Controls
                            Dim rolePairUC As Conditions.ESignHelloSignRolePairUC = treeNode
                            ' Rows without an email term are dropped only in the Text Tags case.
                            If rolePairUC.RolePair.EmailTerm IsNot Nothing Then
                                _listOfHelloSignRoles.Add(rolePairUC.RolePair)
                            End If
                        Next
                    End If
                Else
                    Dim accountInfo = _fbHelperHelloSign.GetHelloSignAccountInfo(Context.Business, Context.Project.ProjectID)
                    Dim client = New HelloSign.Client(accountInfo.APIKey)
                    Dim template = client.GetTemplate(_templateId)

                    If _listOfHelloSignRoles.Count > 0 Then
                        frmEsignRecipients = New ESignRecipientsForm(Context, _listOfHelloSignRoles, False)
                    Else
                        frmEsignRecipients = New ESignRecipientsForm(Context, template.SignerRoles, False)
                    End If
                    If frmEsignRecipients.ShowDialog = DialogResult.OK Then
                        _listOfHelloSignRoles.Clear()
                        For Each treeNode As Control In frmEsignRecipients.pnlRolePairUCs.Controls
                            Dim rolePairUC As Conditions.ESignHelloSignRolePairUC = treeNode
                            _listOfHelloSignRoles.Add(rolePairUC.RolePair)
                        Next
                    End If
                End If
            End If
        Else
            MessageBox.Show(My.Resources.Routing_Rules_String104)
        End If
    End Sub

    ''' <summary>
    ''' TryCast ignores the "Loading..." and saved-name strings, so only a real template changes the
    ''' fields. Picking a template with the same id keeps the configured roles.
    ''' </summary>
    Private Sub GetNewSelectedTemplateInfo(sender As Object, e As EventArgs)
        Dim tmpComboBox As ComboBox = sender
        If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            Dim tmpTemplate As EnvelopeTemplate = TryCast(tmpComboBox.SelectedItem, EnvelopeTemplate)
            If tmpTemplate IsNot Nothing Then
                If Not _templateId.Equals(tmpTemplate.templateId) Then
                    _listOfRoles.Clear()
                End If
                _templateId = tmpTemplate.templateId
                _templateName = tmpTemplate.name
            End If
        ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            Dim tmpTemplate As FBHelloSign.Template = TryCast(tmpComboBox.SelectedItem, FBHelloSign.Template)
            If tmpTemplate IsNot Nothing Then
                If Not _templateId.Equals(tmpTemplate.TemplateID) Then
                    _listOfHelloSignRoles.Clear()
                End If
                _templateId = tmpTemplate.TemplateID
                _templateName = tmpTemplate.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads templates from the active provider on the first click only. The "Loading..." entry is
    ''' shown while the synchronous fetch runs. If neither integration is enabled, that entry stays
    ''' and the flag is still set.
    ''' </summary>
    Private Sub FillTemplateOptions(sender As Object, e As EventArgs)
        Dim cbSelectTemplates As ComboBox = sender
        If Not _templatesFilled Then
            cbSelectTemplates.Items.Clear()
            cbSelectTemplates.Items.Add("Loading...")
            cbSelectTemplates.SelectedIndex = 0
            If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                FillDocusignTemplateOptions(cbSelectTemplates)
            ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                FillHelloSignTemplateOptions(cbSelectTemplates)
            End If
            _templatesFilled = True
        End If
    End Sub

    ''' <summary>
    ''' The saved template is reselected by matching its name; if names repeat, the last match wins.
    ''' </summary>
    Private Sub FillDocusignTemplateOptions(cbSelectTemplates As ComboBox)
        InitDocusignHelpers()
        Dim tmpTemplateCol As DocuSign.TemplateCollection = _docusignHelper.GetTemplates()

        cbSelectTemplates.Items.Clear()
        For Each template As EnvelopeTemplate In tmpTemplateCol.envelopeTemplates
            Dim i As Integer = cbSelectTemplates.Items.Add(template)
            If _templateName.Equals(template.name) Then
                cbSelectTemplates.SelectedIndex = i
            End If
        Next
    End Sub

    Private Sub FillHelloSignTemplateOptions(cbSelectTemplates As ComboBox)
        Dim accountInfo = _fbHelperHelloSign.GetHelloSignAccountInfo(Context.Business, Context.Project.ProjectID)
        Dim client = New HelloSign.Client(accountInfo.APIKey)
        cbSelectTemplates.Items.Clear()
        Dim templateTempalte As New FBHelloSign.Template
        ' The Text Tags entry is listed first with id -99, the value that Execute and
        ' ShowRecipientsConfig test for.
        templateTempalte.TemplateID = -99
        templateTempalte.Name = "Text Tags"
        Dim i As Integer = cbSelectTemplates.Items.Add(templateTempalte)
        If _templateName.Equals(templateTempalte.Name) Then
            cbSelectTemplates.SelectedIndex = i
        End If
        ' Each provider template is wrapped with its id and title, and the saved template is
        ' reselected by name.
        For Each template As HelloSign.Template In client.ListTemplates
            Dim t As New FBHelloSign.Template
            t.TemplateID = template.TemplateId
            t.Name = template.Title
            i = cbSelectTemplates.Items.Add(t)
            If _templateName.Equals(t.Name) Then
                cbSelectTemplates.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the senders on the first click only, using the same placeholder and flag pattern as
    ''' FillTemplateOptions.
    ''' </summary>
    Private Sub FillDesignatedSenders(sender As Object, e As EventArgs)
        Dim cbEmailFrom As ComboBox = sender
        If Not _designatedSendersFilled Then
            cbEmailFrom.Items.Clear()
            cbEmailFrom.Items.Add("Loading...")
            cbEmailFrom.SelectedIndex = 0
            If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                FillDocuSignDesignatedSenders(cbEmailFrom)
            ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                FillHelloSignDesignatedSenders(cbEmailFrom)
            End If
            _designatedSendersFilled = True
        End If
    End Sub

    ''' <summary>
    ''' The sender whose UserID equals the saved _emailUserId is reselected.
    ''' </summary>
    Private Sub FillDocuSignDesignatedSenders(cbEmailFrom As ComboBox)
        InitDocusignHelpers()
        Dim allDesignatedSenders = GetAllDesignatedSenders()

        cbEmailFrom.Items.Clear()
        For Each sender As DocuSign.DesignatedSender In allDesignatedSenders
            Dim i As Integer = cbEmailFrom.Items.Add(sender)
            If _emailUserId = sender.UserID Then
                cbEmailFrom.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' HelloSign senders reuse the DocuSign DesignatedSender type and skip InitDocusignHelpers,
    ''' since the list comes from integration resources rather than from a provider call.
    ''' </summary>
    Private Sub FillHelloSignDesignatedSenders(cbEmailFrom As ComboBox)
        Dim allDesignatedSenders = GetAllDesignatedSenders()

        cbEmailFrom.Items.Clear()
        For Each sender As DocuSign.DesignatedSender In allDesignatedSenders
            Dim i As Integer = cbEmailFrom.Items.Add(sender)
            If _emailUserId = sender.UserID Then
                cbEmailFrom.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each integration resource whose MiscSetting1 parses as a user id becomes a sender, holding
    ''' that user's display name and id plus MiscSetting2 as the sender email. Resources with a
    ''' non-numeric MiscSetting1 are skipped. With neither integration enabled, the list comes back
    ''' empty.
    ''' </summary>
    Private Function GetAllDesignatedSenders() As List(Of DocuSign.DesignatedSender)
        Dim designatedSenders As New List(Of DocuSign.DesignatedSender)
        Context.Business.Integrations.Fill()
        Dim esignIntegration As Integration.Integration
        If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            esignIntegration = Context.Business.Integrations.FindIntegration(FBEnumerations.IntegrationType.DocuSign)
        ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            esignIntegration = Context.Business.Integrations.FindIntegration(FBEnumerations.IntegrationType.HelloSign)
        End If
        If Not IsNothing(esignIntegration) Then
            For Each resource As Integration.IntegrationResource In esignIntegration.Resources
                Dim usrID As Long
                If Long.TryParse(resource.MiscSetting1, usrID) Then
                    Dim usr As User = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, usrID), User)
                    Dim designatedSender As New DocuSign.DesignatedSender
                    designatedSender.DocuSignEmail = resource.MiscSetting2
                    designatedSender.FBUserName = usr.DisplayName
                    designatedSender.UserID = usr.UserID
                    designatedSenders.Add(designatedSender)
                End If
            Next
        End If
        Return designatedSenders
    End Function

    ''' <summary>
    ''' Turns an evaluated term into an email. A value whose text parses as a Long is a user id: for
    ''' example 42 yields user 42's Email, and a failed lookup becomes a routing FBException. A User
    ''' gives its Email and any other string is used as the address. Other types return empty, which
    ''' the callers in Execute treat as an error.
    ''' </summary>
    Private Function GetSignerEmail(evaluatedObject As Object, roleName As String) As String
        Dim signerEmail As String = String.Empty
        Dim userID As Long = Nothing
        If Long.TryParse(evaluatedObject.ToString(), userID) Then
            Try
                Dim usr As User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, userID)
                signerEmail = usr.Email
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("Could not find user with ID " & CStr(userID) & " for signature '" & roleName & "'"), Context.Business)
            End Try
        ElseIf TypeOf evaluatedObject Is User Then
            signerEmail = CType(evaluatedObject, User).Email
        ElseIf TypeOf evaluatedObject Is String Then
            signerEmail = evaluatedObject
        End If
        Return signerEmail
    End Function

End Class
End Namespace
