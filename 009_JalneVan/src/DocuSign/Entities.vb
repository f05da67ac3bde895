' Declares plain property-bag types whose only behavior is storing values. None carries
' serialization attributes, so any mapping that uses them goes by the property names exactly as
' written, mostly in lower camel case. Envelope ties the largest graph together: it holds lists of
' Envelope_Document and Envelope_TemplateRole plus one Envelope_Recipient. Each of that
' recipient's signers owns a Tabs object with SignHereTab and InitialHereTab lists, both built on
' TabBase. Reference members differ in how they start: Envelope_Signer, Tabs and
' TemplateCollection create their collections on construction, while the lists in Envelope,
' Envelope_Recipient, Envelope_List, MultipleEnvelopeStatuses, Group and LoginInformation start as
' Nothing and must be assigned before use. Value-type fields initialized with Nothing hold 0 or
' False.
Namespace DocuSign

    ''' <summary>
    ''' Wraps a single ReturnURLRequest. The field starts as Nothing, so returnUrlRequest must be
    ''' assigned before its returnUrl can be reached through it.
    ''' </summary>
    Public Class EmbeddedSigning

#Region "Private Members"
        Private m_returnUrlRequest As ReturnURLRequest
#End Region

#Region "Properties"
        Public Property returnUrlRequest() As ReturnURLRequest
            Get
                Return m_returnUrlRequest
            End Get
            Set(ByVal value As ReturnURLRequest)
                m_returnUrlRequest = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Holds one string that starts empty; its content is not checked here.
    ''' </summary>
    Public Class ReturnURLRequest
#Region "Private Members"
        Private m_returnUrl As String = ""
#End Region

#Region "Properties"

        Public Property returnUrl() As String
            Get
                Return m_returnUrl
            End Get
            Set(ByVal Value As String)
                m_returnUrl = Value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Carries only a url string, starting empty.
    ''' </summary>
    Public Class EmbeddedSending_Result
#Region "Private Members"
        Private m_url As String = ""
#End Region

#Region "Properties"
        Public Property url() As String
            Get
                Return m_url
            End Get
            Set(ByVal Value As String)
                m_url = Value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Repeats EmbeddedSending_Result's url and adds envelope id and status fields. The two classes
    ''' share no base type, so code written for one does not accept the other.
    ''' </summary>
    Public Class CreateEnvelope_GetEmbeddedSendingUrl_Result
#Region "Private Members"
        Private m_url As String = ""
        Private m_envelopeId As String = ""
        ''' <summary>
        ''' Kept as text, not DateTime, so a caller needing a date must parse it and handle the
        ''' empty default first.
        ''' </summary>
        Private m_statusDateTime As String = ""
        Private m_status As String = ""
#End Region

#Region "Properties"
        Public Property url() As String
            Get
                Return m_url
            End Get
            Set(ByVal Value As String)
                m_url = Value
            End Set
        End Property

        Public Property envelopeId() As String
            Get
                Return m_envelopeId
            End Get
            Set(ByVal Value As String)
                m_envelopeId = Value
            End Set
        End Property

        Public Property statusDateTime() As String
            Get
                Return m_statusDateTime
            End Get
            Set(ByVal value As String)
                m_statusDateTime = value
            End Set
        End Property

        Public Property status() As String
            Get
                Return m_status
            End Get
            Set(ByVal value As String)
                m_status = value
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' Carries only an envelope id, which starts as an empty string.
    ''' </summary>
    Public Class AddDocumentToEnvelope
#Region "Private Members"
        Private m_envelopeId As String = ""
#End Region

#Region "Properties"
        Public Property envelopeId() As String
            Get
                Return m_envelopeId
            End Get
            Set(ByVal value As String)
                m_envelopeId = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' The three strings default to empty, while documents, recipients and templateRoles start as
    ''' Nothing. Create those lists and the Envelope_Recipient before adding to them, or a
    ''' NullReferenceException follows.
    ''' </summary>
    Public Class Envelope
