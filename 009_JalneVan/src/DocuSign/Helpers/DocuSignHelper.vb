' Wraps the signing service's REST endpoints for envelopes, templates, signing groups and users in
' one class, and every request goes through the single RequestHelper built from the account
' details. Envelopes are created in one of two shapes. One is a hand-built multipart body: the
' JSON envelope definition comes first, and the file bytes follow as a second part tagged with a
' documentId. The other is a single JSON body that carries each document as Base64. Private Shared
' builders turn application documents, signers or a template into an Envelope, which Json.NET then
' serializes. The read methods deserialize the response text into matching types, and the
' audit-event and recipient readers also rewrite dates and roles in place before returning.
Imports System.Net
Imports System.IO
Imports System.Web
Imports JalneVan.DocuSign.Helpers.Envelopes
Imports Newtonsoft.Json
Imports System.Text
Imports System.Globalization

Namespace DocuSign.Helpers
Public Class DocuSignHelper

    ''' <summary>
    ''' Created once per helper from the AccountInfo passed to the constructor, and shared by every
    ''' request method below, so they all use the same account settings.
    ''' </summary>
    Private ReadOnly _requestHelper As RequestHelper

    Public Sub New(accountInfo As AccountInfo)
        _requestHelper = New RequestHelper(accountInfo)
    End Sub

    ''' <summary>
    ''' Builds and creates an envelope from a document in JalneVan
    ''' </summary>
    ''' <returns></returns>
    Public Function CreateEnvelopeFromDocument(documentId As Long, subject As String, body As String, signers As List(Of Envelope_Signer), status As String, document As HttpPostedFileBase) As String
        ' With no uploaded file, the name, content type and stream all fall back to empty or
        ' Nothing, and the request is still sent with only the JSON part's content.
        Dim documentName As String = If(Not IsNothing(document), document.FileName, "")
        ' The envelope's single Envelope_Document reuses documentId, so the id in the JSON must
        ' equal the documentId written into the file part's header below.
        Dim envelope As Envelope = DocuSignHelper.BuildEnvelope(documentId, documentName, subject, body, signers, status)
        Dim postData As String = JsonConvert.SerializeObject(envelope)

        Dim builder As New StringBuilder()
        Dim postTail As New StringBuilder()

        ' The body starts with blank lines and then "--BOUNDARY". Each part delimiter must use the
        ' same boundary token as the multipart content-type constant passed to InitializeRequest,
        ' or the service cannot split the parts.
        builder.Append(vbNewLine & vbNewLine)
        builder.Append("--BOUNDARY" & vbNewLine)
        builder.Append("Content-Type: application/json" & vbNewLine)
        builder.Append("Content-Disposition: form-data" & vbNewLine)
        builder.Append(vbNewLine)
        builder.Append(postData & vbNewLine & vbNewLine)

        builder.Append("--BOUNDARY" & vbNewLine)
        builder.Append("Content-Type: " & If(Not IsNothing(document), document.ContentType, "") & vbNewLine)
        builder.Append("Content-Disposition: file; ")
        builder.Append("filename=""" & documentName & """; ")

        'This "documentId" is necessary when associating the document DAL in the signing tabs DAL that is sent in the request
        'Multiple documents can be uploaded at one time, the documentId differentiates them
        builder.Append("documentId=" & documentId & vbNewLine)
        builder.Append(vbNewLine)

        ' The closing delimiter "--BOUNDARY--" is kept apart from the header text and handed to
        ' InitializeRequest next to the file stream, so it can close the body after the file
        ' content.
        postTail.Append(vbNewLine & "--BOUNDARY--" & vbNewLine & vbNewLine)

        Dim inputStream As Stream = If(Not IsNothing(document), document.InputStream, Nothing)
        ' No designated sender is passed (empty string), unlike the template and embedded-sending
        ' paths.
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(PathConstants.PATH_ENVELOPES, PathConstants.METHOD_POST, builder.ToString(), postTail.ToString(), inputStream, PathConstants.CONTENT_TYPE_MULTIPART_FORM_DATA_BOUNDARY, PathConstants.CONTENT_TYPE_APPLICATION_XML, "")

        ' The raw response text is returned unparsed, so callers receive the whole JSON reply
        ' rather than only an envelope id.
        Dim response As HttpWebResponse = request.GetResponse()
        Dim responseReader As New StreamReader(response.GetResponseStream)
        Dim responseData As String = responseReader.ReadToEnd()
        responseReader.Close()
        responseReader.Dispose()
        Return responseData

    End Function

    ''' <summary>
    ''' Builds and creates an envelope from a defined template in DocuSign
    ''' </summary>
    ''' <param name="document">The JalneVan document to sign - will be uploaded to DocuSign as a combined doc from one or more JalneVan documents</param>
    ''' <param name="template">The template from DocuSign to use - includes predefined summary, roles, pages, and tabs</param>
    ''' <param name="subject">The email subject that will be placed on the envelope getting sent</param>
    ''' <param name="body">The email body that will be placed on the envelope getting sent</param>
    ''' <param name="status">The status of the envelope: created, sent, etc.</param>
    ''' <returns>The newly created envelope ID</returns>
    ''' <remarks></remarks>
    Public Function CreateEnvelopeFromTemplate(document As JalneVan.Document, template As Template, subject As String, body As String, status As String, documentContentType As String, designatedSender As String) As String

        ' The page check runs before any bytes are loaded. A template whose first document
        ' declares 3 pages, paired with a 2-page document, throws here without making a request.
        If Not DocumentHasRequiredNumberOfPages(document, template) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.DocuSign_NotEnoughDocuments), Nothing)
        End If

        'Get the stream for the JalneVan document
        If IsNothing(document.BinaryData) OrElse document.BinaryData.Length = 0 Then
            ' PopulateDocument(True) is called only when the bytes are missing or empty, so
            ' documents that already hold data are not reloaded.
            document.PopulateDocument(True)
        End If

        ' The in-memory bytes are wrapped in a stream because EnvelopeFromTemplate builds a
        ' multipart request that takes a Stream rather than a byte array.
        Dim fStream As Stream = New MemoryStream(document.BinaryData)

        Return Me.EnvelopeFromTemplate(document.Name, documentContentType, fStream, template, subject, body, status, designatedSender)

    End Function

    ''' <summary>
    '''  Gets the URL that can be used by the application to open an embedded signing document for a given user.
    '''  https://www.docusign.com/p/RESTAPIGuide/RESTAPIGuide.htm#REST%20API%20References/Post%20Recipient%20View%20Request.htm%3FTocPath%3D_____14
    ''' </summary>
    ''' <param name="envelopeId"></param>
    ''' <param name="email"></param>
    ''' <param name="userName"></param>
    ''' <returns></returns>
    ''' <remarks>The API client should open the preparation UI in a web browser.
    ''' The application may want to close itself when the site is closed or the envelope is successfully sent.</remarks>
    Public Function GetEmbeddedSigningUrl(envelopeId As String, email As String, userName As String, returnUrl As String) As String

        ' Each path here is relative; RequestHelper combines it with the account's base address.
        ' The envelope id is concatenated as given, without encoding.
        Dim path As String = "/envelopes/" & envelopeId & "/views/recipient"

        ' The doubled braces escape literal braces for String.Format, so only {0} to {4} are
        ' substituted, yielding a JSON object with five string properties.
        Dim securityFormat As String = "{{""authenticationMethod"":""{0}"", ""authenticationInstant"":""{1}"", ""email"":""{2}"", ""returnUrl"":""{3}"", ""userName"":""{4}""}}"

        ' authenticationInstant is the local time formatted with the current culture's default
        ' DateTime pattern, and the authentication method is fixed to "email".
        Dim securityDetails = String.Format(securityFormat, "email", System.DateTime.Now.ToString(), email, returnUrl, userName)
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_POST, securityDetails, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim response As HttpWebResponse = request.GetResponse()

        Dim responseReader As New StreamReader(response.GetResponseStream)
        Dim responseData As String = responseReader.ReadToEnd()
        responseReader.Close()
        responseReader.Dispose()
        ' Unlike GetEmbeddedSendingUrl, this returns the whole JSON reply, so the caller has to
        ' extract the url property itself.
        Return responseData

    End Function

    ''' <summary>
    ''' Returns the URL for an already created envelope
    ''' https://www.docusign.com/p/RESTAPIGuide/RESTAPIGuide.htm#REST%20API%20References/Post%20Sender%20View%20Request.htm%3FTocPath%3D_____1020
    ''' </summary>
    ''' <param name="envelopeId">The ID of the envelope to view</param>
    ''' <param name="returnUrl">The URL to return to when the user completes the sending process</param>
    ''' <param name="designatedSender">The email address of the account to send from</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEmbeddedSendingUrl(envelopeId As String, returnUrl As String, designatedSender As String) As String

        Dim path As String = "/envelopes/" & envelopeId & "/views/sender"
        ' The body holds only returnUrl, which the service redirects to once the sender finishes
        ' in the embedded view.
        Dim postData As String = "{ ""returnUrl"": """ & returnUrl & """ }"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_POST, postData, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, designatedSender)
        Using response As HttpWebResponse = request.GetResponse()

            Using responseReader As New StreamReader(response.GetResponseStream)
                ' Only the url member of the deserialized EmbeddedSending_Result is returned. The
                ' Using blocks dispose the reader and the response even on the early Return.
                Dim url As EmbeddedSending_Result = JsonConvert.DeserializeObject(Of EmbeddedSending_Result)(responseReader.ReadToEnd())
                Return url.url
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Gets a single document that contains all the completed documents in an envelope.
    ''' </summary>
    ''' <param name="envelopeId">The envelope id to process</param>
    ''' <returns>The completed document</returns>
    ''' <remarks></remarks>
    Public Function GetCompletedDoc(envelopeId As String) As DocuSign.Document

        ' The "combined" path asks for all of the envelope's documents merged into one file, which
        ' matches the PDF accept type on the next line.
        Dim path As String = "/envelopes/" & envelopeId & "/documents/combined"

        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_PDF, "")
        ' GetResponseDocument turns the binary reply into a DocuSign.Document instead of text.
        Return _requestHelper.GetResponseDocument(request)

    End Function

    Public Function CreateEnvelope_GetEmbeddedSendingUrl(signers As List(Of Envelope_Signer), subject As String, body As String, document As JalneVan.Document, returnUrl As String, designatedSender As String) As CreateEnvelope_GetEmbeddedSendingUrl_Result

        ' The status is fixed to "created", so the envelope stays a draft that the sender view can
        ' open before it goes out. The envelope's document name includes the extension, for
        ' example "Lease" and "pdf" give "Lease.pdf".
        Dim envelope As Envelope = DocuSignHelper.BuildEnvelope(document.DocumentID, document.Name & "." & document.Extension, subject, body, signers, "created")
        Dim postData As String = JsonConvert.SerializeObject(envelope)

        Dim builder As New StringBuilder()
        Dim postTail As New StringBuilder()

        builder.Append(vbNewLine & vbNewLine)
        builder.Append("--BOUNDARY" & vbNewLine)
        builder.Append("Content-Type: application/json" & vbNewLine)
        builder.Append("Content-Disposition: form-data" & vbNewLine)
        builder.Append(vbNewLine)
        builder.Append(postData & vbNewLine & vbNewLine)

        builder.Append("--BOUNDARY" & vbNewLine)
        ' The part's content type comes from the file extension, not from an uploaded file as in
        ' CreateEnvelopeFromDocument.
        builder.Append("Content-Type: " & FBFunctions.GetContentType(document.Extension) & vbNewLine)
        builder.Append("Content-Disposition: file; ")
        ' The filename in this part header is the bare Name without the extension, while the JSON
        ' envelope above uses Name plus "." plus Extension.
        builder.Append("filename=""" & document.Name & """; ")

        'This "documentId" is necessary when associating the document DAL in the signing tabs DAL that is sent in the request
        'Multiple documents can be uploaded at one time, the documentId differentiates them
        builder.Append("documentId=" & document.DocumentID & vbNewLine)
        builder.Append(vbNewLine)

        postTail.Append(vbNewLine & "--BOUNDARY--" & vbNewLine & vbNewLine)

        'Document bytes are passed directly into the request stream
        If IsNothing(document.BinaryData) OrElse document.BinaryData.Length = 0 Then
            ' The bytes are loaded only after the multipart header text is built, but before the
            ' stream is created, because the MemoryStream needs a non-empty array.
            document.PopulateDocument(True)
        End If

        Dim documentStream As MemoryStream = New MemoryStream(document.BinaryData)
        ' The designated sender is passed through so the envelope is created on behalf of that
        ' account. The same value is reused for the sender-view request.
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(PathConstants.PATH_ENVELOPES, PathConstants.METHOD_POST, builder.ToString(), postTail.ToString(), documentStream, PathConstants.CONTENT_TYPE_MULTIPART_FORM_DATA_BOUNDARY, PathConstants.CONTENT_TYPE_APPLICATION_XML, designatedSender)

        Dim response As HttpWebResponse = request.GetResponse()
        ' The reply is parsed for its envelopeId field only; the service's other response data is
        ' discarded.
        Dim envelopeId As String = _requestHelper.ParseDataFromResponse(response, "envelopeId")

        'Get the sending URL
        Dim result As New CreateEnvelope_GetEmbeddedSendingUrl_Result
        result.envelopeId = envelopeId
        ' The second call depends on the first: the sender view can be requested only for the
        ' envelope id just returned, so a failed create throws before any URL is requested.
        result.url = GetEmbeddedSendingUrl(envelopeId, returnUrl, designatedSender)
        Return result

    End Function

    Public Function CreateEnvelope_GetEmbeddedSendingUrl(signers As List(Of Envelope_Signer), subject As String, body As String, documents As List(Of JalneVan.Document), returnUrl As String, designatedSender As String) As CreateEnvelope_GetEmbeddedSendingUrl_Result

        ' This overload sends every document inside the JSON body as Base64 rather than as
        ' multipart file parts, so any number of documents fits in one request.
        Dim envelope As Envelope = DocuSignHelper.BuildEnvelopeMultipleDocuments(documents, subject, body, signers, "created")

        Dim postData As String = JsonConvert.SerializeObject(envelope)
        Dim request As HttpWebRequest = _requestHelper.InitializeRequestJson(PathConstants.PATH_ENVELOPES, PathConstants.METHOD_POST, postData, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, designatedSender)
        Dim response As HttpWebResponse = request.GetResponse()
        ' This uses the JSON variants of the RequestHelper calls, matching the plain JSON body
        ' built here.
        Dim envelopeId As String = _requestHelper.ParseDataFromResponseJson(response, "envelopeId")

        'Get the sending URL
        Dim result As New CreateEnvelope_GetEmbeddedSendingUrl_Result
        result.envelopeId = envelopeId
        result.url = GetEmbeddedSendingUrl(envelopeId, returnUrl, designatedSender)
        Return result

    End Function

    Public Function GetEnvelopeAuditEvents(envelopeId As String, dateFormat As String, serverTimeZoneOffset As String) As AuditEventCollection

        Dim auditEventCollection As AuditEventCollection

        Dim path As String = "/envelopes/" & envelopeId & "/audit_events"

        ' Audit events are fetched as JSON and then edited in memory, and the edited collection,
        ' not the raw reply, is returned.
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")

        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        auditEventCollection = JsonConvert.DeserializeObject(Of AuditEventCollection)(responseBody)

        'add local 'invites sent' message reporting
        Dim senderInviteMessageFields As New List(Of EventField)
        Dim sentInviteEvents As New List(Of AuditEvent)

        Dim envelopeMessageField As EventField = Nothing
        Dim envelopeActionField As EventField = Nothing

        ' A single pass does three things: it rewrites log times, remembers the "Envelope Created"
        ' event's Action and Message fields, and collects every "Sent Invitations" event so they
        ' can be merged into that created event.
        For Each auditEvent In auditEventCollection.auditEvents

            'convert local date for the log time of each event in the audit log
            If Not String.IsNullOrEmpty(dateFormat) Then
                ' Log times are rewritten only when a dateFormat is given; an empty or Nothing
                ' format leaves the service's timestamps as returned.
                Dim eventField As EventField = auditEvent.eventFields.FirstOrDefault(Function(x) x.name.Equals("logTime"))
                If Not IsNothing(eventField) Then
                    ' RoundtripKind keeps the UTC or offset marker from the ISO timestamp, so the
                    ' value handed to GetDateForServerTimeZone keeps its original kind.
                    Dim returnDate As DateTime = DateTime.Parse(eventField.value, Nothing, DateTimeStyles.RoundtripKind)

                    eventField.value = FBFunctions.GetDateForServerTimeZone(Nothing, returnDate, Nothing, True, dateFormat, serverTimeZoneOffset)
                End If
            End If


            ' Name and value comparisons are exact and case-sensitive. If more than one event
            ' matches, the last one wins because later matches overwrite the saved fields.
            Dim thisEventField As EventField = auditEvent.eventFields.FirstOrDefault(Function(x) x.name.Equals("Action") AndAlso x.value.Equals("Envelope Created"))

            If Not IsNothing(thisEventField) Then
                envelopeActionField = thisEventField

                envelopeMessageField = auditEvent.eventFields.FirstOrDefault(Function(x) x.name.Equals("Message"))
            End If

            ' Each "Sent Invitations" event adds its Message field to the list and the event
            ' itself to sentInviteEvents, so both lists keep the same order and count.
            Dim isFromSender As EventField = auditEvent.eventFields.FirstOrDefault(Function(x) x.name.Equals("Action") AndAlso x.value.Equals("Sent Invitations"))
            If Not IsNothing(isFromSender) Then
                senderInviteMessageFields.Add(auditEvent.eventFields.FirstOrDefault(Function(x) x.name.Equals("Message")))
                sentInviteEvents.Add(auditEvent)
            End If
        Next

        ' The invitation messages are folded into one sentence that replaces the created event's
        ' Message, and the Action text gains a summary suffix.
        If senderInviteMessageFields.Count > 0 Then
            Dim sbMessage As New StringBuilder
            sbMessage.Append("Invitations sent to ")

            Dim thisValue = ""

            If senderInviteMessageFields.Count = 1 Then
                'get the last index of this string
                thisValue = senderInviteMessageFields(0).value.Substring(senderInviteMessageFields(0).value.LastIndexOf("sent an invitation to "))
                ' LastIndexOf plus Substring keep the text from the last "sent an invitation to "
                ' onward, and Replace then strips that phrase. "Pat sent an invitation to Ann Lee"
                ' becomes "Ann Lee".
                thisValue = thisValue.Replace("sent an invitation to ", "")
                sbMessage.Append(thisValue)
            Else

                ' Names are joined in list form. Three messages for Ann, Bob and Cy give
                ' "Invitations sent to Ann, Bob, and Cy", with a comma before "and".
                For index As Integer = 0 To senderInviteMessageFields.Count - 1

                    'get the last index of this string
                    thisValue = senderInviteMessageFields(index).value.Substring(senderInviteMessageFields(index).value.LastIndexOf("sent an invitation to "))
                    thisValue = thisValue.Replace("sent an invitation to ", "")

                    If index = senderInviteMessageFields.Count - 1 Then
                        sbMessage.Append("and " & thisValue)
                    Else
                        sbMessage.Append(thisValue & ", ")
                    End If
                Next
            End If

            ' With several invitations the Action reads, for example, "Envelope Created and Sent
            ' for 3 Signatures". With one it names the recipient, since thisValue still holds the
            ' single name taken above.
            If senderInviteMessageFields.Count > 1 Then
                'PluralText = "Signatures", SingularText = "Signature"
                envelopeActionField.value = envelopeActionField.value & " and Sent for " & senderInviteMessageFields.Count & IIf(senderInviteMessageFields.Count > 1, " Signatures", " Signature")
            ElseIf senderInviteMessageFields.Count = 1 Then
                envelopeActionField.value = envelopeActionField.value & " and Sent to " & thisValue
            End If

            ' The combined sentence overwrites the created event's own Message, so the separate
            ' invitation entries can be dropped without losing who was invited.
            envelopeMessageField.value = sbMessage.ToString
        End If

        ' Removal happens after the main loop because removing items from auditEvents while
        ' enumerating it with For Each would invalidate the enumerator.
        For Each sentMessageEvent In sentInviteEvents
            auditEventCollection.auditEvents.Remove(sentMessageEvent)
        Next

        Return auditEventCollection

    End Function

    Public Function GetTemplates() As TemplateCollection

        ' user_filter=all asks for templates from all users rather than only the caller's own.
        Dim path As String = "/templates?user_filter=all"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of TemplateCollection)(responseBody)

    End Function

    Public Function GetTemplate(templateId As String) As Template

        Dim path As String = "/templates/" & templateId
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of Template)(responseBody)

    End Function

    Public Function GetSigningGroups() As SigningGroupCollection

        Dim path As String = "/signing_groups"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of SigningGroupCollection)(responseBody)

    End Function

    Public Function GetSigningGroup(signingGroupId As String) As SigningGroup

        Dim path As String = "/signing_groups/" & signingGroupId
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of SigningGroup)(responseBody)

    End Function

    Public Function GetRecipientInfo(envelopeId As String, dateFormat As String, serverTimeZoneOffset As String) As Envelope_Recipient

        Dim recipientInfo As Envelope_Recipient

        'Note that DocuSign allows the include_tabs parameter to be tested or set to true, but on the tests done on July 30, 2015
        'it only returned a value when it was set to true.
        Dim path As String = "/envelopes/" & envelopeId & "/recipients?include_tabs=true"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        recipientInfo = JsonConvert.DeserializeObject(Of Envelope_Recipient)(responseBody)

        ' Each signer's role is taken from tab names, because for template-based envelopes the
        ' role lives on the signer rather than on its tabs.
        For Each signer As Envelope_Signer In recipientInfo.signers

            'Need to add this because when an envelope is created from a template, the Role is a property of the signer, not the tab.
            For Each intialHereTab As InitialHereTab In signer.tabs.InitialHereTabs
                ' Only the first InitialHere tab with the signer's recipientId is used, and Exit
                ' For stops the search there.
                If signer.recipientId = intialHereTab.RecipientId Then
                    signer.role = intialHereTab.Name
                    Exit For
                End If
            Next

            ' This runs after the InitialHere loop, so when a signer has both kinds of tab, the
            ' SignHere tab's name overwrites the role set from the initials tab.
            For Each signatureTab As SignHereTab In signer.tabs.SignHereTabs
                If signer.recipientId = signatureTab.RecipientId Then
                    signer.role = signatureTab.Name
                    Exit For
                End If
            Next

            ' Delivered and signed times are rewritten only when a dateFormat is given, and each
            ' one only when present; empty strings are left as they are.
            If Not String.IsNullOrEmpty(dateFormat) Then
                Dim returnDate As DateTime = DateTime.MinValue
                If String.IsNullOrEmpty(signer.deliveredDateTime) = False Then
                    ' The same RoundtripKind parse as in the audit events keeps the timestamp's
                    ' UTC or offset marker before GetDateForServerTimeZone applies dateFormat and
                    ' the server offset.
                    returnDate = DateTime.Parse(signer.deliveredDateTime, Nothing, DateTimeStyles.RoundtripKind)

                    signer.deliveredDateTime = FBFunctions.GetDateForServerTimeZone(Nothing, returnDate, Nothing, True, dateFormat, serverTimeZoneOffset)
                End If

                If String.IsNullOrEmpty(signer.signedDateTime) = False Then
                    returnDate = DateTime.Parse(signer.signedDateTime, Nothing, DateTimeStyles.RoundtripKind)

                    signer.signedDateTime = FBFunctions.GetDateForServerTimeZone(Nothing, returnDate, Nothing, True, dateFormat, serverTimeZoneOffset)
                End If
            End If

        Next

        Return recipientInfo
    End Function

    Public Function GetUserList(includeClosedAccounts As Boolean) As UserInfoCollection

        Dim userCollection As UserInfoCollection

        ' additional_info=true requests the extended user fields, including userStatus, which the
        ' filter below reads.
        Dim path As String = "/users?additional_info=true"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        userCollection = JsonConvert.DeserializeObject(Of UserInfoCollection)(responseBody)

        Dim changedList As New List(Of UserInfo)
        If Not includeClosedAccounts Then
            ' Only users whose status is exactly "Closed" (case-sensitive) are dropped; any other
            ' status, such as "Active", is kept.
            changedList = userCollection.users.Where(Function(x) x.userStatus.Equals("Closed") = False).ToList
        Else
            changedList = userCollection.users
        End If

        userCollection.users = changedList

        Return userCollection
    End Function

    Public Function GetUserInformation(userId As String) As UserInfo

        Dim path As String = "/users/" & userId
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of UserInfo)(responseBody)

    End Function

    ''' <summary>
    ''' Modifies an existing envelope. The signers in the list must contain existing information for their recipient id,
    ''' otherwise the updates do not apply
    ''' </summary>
    ''' <param name="envelopeId"></param>
    ''' <param name="signers"></param>
    ''' <param name="resend"></param>
    ''' <param name="designatedSender"></param>
    ''' <returns></returns>
    Public Function ModifyEnvelope(envelopeId As String, signers As List(Of Envelope_Signer), resend As Boolean, designatedSender As String) As String

        Dim path As String = "/envelopes/" & envelopeId & "/recipients"
        ' The resend_envelope flag makes the service send the envelope again to the updated
        ' recipients; without it, only recipient data is changed.
        If resend Then
            path &= "?resend_envelope=true"
        End If

        Dim recipient As New Envelope_Recipient
        ' Only signers are sent. Per the summary, each must carry an existing recipientId, or the
        ' update does not apply to it.
        recipient.signers = signers

        Dim postData As String = JsonConvert.SerializeObject(recipient)

        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_PUT, postData, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, designatedSender)
        Return _requestHelper.GetResponseBody(request)

    End Function

    Public Function MoveEnvelope(envelopeIds As List(Of String), destinationFolderId As String, designatedSender As String) As String
        ' With no ids or no destination folder the method returns an empty string and makes no
        ' request, so callers cannot tell a skipped move from an empty reply.
        If IsNothing(envelopeIds) OrElse envelopeIds.Count = 0 Then
            Return ""
        End If

        If String.IsNullOrEmpty(destinationFolderId) Then
            Return ""
        End If

        Dim path As String = "/folders/" & destinationFolderId

        Dim envList As New Envelope_List
        ' The ids travel in the request body as an Envelope_List; the folder id goes in the path.
        envList.envelopeIds = envelopeIds

        Dim postData As String = JsonConvert.SerializeObject(envList)

        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_PUT, postData, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, designatedSender)
        Return _requestHelper.GetResponseBody(request)

    End Function

    Public Function GetEnvelopeDetails(envelopeId As String) As Envelope
        Dim path As String = "/envelopes/" & envelopeId
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of Envelope)(responseBody)
    End Function

    Public Function GetMultipleEnvelopeStatuses(envelopeIds As List(Of String)) As MultipleEnvelopeStatuses
        Dim path As String = "/envelopes/status"

        Dim envIds As New Envelope_List
        envIds.envelopeIds = envelopeIds

        Dim sb As New StringBuilder
        ' The ids are joined with commas and the trailing comma is trimmed, so ["a","b"] becomes
        ' "a,b". An empty list leaves "envelope_ids=" with no value.
        For Each eId In envelopeIds
            sb.Append(eId)
            sb.Append(",")
        Next

        Dim commaList As String = sb.ToString
        If commaList.EndsWith(",") Then
            commaList = commaList.Substring(0, commaList.Length - 1)
        End If

        path = path & "?envelope_ids=" & commaList

        Dim postData As String = JsonConvert.SerializeObject(envIds)

        ' The ids are sent twice, in the query string and as the JSON body, using PUT.
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_PUT, postData, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of MultipleEnvelopeStatuses)(responseBody)

    End Function

    Public Function GetTemplatesUsedInEnvelope(envelopeId As String) As TemplatesForEnvelope

        Dim path As String = "/envelopes/" & envelopeId & "/templates"
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_GET, "", "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, "")
        Dim responseBody As String = _requestHelper.GetResponseBody(request)
        Return JsonConvert.DeserializeObject(Of TemplatesForEnvelope)(responseBody)

    End Function

    Public Function VoidEnvelope(envelopeId As String, reason As String, designatedSender As String) As String

        Dim path As String = "/envelopes/" & envelopeId

        ' Only voidedReason is set on the object, and it is sent as a PUT to the envelope itself.
        Dim envelopeVoid As New EnvelopeToVoid
        envelopeVoid.voidedReason = reason

        Dim postData = JsonConvert.SerializeObject(envelopeVoid)

        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(path, PathConstants.METHOD_PUT, postData, "", Nothing, PathConstants.CONTENT_TYPE_APPLICATION_JSON, PathConstants.CONTENT_TYPE_APPLICATION_JSON, designatedSender)
        Return _requestHelper.GetResponseBody(request)

    End Function

    Private Function EnvelopeFromTemplate(documentName As String, documentContentType As String, documentFileStream As Stream, template As Template, subject As String, body As String, status As String, designatedSender As String) As String

        Dim envelope As Envelope = BuildEnvelope(documentName, template, subject, body, status)
        Dim postData As String = JsonConvert.SerializeObject(envelope)

        Dim builder As New StringBuilder()
        Dim postTail As New StringBuilder()

        ' With no file stream, the builder text closes itself with "--BOUNDARY--" and postTail
        ' stays empty, so the request carries only the JSON part.
        If IsNothing(documentFileStream) Then
            builder.Append(vbNewLine & vbNewLine)
            builder.Append("--BOUNDARY" & vbNewLine)
            builder.Append("Content-Type: application/json" & vbNewLine)
            builder.Append("Content-Disposition: form-data" & vbNewLine)
            builder.Append(vbNewLine)
            builder.Append(postData & vbNewLine & vbNewLine)
            builder.Append("--BOUNDARY--" & vbNewLine)

        Else
            ' With a file, the JSON part is followed by a file part header, and the closing
            ' delimiter moves to postTail so it comes after the file bytes.
            builder.Append(vbNewLine & vbNewLine)
            builder.Append("--BOUNDARY" & vbNewLine)
            builder.Append("Content-Type: application/json" & vbNewLine)
            builder.Append("Content-Disposition: form-data" & vbNewLine)
            builder.Append(vbNewLine)
            builder.Append(postData & vbNewLine & vbNewLine)

            builder.Append("--BOUNDARY" & vbNewLine)
            builder.Append("Content-Type: " & documentContentType & vbNewLine)
            builder.Append("Content-Disposition: file; ")
            builder.Append("filename=""" & documentName & """; ")
            'This "documentId" is necessary when associating the document DAL in the signing tabs DAL that is sent in the request
            'Multiple documents can be uploaded at one time, the documentId differentiates them
            builder.Append("documentId=" & template.documents(0).documentId & vbNewLine)
            builder.Append(vbNewLine)

            ' The trailing delimiter is built only in this branch; the no-file branch already
            ' ended its body with the closing boundary.
            postTail.Append(vbNewLine & "--BOUNDARY--" & vbNewLine & vbNewLine)


        End If

        ' The same PATH_ENVELOPES POST as the other creators is used, but the JSON carries a
        ' templateId and template roles instead of signers.
        Dim request As HttpWebRequest = _requestHelper.InitializeRequest(PathConstants.PATH_ENVELOPES, PathConstants.METHOD_POST, builder.ToString(), postTail.ToString(), documentFileStream, PathConstants.CONTENT_TYPE_MULTIPART_FORM_DATA_BOUNDARY, PathConstants.CONTENT_TYPE_APPLICATION_XML, designatedSender)
        Dim response As HttpWebResponse = request.GetResponse()
        ' Only the envelopeId field of the reply is returned, which is the value the summary of
        ' CreateEnvelopeFromTemplate promises.
        Return _requestHelper.ParseDataFromResponse(response, "envelopeId")

    End Function

    ''' <summary>
    ''' This builds a one-document envelope with explicit signers. No bytes are included; the file
    ''' goes in the separate multipart part that carries the same documentId.
    ''' </summary>
    Private Shared Function BuildEnvelope(documentId As Long, documentName As String, emailSubject As String, emailBody As String, signers As List(Of Envelope_Signer), status As String) As Envelope

        Dim rtnValue As New Envelope
        Dim doc As New Envelope_Document
        doc.name = documentName
        doc.documentId = documentId

        rtnValue.documents = New List(Of Envelope_Document)
        rtnValue.documents.Add(doc)

        Dim recipients As New Envelope_Recipient()
        ' The caller's signers list is assigned directly, not copied, so the serialized recipients
        ' are exactly those objects.
        recipients.signers = signers
        rtnValue.recipients = recipients

        rtnValue.status = status
        rtnValue.emailSubject = emailSubject
        rtnValue.emailBlurb = emailBody

        Return rtnValue

    End Function

    Private Shared Function BuildEnvelopeMultipleDocuments(documents As List(Of JalneVan.Document), emailSubject As String, emailBody As String, signers As List(Of Envelope_Signer), status As String) As Envelope

        Dim rtnValue As New Envelope
        rtnValue.documents = New List(Of Envelope_Document)

        'Document bytes are passed in the JSON (Base64)
        For Each fbDoc As JalneVan.Document In documents

            ' Missing bytes are loaded for each document in turn, so this builder can change the
            ' passed documents by filling their BinaryData.
            If IsNothing(fbDoc.BinaryData) OrElse fbDoc.BinaryData.Length = 0 Then
                fbDoc.PopulateDocument(True)
            End If

            Dim envDoc As New Envelope_Document
            envDoc.name = fbDoc.Name & "." & fbDoc.Extension
            envDoc.documentId = fbDoc.DocumentID
            envDoc.fileextension = fbDoc.Extension
            ' The byte array goes into documentBase64, which Json.NET serializes as a Base64
            ' string, so the whole file is carried inside the JSON body.
            envDoc.documentBase64 = fbDoc.BinaryData
            rtnValue.documents.Add(envDoc)
        Next

        Dim recipients As New Envelope_Recipient()
        recipients.signers = signers
        rtnValue.recipients = recipients

        rtnValue.status = status
        rtnValue.emailSubject = emailSubject
        rtnValue.emailBlurb = emailBody

        Return rtnValue

    End Function

    Private Shared Function BuildEnvelope(documentName As String, template As Template, emailSubject As String, emailBody As String, status As String) As Envelope

        Dim rtnValue As New Envelope
        Dim doc As New Envelope_Document

        'the document name is passed without any dots
        doc.name = documentName.Replace(".", "")

        ' Only the template's first document id is used. That matches the single file part in
        ' EnvelopeFromTemplate, whose header uses the same documents(0) id.
        doc.documentId = template.documents(0).documentId
        rtnValue.documents = New List(Of Envelope_Document)
        rtnValue.documents.Add(doc)

        Dim tempRoles As New List(Of Envelope_TemplateRole)
        ' Each template signer becomes a template role with the same email, name and roleName, so
        ' the envelope fills the template's predefined roles rather than adding new signers.
        For Each Signer As TemplateSigner In template.recipients.signers

            Dim templateRole As Envelope_TemplateRole = New Envelope_TemplateRole
            templateRole.email = Signer.email
            templateRole.name = Signer.name
            templateRole.roleName = Signer.roleName

            tempRoles.Add(templateRole)
        Next

        rtnValue.templateRoles = tempRoles
        rtnValue.status = status
        rtnValue.emailSubject = emailSubject
        rtnValue.emailBlurb = emailBody

        ' The templateId comes from envelopeTemplateDefinition, not from the Template object's top
        ' level.
        rtnValue.templateId = template.envelopeTemplateDefinition.templateId

        Return rtnValue

    End Function

    Private Shared Function DocumentHasRequiredNumberOfPages(document As JalneVan.Document, template As Template) As Boolean
        ' The check looks only at the template's first document. If that entry is Nothing, the
        ' method falls through to True.
        If Not template.documents(0) Is Nothing Then
            ' IsNumeric guards the conversion: a pages value such as "3" is compared, while a
            ' non-numeric or empty value skips the check and returns True.
            If IsNumeric(template.documents(0).pages) Then
                ' A document passes when its renderable page count is at least the template's page
                ' count, so 5 pages satisfy a 3-page template and 2 pages do not.
                Return FBFunctions.GetDocumentRenderablePageCount(document) >= Convert.ToInt32(template.documents(0).pages)
            End If
        End If
        Return True
    End Function

End Class
End Namespace
