' Gives an envelope status XML document a typed form for System.Xml.Serialization.XmlSerializer.
' Deserialization starts at DocuSignEnvelopeInformation, whose single EnvelopeStatus carries the
' envelope-level values and a RecipientStatuses array. Each RecipientStatus in turn carries
' TabStatus and DocumentStatus arrays and one EsignAgreementInformation. The classes only store
' values, so the rules a maintainer must keep sit in the attributes and field initializers:
' element names follow the property names as spelled, DateTime fields default to
' DateTime.MinValue, numbers to 0, Booleans to False and strings to an empty string. An element
' missing from the input leaves that default in place and raises no error.
Namespace DocuSign.Connect

    ''' <summary>
    ''' Root type handed to XmlSerializer. Because XmlRoot gives no ElementName, the root element
    ''' must be named DocuSignEnvelopeInformation, exactly like the class, and must carry the
    ''' namespace set in XmlRoot. If either differs, Deserialize throws an InvalidOperationException
    ''' instead of returning an object, so renaming this class changes what documents it accepts.
    ''' </summary>
    <System.Serializable()> _
    <System.Xml.Serialization.XmlRoot(Namespace:="http://www.docusign.net/API/3.0")> _
    Public Class DocuSignEnvelopeInformation

        ''' <summary>
        ''' Stays Nothing when the input has no EnvelopeStatus element, so readers must check it
        ''' before walking down to the recipients.
        ''' </summary>
        Private _envelopeStatus As EnvelopeStatus

        ''' <summary>
        ''' The element name is given explicitly, so renaming the property leaves the XML name it
        ''' maps to unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("EnvelopeStatus")> _
        Public Property EnvelopeStatus() As EnvelopeStatus
            Get
                Return _envelopeStatus
            End Get
            Set(value As EnvelopeStatus)
                _envelopeStatus = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlSerializer creates this through its implicit parameterless constructor, so every field
    ''' initializer below runs first and supplies the value for any element the input leaves out.
    ''' </summary>
    <System.Serializable()> _
    Public Class EnvelopeStatus

        ''' <summary>
        ''' This field has no initializer, so unlike the string fields it stays Nothing, not an
        ''' empty array, when the RecipientStatuses wrapper element is absent; check it before
        ''' looping.
        ''' </summary>
        Private _recipientStatuses As RecipientStatus()
        ''' <summary>
        ''' Nothing on a DateTime yields DateTime.MinValue, so a missing TimeGenerated element reads
        ''' as that value rather than as a null; the other DateTime fields in these classes follow
        ''' the same rule.
        ''' </summary>
        Private _timeGenerated As DateTime = Nothing
        ''' <summary>
        ''' String fields start as an empty string, so an omitted element reads as empty rather than
        ''' Nothing, and a test against Nothing will not notice that it was missing.
        ''' </summary>
        Private _envelopeId As String = ""
        Private _subject As String = ""
        Private _userName As String = ""
        Private _email As String = ""
        Private _status As String = ""
        Private _created As DateTime = Nothing
        Private _sent As DateTime = Nothing
        Private _delivered As DateTime = Nothing
        Private _signed As DateTime = Nothing
        Private _completed As DateTime = Nothing
        Private _acStatus As String = ""
        Private _acStatusDate As DateTime = Nothing
        Private _acHolder As String = ""
        Private _acHolderEmail As String = ""
        Private _acHolderLocation As String = ""
        Private _signingLocation As String = ""
        Private _senderIpAddress As String = ""
        ''' <summary>
        ''' Boolean elements must hold xs:boolean text (true, false, 1 or 0). Any other text makes
        ''' deserialization fail, while an absent element leaves False.
        ''' </summary>
        Private _autoNavigation As Boolean = False
        Private _envelopeIdStamping As Boolean = False
        Private _authoritativeCopy As Boolean = False

        ''' <summary>
        ''' XmlArray names the wrapper element and XmlArrayItem the repeated child, so the XML nests
        ''' RecipientStatus elements inside one RecipientStatuses element. Children under any other
        ''' name are not collected into the array.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("RecipientStatuses")> _
        <System.Xml.Serialization.XmlArrayItem("RecipientStatus", GetType(RecipientStatus))> _
        Public Property RecipientStatuses() As RecipientStatus()
            Get
                Return _recipientStatuses
            End Get
            Set(value As RecipientStatus())
                _recipientStatuses = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement without a name maps to an element spelled exactly like the property, and XML
        ''' names are case-sensitive, so renaming or recasing this or any sibling property stops it
        ''' matching incoming documents. The text must be in xs:dateTime form; an empty or
        ''' differently formatted value makes deserialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElement> _
        Public Property TimeGenerated() As DateTime
            Get
                Return _timeGenerated
            End Get
            Set(value As DateTime)
                _timeGenerated = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property EnvelopeID() As String
            Get
                Return _envelopeId
            End Get
            Set(value As String)
                _envelopeId = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property [Subject]() As String
            Get
                Return _subject
            End Get
            Set(value As String)
                _subject = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property UserName() As String
            Get
                Return _userName
            End Get
            Set(value As String)
                _userName = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Email() As String
            Get
                Return _email
            End Get
            Set(value As String)
                _email = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as free text; nothing here limits it to a fixed set of values, so any comparison
        ''' depends on the exact spelling in the document.
        ''' </summary>
        <System.Xml.Serialization.XmlElement> _
        Public Property Status() As String
            Get
                Return _status
            End Get
            Set(value As String)
                _status = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Created() As DateTime
            Get
                Return _created
            End Get
            Set(value As DateTime)
                _created = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Sent() As DateTime
            Get
                Return _sent
            End Get
            Set(value As DateTime)
                _sent = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Delivered() As DateTime
            Get
                Return _delivered
            End Get
            Set(value As DateTime)
                _delivered = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Signed() As DateTime
            Get
                Return _signed
            End Get
            Set(value As DateTime)
                _signed = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Completed() As DateTime
            Get
                Return _completed
            End Get
            Set(value As DateTime)
                _completed = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property ACStatus() As String
            Get
                Return _acStatus
            End Get
            Set(value As String)
                _acStatus = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property ACStatusDate() As DateTime
            Get
                Return _acStatusDate
            End Get
            Set(value As DateTime)
                _acStatusDate = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property ACHolder() As String
            Get
                Return _acHolder
            End Get
            Set(value As String)
                _acHolder = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property ACHolderEmail() As String
            Get
                Return _acHolderEmail
            End Get
            Set(value As String)
                _acHolderEmail = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property ACHolderLocation() As String
            Get
                Return _acHolderLocation
            End Get
            Set(value As String)
                _acHolderLocation = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property SigningLocation() As String
            Get
                Return _signingLocation
            End Get
            Set(value As String)
                _signingLocation = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property SenderIPAddress() As String
            Get
                Return _senderIpAddress
            End Get
            Set(value As String)
                _senderIpAddress = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property AutoNavigation() As Boolean
            Get
                Return _autoNavigation
            End Get
            Set(value As Boolean)
                _autoNavigation = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property EnvelopeIDStamping() As Boolean
            Get
                Return _envelopeIdStamping
            End Get
            Set(value As Boolean)
                _envelopeIdStamping = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property AuthoritativeCopy() As Boolean
            Get
                Return _authoritativeCopy
            End Get
            Set(value As Boolean)
                _authoritativeCopy = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One item of EnvelopeStatus.RecipientStatuses. Like its parent, it relies on field
    ''' initializers for the values of omitted elements.
    ''' </summary>
    <System.Serializable()> _
    Public Class RecipientStatus

        Private _type As String = ""
        Private _email As String = ""
        Private _username As String = ""
        ''' <summary>
        ''' Defaults to 0 when the element is absent. The element text must be a whole number within
        ''' Integer range, or deserialization fails.
        ''' </summary>
        Private _routingOrder As Integer = 0
        Private _sent As DateTime = Nothing
        Private _delivered As DateTime = Nothing
        Private _signed As DateTime = Nothing
        Private _declineReason As String = ""
        Private _status As String = ""
        Private _recipientIPAddress As String = ""
        ''' <summary>
        ''' TabStatuses and DocumentStatuses have no initializer and stay Nothing when their wrapper
        ''' element is absent. The string fields, by contrast, start as empty strings.
        ''' </summary>
        Private _tabStatuses As TabStatus()
        Private _accountStatus As String = ""
        ''' <summary>
        ''' Created eagerly, so EsignAgreementInformation can be read without a Nothing check even
        ''' when the XML has no such element. It becomes Nothing only if a caller assigns Nothing
        ''' through the setter.
        ''' </summary>
        Private _esignAgreementInformation As New EsignAgreementInformation
        Private _recipientId As String = ""
        Private _documentStatuses As DocumentStatus()

        <System.Xml.Serialization.XmlElement> _
        Public Property Type() As String
            Get
                Return _type
            End Get
            Set(value As String)
                _type = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Email() As String
            Get
                Return _email
            End Get
            Set(value As String)
                _email = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property UserName() As String
            Get
                Return _username
            End Get
            Set(value As String)
                _username = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property RoutingOrder() As Integer
            Get
                Return _routingOrder
            End Get
            Set(value As Integer)
                _routingOrder = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Sent() As DateTime
            Get
                Return _sent
            End Get
            Set(value As DateTime)
                _sent = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Delivered() As DateTime
            Get
                Return _delivered
            End Get
            Set(value As DateTime)
                _delivered = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Signed() As DateTime
            Get
                Return _signed
            End Get
            Set(value As DateTime)
                _signed = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property DeclineReason() As String
            Get
                Return _declineReason
            End Get
            Set(value As String)
                _declineReason = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Status() As String
            Get
                Return _status
            End Get
            Set(value As String)
                _status = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property RecipientIPAddress() As String
            Get
                Return _recipientIPAddress
            End Get
            Set(value As String)
                _recipientIPAddress = value
            End Set
        End Property

        ''' <summary>
        ''' Same wrapper-and-item layout as RecipientStatuses: TabStatus elements nested inside one
        ''' TabStatuses element.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("TabStatuses")> _
        <System.Xml.Serialization.XmlArrayItem("TabStatus", GetType(TabStatus))> _
        Public Property TabStatuses() As TabStatus()
            Get
                Return _tabStatuses
            End Get
            Set(value As TabStatus())
                _tabStatuses = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property AccountStatus() As String
            Get
                Return _accountStatus
            End Get
            Set(value As String)
                _accountStatus = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property EsignAgreementInformation() As EsignAgreementInformation
            Get
                Return _esignAgreementInformation
            End Get
            Set(value As EsignAgreementInformation)
                _esignAgreementInformation = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property RecipientID() As String
            Get
                Return _recipientId
            End Get
            Set(value As String)
                _recipientId = value
            End Set
        End Property

        ''' <summary>
        ''' DocumentStatus items nested inside one DocumentStatuses wrapper; the property stays
        ''' Nothing when the wrapper is missing.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("DocumentStatuses")> _
        <System.Xml.Serialization.XmlArrayItem("DocumentStatus", GetType(DocumentStatus))> _
        Public Property DocumentStatuses() As DocumentStatus()
            Get
                Return _documentStatuses
            End Get
            Set(value As DocumentStatus())
                _documentStatuses = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Per-tab state within a RecipientStatus. Positions are Double, so fractional coordinates in
    ''' the XML are kept as sent.
    ''' </summary>
    <System.Serializable()> _
    Public Class TabStatus

        Private _tabType As String = ""
        Private _status As String = ""
        ''' <summary>
        ''' Position text must parse as an xs:double. An absent element leaves 0, which cannot be
        ''' told apart from a real zero coordinate.
        ''' </summary>
        Private _xPosition As Double = 0
        Private _yPosition As Double = 0
        Private _tabLabel As String = ""
        Private _tabName As String = ""
        ''' <summary>
        ''' DocumentID and PageNumber are Integer, so non-integer or out-of-range text fails
        ''' deserialization, and absent elements leave 0.
        ''' </summary>
        Private _documentId As Integer = 0
        Private _pageNumber As Integer = 0

        <System.Xml.Serialization.XmlElement> _
        Public Property TabType() As String
            Get
                Return _tabType
            End Get
            Set(value As String)
                _tabType = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Status() As String
            Get
                Return _status
            End Get
            Set(value As String)
                _status = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property XPosition() As Double
            Get
                Return _xPosition
            End Get
            Set(value As Double)
                _xPosition = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property YPosition() As Double
            Get
                Return _yPosition
            End Get
            Set(value As Double)
                _yPosition = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property TabLabel() As String
            Get
                Return _tabLabel
            End Get
            Set(value As String)
                _tabLabel = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property TabName() As String
            Get
                Return _tabName
            End Get
            Set(value As String)
                _tabName = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property DocumentID() As Integer
            Get
                Return _documentId
            End Get
            Set(value As Integer)
                _documentId = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property PageNumber() As Integer
            Get
                Return _pageNumber
            End Get
            Set(value As Integer)
                _pageNumber = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' RecipientStatus creates one of these up front. When the XML has no matching element, all
    ''' three members read as their defaults: two empty strings and DateTime.MinValue.
    ''' </summary>
    <System.Serializable()> _
    Public Class EsignAgreementInformation

        Private _accountEsignId As String = ""
        Private _userEsignId As String = ""
        Private _agreementDate As DateTime = Nothing

        <System.Xml.Serialization.XmlElement> _
        Public Property AccountEsignId() As String
            Get
                Return _accountEsignId
            End Get
            Set(value As String)
                _accountEsignId = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property UserEsignId() As String
            Get
                Return _userEsignId
            End Get
            Set(value As String)
                _userEsignId = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property AgreementDate() As DateTime
            Get
                Return _agreementDate
            End Get
            Set(value As DateTime)
                _agreementDate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One item of RecipientStatus.DocumentStatuses. ID and Sequence are Integer and default to 0,
    ''' so a 0 may simply mean the element was absent.
    ''' </summary>
    <System.Serializable()> _
    Public Class DocumentStatus

        Private _id As Integer = 0
        Private _name As String = ""
        Private _templateName As String = ""
        Private _sequence As Integer = 0

        <System.Xml.Serialization.XmlElement> _
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property TemplateName() As String
            Get
                Return _templateName
            End Get
            Set(value As String)
                _templateName = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement> _
        Public Property Sequence() As Integer
            Get
                Return _sequence
            End Get
            Set(value As Integer)
                _sequence = value
            End Set
        End Property
    End Class
End Namespace