#Region "Private Members"

        Private m_status As String = ""
        Private m_emailSubject As String = ""
        Private m_emailBlurb As String = ""
        Private m_documents As List(Of Envelope_Document)
        Private m_recipients As Envelope_Recipient
        ''' <summary>
        ''' templateId sits beside documents and templateRoles, and no code in this class ties them
        ''' together or requires only one to be filled.
        ''' </summary>
        Private m_templateId As String = ""
        Private m_templateRoles As List(Of Envelope_TemplateRole)
        Private m_envelopeId As String = ""

#End Region

#Region "Properties"

        Public Property status() As String
            Get
                Return m_status
            End Get
            Set(ByVal value As String)
                m_status = value
            End Set
        End Property

        Public Property emailSubject() As String
            Get
                Return m_emailSubject
            End Get
            Set(ByVal value As String)
                m_emailSubject = value
            End Set
        End Property

        Public Property emailBlurb() As String
            Get
                Return m_emailBlurb
            End Get
            Set(ByVal value As String)
                m_emailBlurb = value
            End Set
        End Property

        Public Property documents() As List(Of Envelope_Document)
            Get
                Return m_documents
            End Get
            Set(ByVal value As List(Of Envelope_Document))
                m_documents = value
            End Set
        End Property

        Public Property recipients() As Envelope_Recipient
            Get
                Return m_recipients
            End Get
            Set(ByVal value As Envelope_Recipient)
                m_recipients = value
            End Set
        End Property

        Public Property templateId() As String
            Get
                Return m_templateId
            End Get
            Set(ByVal value As String)
                m_templateId = value
            End Set
        End Property

        Public Property templateRoles() As List(Of Envelope_TemplateRole)
            Get
                Return m_templateRoles
            End Get
            Set(ByVal value As List(Of Envelope_TemplateRole))
                m_templateRoles = value
            End Set
        End Property

        Public Property envelopeId() As String
            Get
                Return m_envelopeId
            End Get
            Set(ByVal value As String)
                m_envelopeId = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' One document entry for Envelope.documents.
    ''' </summary>
    Public Class Envelope_Document

#Region "Private Members"
        Private m_name As String = ""
        ''' <summary>
        ''' Nothing on a Long yields 0, so an unassigned documentId is 0 and cannot be told apart
        ''' from an explicit 0.
        ''' </summary>
        Private m_documentId As Long = Nothing
        Private m_fileextension As String = ""
        ''' <summary>
        ''' Despite the name, this holds raw bytes, and no Base64 encoding happens in this class.
        ''' Any Base64 text form comes from whatever converts the object; the field starts as
        ''' Nothing.
        ''' </summary>
        Private m_documentBase64 As Byte()
#End Region

#Region "Properties"
        Public Property name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property documentId() As Long
            Get
                Return m_documentId
            End Get
            Set(ByVal value As Long)
                m_documentId = value
            End Set
        End Property

        Public Property fileextension() As String
            Get
                Return m_fileextension
            End Get
            Set(ByVal value As String)
                m_fileextension = value
            End Set
        End Property

        Public Property documentBase64() As Byte()
            Get
                Return m_documentBase64
            End Get
            Set(ByVal value As Byte())
                m_documentBase64 = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Holds the signer list for an Envelope.
    ''' </summary>
    Public Class Envelope_Recipient


#Region "Private Members"
        Private m_signers As List(Of Envelope_Signer)
        ''' <summary>
        ''' recipientCount is stored on its own and defaults to 0. Assigning signers does not update
        ''' it, so a caller relying on it must set it to match, for example 2 after adding two
        ''' signers.
        ''' </summary>
        Private m_recipientCount As Integer = Nothing
#End Region

#Region "Properties"
        Public Property signers() As List(Of Envelope_Signer)
            Get
                Return m_signers
            End Get
            Set(ByVal value As List(Of Envelope_Signer))
                m_signers = value
            End Set
        End Property

        Public Property recipientCount() As Integer
            Get
                Return m_recipientCount
            End Get
            Set(ByVal value As Integer)
                m_recipientCount = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Per-signer data, including placement tabs and routing order.
    ''' </summary>
    Public Class Envelope_Signer
#Region "Private Members"
        Private m_email As String = ""
        Private m_name As String = ""
        ''' <summary>
        ''' Long initialized with Nothing, so an unassigned recipientId is 0.
        ''' </summary>
        Private m_recipientId As Long = Nothing
        Private m_tabs As Tabs
        ''' <summary>
        ''' Integer initialized with Nothing, so routingOrder starts at 0.
        ''' </summary>
        Private m_routingOrder As Integer = Nothing
#End Region

        ''' <summary>
        ''' The constructor creates a Tabs instance whose two lists are also created on
        ''' construction, so a new signer can take tabs through tabs.SignHereTabs.Add with no
        ''' Nothing checks. Assigning Nothing to tabs afterwards removes that guarantee.
        ''' </summary>
        Public Sub New()
            m_tabs = New Tabs()
        End Sub

#Region "Properties"
        Public Property email() As String
            Get
                Return m_email
            End Get
            Set(ByVal value As String)
                m_email = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property recipientId() As Long
            Get
                Return m_recipientId
            End Get
            Set(ByVal value As Long)
                m_recipientId = value
            End Set
        End Property

        Public Property tabs() As Tabs
            Get
                Return m_tabs
            End Get
            Set(ByVal value As Tabs)
                m_tabs = value
            End Set
        End Property

        Public Property routingOrder() As Integer
            Get
                Return m_routingOrder
            End Get
            Set(ByVal value As Integer)
                m_routingOrder = value
            End Set
        End Property

        Public Property status() As String
            Get
                Return m_status
            End Get
            Set(ByVal value As String)
                m_status = value
            End Set
        End Property

        ''' <summary>
        ''' signedDateTime and deliveredDateTime are text rather than DateTime, so callers parse
        ''' them and must allow for the empty default.
        ''' </summary>
        Public Property signedDateTime() As String
            Get
                Return m_signedDateTime
            End Get
            Set(ByVal value As String)
                m_signedDateTime = value
            End Set
        End Property

        Public Property deliveredDateTime() As String
            Get
                Return m_deliveredDateTime
            End Get
            Set(ByVal value As String)
                m_deliveredDateTime = value
            End Set
        End Property

        Public Property role() As String
            Get
                Return m_role
            End Get
            Set(ByVal value As String)
                m_role = value
            End Set
        End Property

#End Region
        ''' <summary>
        ''' These fields sit after the properties but are still set to empty strings on
        ''' construction, because VB runs instance field initializers before the constructor body
        ''' wherever they are declared.
        ''' </summary>
        Private m_status As String = ""
        Private m_signedDateTime As String = ""
        Private m_deliveredDateTime As String = ""
        Private m_role As String = ""
    End Class

    ''' <summary>
    ''' Has the same email and name pair as Envelope_Signer plus a roleName, but no tabs, recipient
    ''' id or routing order; the two classes share no base type.
    ''' </summary>
    Public Class Envelope_TemplateRole
#Region "Private Members"
        Private m_email As String = ""
        Private m_name As String = ""
        Private m_roleName As String = ""
#End Region

#Region "Properties"
        Public Property email() As String
            Get
                Return m_email
            End Get
            Set(ByVal value As String)
                m_email = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property roleName() As String
            Get
                Return m_roleName
            End Get
            Set(ByVal value As String)
                m_roleName = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' status is fixed to the literal voided and has no setter, so every instance reports that
    ''' value and only voidedReason varies.
    ''' </summary>
    Public Class EnvelopeToVoid
#Region "Private Members"
        Private m_status As String = "voided"
        Private m_reason As String = ""
#End Region

#Region "Properties"
        Public ReadOnly Property status() As String
            Get
                Return m_status
            End Get
        End Property

        Public Property voidedReason() As String
            Get
                Return m_reason
            End Get
            Set(ByVal value As String)
                m_reason = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' The id list starts as Nothing and must be assigned before adding ids.
    ''' </summary>
    Public Class Envelope_List
#Region "Private Members"
        Private m_envelopeIds As List(Of String)
#End Region

#Region "Properties"
        Public Property envelopeIds() As List(Of String)
            Get
                Return m_envelopeIds
            End Get
            Set(ByVal value As List(Of String))
                m_envelopeIds = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Paging counts and positions are strings, so arithmetic on them needs parsing, and the empty
    ''' defaults must be handled first; for example, Integer.Parse on an unassigned resultSetSize
    ''' throws a FormatException, while Integer.TryParse returns False.
    ''' </summary>
    Public Class MultipleEnvelopeStatuses
#Region "Private Members"
        Private m_resultSetSize As String = ""
        Private m_totalSetSize As String = ""
        Private m_startPosition As String = ""
        Private m_endPosition As String = ""
        ''' <summary>
        ''' nextUri and previousUri default to empty, so when they are left unassigned, test for an
        ''' empty string rather than Nothing.
        ''' </summary>
        Private m_nextUri As String = ""
        Private m_previousUri As String = ""
        ''' <summary>
        ''' Starts as Nothing, unlike the string members, so check it before iterating.
        ''' </summary>
        Private m_envelopes As List(Of MultipleEnvelopeStatuses_Envelope)
#End Region

#Region "Properties"
        Public Property resultSetSize() As String
            Get
                Return m_resultSetSize
            End Get
            Set(ByVal value As String)
                m_resultSetSize = value
            End Set
        End Property

        Public Property totalSetSize() As String
            Get
                Return m_totalSetSize
            End Get
            Set(ByVal value As String)
                m_totalSetSize = value
            End Set
        End Property

        Public Property startPosition() As String
            Get
                Return m_startPosition
            End Get
            Set(ByVal value As String)
                m_startPosition = value
            End Set
        End Property

        Public Property endPosition() As String
            Get
                Return m_endPosition
            End Get
            Set(ByVal value As String)
                m_endPosition = value
            End Set
        End Property

        Public Property nextUri() As String
            Get
                Return m_nextUri
            End Get
            Set(ByVal value As String)
                m_nextUri = value
            End Set
        End Property

        Public Property previousUri() As String
            Get
                Return m_previousUri
            End Get
            Set(ByVal value As String)
                m_previousUri = value
            End Set
        End Property

        Public Property envelopes() As List(Of MultipleEnvelopeStatuses_Envelope)
            Get
                Return m_envelopes
            End Get
            Set(ByVal value As List(Of MultipleEnvelopeStatuses_Envelope))
                m_envelopes = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Every member, including statusChangedDateTime, is text that defaults to an empty string, and
    ''' none is parsed here.
    ''' </summary>
    Public Class MultipleEnvelopeStatuses_Envelope
#Region "Private Members"
        Private m_status As String = ""
        Private m_documentsUri As String = ""
        Private m_recipientsUri As String = ""
        Private m_envelopeUri As String = ""
        Private m_envelopeId As String = ""
        Private m_customFieldsUri As String = ""
        Private m_notificationUri As String = ""
        Private m_statusChangedDateTime As String = ""
        Private m_documentsCombinedUri As String = ""
        Private m_certificateUri As String = ""
        Private m_templatesUri As String = ""
#End Region

#Region "Properties"
        Public Property status() As String
            Get
                Return m_status
            End Get
            Set(ByVal value As String)
                m_status = value
            End Set
        End Property

        Public Property documentsUri() As String
            Get
                Return m_documentsUri
            End Get
            Set(ByVal value As String)
                m_documentsUri = value
            End Set
        End Property

        Public Property recipientsUri() As String
            Get
                Return m_recipientsUri
            End Get
            Set(ByVal value As String)
                m_recipientsUri = value
            End Set
        End Property

        Public Property envelopeUri() As String
            Get
                Return m_envelopeUri
            End Get
            Set(ByVal value As String)
                m_envelopeUri = value
            End Set
        End Property

        Public Property envelopeId() As String
            Get
                Return m_envelopeId
            End Get
            Set(ByVal value As String)
                m_envelopeId = value
            End Set
        End Property

        Public Property customFieldsUri() As String
            Get
                Return m_customFieldsUri
            End Get
            Set(ByVal value As String)
                m_customFieldsUri = value
            End Set
        End Property

        Public Property notificationUri() As String
            Get
                Return m_notificationUri
            End Get
            Set(ByVal value As String)
                m_notificationUri = value
            End Set
        End Property

        Public Property statusChangedDateTime() As String
            Get
                Return m_statusChangedDateTime
            End Get
            Set(ByVal value As String)
                m_statusChangedDateTime = value
            End Set
        End Property

        Public Property documentsCombinedUri() As String
            Get
                Return m_documentsCombinedUri
            End Get
            Set(ByVal value As String)
                m_documentsCombinedUri = value
            End Set
        End Property

        Public Property certificateUri() As String
            Get
                Return m_certificateUri
            End Get
            Set(ByVal value As String)
                m_certificateUri = value
            End Set
        End Property

        Public Property templatesUri() As String
            Get
                Return m_templatesUri
            End Get
            Set(ByVal value As String)
                m_templatesUri = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' errorCode is a string, so codes are compared as text, not as numbers.
    ''' </summary>
    Public Class ErrorDetail
#Region "Private Members"
        Private m_errorCode As String = ""
        Private m_message As String = ""
#End Region

#Region "Properties"
        Public Property errorCode() As String
            Get
                Return m_errorCode
            End Get
            Set(ByVal value As String)
                m_errorCode = value
            End Set
        End Property

        Public Property message() As String
            Get
                Return m_message
            End Get
            Set(ByVal value As String)
                m_message = value
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' errorDetails starts as Nothing while the id and name strings start empty, so test the list
    ''' separately from the strings.
    ''' </summary>
    Public Class Group
#Region "Private Members"
        Private m_errorDetails As List(Of ErrorDetail)
        Private m_groupId As String = ""
        Private m_groupName As String = ""
        Private m_groupType As String = ""
        Private m_permissionProfileId As String = ""
#End Region

#Region "Properties"
        Public Property errorDetails() As List(Of ErrorDetail)
            Get
                Return m_errorDetails
            End Get
            Set(ByVal value As List(Of ErrorDetail))
                m_errorDetails = value
            End Set
        End Property

        Public Property groupId() As String
            Get
                Return m_groupId
            End Get
            Set(ByVal value As String)
                m_groupId = value
            End Set
        End Property

        Public Property groupName() As String
            Get
                Return m_groupName
            End Get
            Set(ByVal value As String)
                m_groupName = value
            End Set
        End Property

        Public Property groupType() As String
            Get
                Return m_groupType
            End Get
            Set(ByVal value As String)
                m_groupType = value
            End Set
        End Property

        Public Property permissionProfileId() As String
            Get
                Return m_permissionProfileId
            End Get
            Set(ByVal value As String)
                m_permissionProfileId = value
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' The account list starts as Nothing and must be checked or assigned before iterating.
    ''' </summary>
    Public Class LoginInformation
#Region "Private Members"
        Private m_loginAccounts As List(Of LoginAccount)
#End Region

#Region "Properties"
        Public Property loginAccounts() As List(Of LoginAccount)
            Get
                Return m_loginAccounts
            End Get
            Set(ByVal value As List(Of LoginAccount))
                m_loginAccounts = value
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' isDefault defaults to False. Nothing here ensures that exactly one account in a
    ''' LoginInformation list has it set, so a caller picking the default must cope with none or
    ''' several.
    ''' </summary>
    Public Class LoginAccount
#Region "Private Members"
        Private m_accountId As String = ""
        Private m_baseUrl As String = ""
        Private m_email As String = ""
        Private m_isDefault As Boolean = False
        Private m_name As String = ""
        Private m_siteDescription As String = ""
        Private m_userId As String = ""
        Private m_userName As String = ""
#End Region

#Region "Properties"
        Public Property accountId() As String
            Get
                Return m_accountId
            End Get
            Set(ByVal value As String)
                m_accountId = value
            End Set
        End Property

        Public Property baseUrl() As String
            Get
                Return m_baseUrl
            End Get
            Set(ByVal value As String)
                m_baseUrl = value
            End Set
        End Property

        Public Property email() As String
            Get
                Return m_email
            End Get
            Set(ByVal value As String)
                m_email = value
            End Set
        End Property

        Public Property isDefault() As Boolean
            Get
                Return m_isDefault
            End Get
            Set(ByVal value As Boolean)
                m_isDefault = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property siteDescription() As String
            Get
                Return m_siteDescription
            End Get
            Set(ByVal value As String)
                m_siteDescription = value
            End Set
        End Property

        Public Property userId() As String
            Get
                Return m_userId
            End Get
            Set(ByVal value As String)
                m_userId = value
            End Set
        End Property

        Public Property userName() As String
            Get
                Return m_userName
            End Get
            Set(ByVal value As String)
                m_userName = value
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' Has no fields or properties, so an instance carries no data of its own.
    ''' </summary>
    Public Class Notification
#Region "Private Members"
#End Region

#Region "Properties"
#End Region

    End Class

    ''' <summary>
    ''' The enable flag defaults to False. The delay and frequency are strings, not numbers, so any
    ''' numeric reading of them happens wherever they are consumed.
    ''' </summary>
    Public Class Reminders

#Region "Private Members"
        Private m_reminderEnabled As Boolean = False
        Private m_reminderDelay As String = ""
        Private m_reminderFrequency As String = ""
#End Region

#Region "Properties"
        Public Property reminderEnabled() As Boolean
            Get
                Return m_reminderEnabled
            End Get
            Set(ByVal value As Boolean)
                m_reminderEnabled = value
            End Set
        End Property

        Public Property reminderDelay() As String
            Get
                Return m_reminderDelay
            End Get
            Set(ByVal value As String)
                m_reminderDelay = value
            End Set
        End Property


        Public Property reminderFrequency() As String
            Get
                Return m_reminderFrequency
            End Get
            Set(ByVal value As String)
                m_reminderFrequency = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Same shape as Reminders: an enable flag that defaults to False plus two text values,
    ''' expireAfter and expireWarn, that are not parsed here.
    ''' </summary>
    Public Class Expirations
#Region "Private Members"
        Private m_expireEnabled As Boolean = False
        Private m_expireAfter As String = ""
        Private m_expireWarn As String = ""
#End Region

#Region "Properties"
        Public Property expireEnabled() As Boolean
            Get
                Return m_expireEnabled
            End Get
            Set(ByVal value As Boolean)
                m_expireEnabled = value
            End Set
        End Property

        Public Property expireAfter() As String
            Get
                Return m_expireAfter
            End Get
            Set(ByVal value As String)
                m_expireAfter = value
            End Set
        End Property

        Public Property expireWarn() As String
            Get
                Return m_expireWarn
            End Get
            Set(ByVal value As String)
                m_expireWarn = value
            End Set
        End Property


#End Region

    End Class

    ''' <summary>
    ''' Unlike the other types with members, these are public fields, not properties, so code that
    ''' reflects over properties alone will not see them. Both lists are created on construction and
    ''' can be added to at once.
    ''' </summary>
    Public Class Tabs
        Public SignHereTabs As New List(Of SignHereTab)
        Public InitialHereTabs As New List(Of InitialHereTab)
    End Class

    ''' <summary>
    ''' Shared members of SignHereTab and InitialHereTab. The Long fields start at 0 through
    ''' Nothing, so an unplaced tab sits at document 0, page 0, position (0, 0) and recipient 0.
    ''' </summary>
    Public Class TabBase
        Private _documentId As Long = Nothing
        Private _pageNumber As Long = Nothing
        Private _recipientId As Long = Nothing
        ''' <summary>
        ''' Positions are whole numbers here, unlike the Double positions of the Connect TabStatus,
        ''' so a fractional coordinate must be converted before it can be stored.
        ''' </summary>
        Private _xPosition As Long = Nothing
        Private _yPosition As Long = Nothing

        'Strings can be left as is, they are nullable
        Private _name As String = ""
        Private _tabLabel As String = ""

        'Optional flag.  Usually this is false.
        Private _optional As Boolean = False
        ''' <summary>
        ''' Also starts at 0 through Nothing; it is the only floating-point member of TabBase.
        ''' </summary>
        Private _scaleValue As Double = Nothing
        Private _tabId As String = ""

#Region "Properties"
        Public Property DocumentId() As Long
            Get
                Return _documentId
            End Get

            Set(ByVal Value As Long)
                _documentId = Value
            End Set
        End Property

        Public Property PageNumber() As Long
            Get
                Return _pageNumber
            End Get

            Set(ByVal Value As Long)
                _pageNumber = Value
            End Set
        End Property

        Public Property RecipientId() As Long
            Get
                Return _recipientId
            End Get

            Set(ByVal Value As Long)
                _recipientId = Value
            End Set
        End Property

        Public Property XPosition() As Long
            Get
                Return _xPosition
            End Get

            Set(ByVal Value As Long)
                _xPosition = Value
            End Set
        End Property

        Public Property YPosition() As Long
            Get
                Return _yPosition
            End Get

            Set(ByVal Value As Long)
                _yPosition = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _name
            End Get

            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        Public Property TabLabel() As String
            Get
                Return _tabLabel
            End Get

            Set(ByVal Value As String)
                _tabLabel = Value
            End Set
        End Property

        Public Property [Optional]() As Boolean
            Get
                Return _optional
            End Get

            Set(ByVal Value As Boolean)
                _optional = Value
            End Set
        End Property

        Public Property ScaleValue() As Double
            Get
                Return _scaleValue
            End Get

            Set(ByVal Value As Double)
                _scaleValue = Value
            End Set
        End Property

        Public Property TabId() As String
            Get
                Return _tabId
            End Get

            Set(ByVal Value As String)
                _tabId = Value
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Adds nothing to TabBase; its only effect is letting Tabs keep sign-here and initial-here
    ''' entries in separate, type-checked lists.
    ''' </summary>
    Public Class SignHereTab
        Inherits TabBase
    End Class

    ''' <summary>
    ''' Same members as SignHereTab; only the type differs, which is what places an instance in
    ''' InitialHereTabs and not in SignHereTabs.
    ''' </summary>
    Public Class InitialHereTab
        Inherits TabBase

    End Class

    ''' <summary>
    ''' Has the same paging strings as MultipleEnvelopeStatuses, but its folders and
    ''' envelopeTemplates lists are created on construction, so they read as empty rather than
    ''' Nothing when never assigned.
    ''' </summary>
    Public Class TemplateCollection
#Region "Private Members"
        Private m_resultSetSize As String = ""
        Private m_startPosition As String = ""
        Private m_endPosition As String = ""
        Private m_totalSetSize As String = ""
        Private m_nextUri As String = ""
        Private m_previousUri As String = ""
        Private m_folders As New List(Of TemplateFolder)
        Private m_envelopeTemplates As New List(Of EnvelopeTemplate)
#End Region

#Region "Properties"
        Public Property resultSetSize() As String
            Get
                Return m_resultSetSize
            End Get
            Set(ByVal value As String)
                m_resultSetSize = value
            End Set
        End Property

        Public Property startPosition() As String
            Get
                Return m_startPosition
            End Get
            Set(ByVal value As String)
                m_startPosition = value
            End Set
        End Property

        Public Property endPosition() As String
            Get
                Return m_endPosition
            End Get
            Set(ByVal value As String)
                m_endPosition = value
            End Set
        End Property

        Public Property totalSetSize() As String
            Get
                Return m_totalSetSize
            End Get
            Set(ByVal value As String)
                m_totalSetSize = value
            End Set
        End Property

        Public Property nextUri() As String
            Get
                Return m_nextUri
            End Get
            Set(ByVal value As String)
                m_nextUri = value
            End Set
        End Property

        Public Property previousUri() As String
            Get
                Return m_previousUri
            End Get
            Set(ByVal value As String)
                m_previousUri = value
            End Set
        End Property

        Public Property folders() As List(Of TemplateFolder)
            Get
                Return m_folders
            End Get
            Set(ByVal value As List(Of TemplateFolder))
                m_folders = value
            End Set
        End Property

        Public Property envelopeTemplates() As List(Of EnvelopeTemplate)
            Get
                Return m_envelopeTemplates
            End Get
            Set(ByVal value As List(Of EnvelopeTemplate))
                m_envelopeTemplates = value
            End Set
        End Property
#End Region

    End Class

End Namespace
