' Plain data classes in the DocuSign namespace: signing groups and their users, account login
' values, designated senders, envelope audit events and document content. None derives from Base,
' so none has a sync flag or collection wiring. Each is a set of get/set properties over private
' fields, with defaults given at declaration and, in several classes, repeated in the constructor.
' An AuditEventsModel owns an AuditEventCollection and an Envelope_Recipient. The collection holds
' AuditEvent objects, each a list of EventField name/value pairs, and EventField rewrites a few
' known words into readable text as values are set.
Namespace DocuSign
Public Class SigningGroupCollection
    ''' <summary>
    ''' Created together with the collection, so groups can be added without first assigning a list.
    ''' The setter can replace the list, including with Nothing.
    ''' </summary>
    Private m_groups As New List(Of SigningGroup)
    Public Property groups() As List(Of SigningGroup)
        Get
            Return Me.m_groups
        End Get
        Set(ByVal value As List(Of SigningGroup))
            Me.m_groups = value
        End Set
    End Property
End Class

Public Class SigningGroup
    Private m_signingGroupId As String = String.Empty
    Private m_groupName As String = String.Empty
    Private m_groupType As String = String.Empty
    Private m_groupEmail As String = String.Empty
    ''' <summary>
    ''' Created and modified values are kept as strings, not parsed into dates, so any format is
    ''' stored unchanged.
    ''' </summary>
    Private m_created As String = String.Empty
    Private m_createdBy As String = String.Empty
    Private m_modified As String = String.Empty
    Private m_modifiedBy As String = String.Empty

#Region "Properties"
    ''' <summary>
    ''' These lower-camel property names are the public member names. Renaming them changes the
    ''' shape any name-based serializer would see.
    ''' </summary>
    Public Property signingGroupId() As String
        Get
            Return Me.m_signingGroupId
        End Get
        Set(ByVal value As String)
            Me.m_signingGroupId = value
        End Set
    End Property

    Public Property groupName() As String
        Get
            Return Me.m_groupName
        End Get
        Set(ByVal value As String)
            Me.m_groupName = value
        End Set
    End Property

    Public Property groupType() As String
        Get
            Return Me.m_groupType
        End Get
        Set(ByVal value As String)
            Me.m_groupType = value
        End Set
    End Property

    Public Property groupEmail() As String
        Get
            Return Me.m_groupEmail
        End Get
        Set(ByVal value As String)
            Me.m_groupEmail = value
        End Set
    End Property

    Public Property created() As String
        Get
            Return Me.m_created
        End Get
        Set(ByVal value As String)
            Me.m_created = value
        End Set
    End Property

    Public Property createdBy() As String
        Get
            Return Me.m_createdBy
        End Get
        Set(ByVal value As String)
            Me.m_createdBy = value
        End Set
    End Property

    Public Property modified() As String
        Get
            Return Me.m_modified
        End Get
        Set(ByVal value As String)
            Me.m_modified = value
        End Set
    End Property

    Public Property modifiedBy() As String
        Get
            Return Me.m_modifiedBy
        End Get
        Set(ByVal value As String)
            Me.m_modifiedBy = value
        End Set
    End Property
#End Region

End Class

Public Class SigningGroupUser
    Private m_userName As String = ""
    Private m_email As String = ""

    ''' <summary>
    ''' Repeats the declared defaults, leaving both values as empty strings.
    ''' </summary>
    Public Sub New()
        Me.m_userName = ""
        Me.m_email = ""
    End Sub

#Region "Properties"
    Public Property userName() As String
        Get
            Return Me.m_userName
        End Get
        Set(ByVal value As String)
            Me.m_userName = value
        End Set
    End Property

    Public Property email() As String
        Get
            Return Me.m_email
        End Get
        Set(ByVal value As String)
            Me.m_email = value
        End Set
    End Property
#End Region

End Class

''' <summary>
''' Holds account login values exactly as assigned. The constructor resets them to empty strings and
''' False, matching their declarations.
''' </summary>
Public Class AccountInfo
    Dim _email As String = ""
    Dim _password As String = ""
    Dim _intKey As String = ""
    Dim _demoAccount As Boolean = False
    Dim _baseURL As String = ""

#Region "Properties"
    Public Property Email() As String
        Get
            Return Me._email
        End Get
        Set(ByVal value As String)
            Me._email = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return Me._password
        End Get
        Set(ByVal value As String)
            Me._password = value
        End Set
    End Property

    Public Property IntegratorKey() As String
        Get
            Return Me._intKey
        End Get
        Set(ByVal value As String)
            Me._intKey = value
        End Set
    End Property

    Public Property DemoAccount() As Boolean
        Get
            Return Me._demoAccount
        End Get
        Set(ByVal value As Boolean)
            Me._demoAccount = value
        End Set
    End Property

    Public Property BaseURL() As String
        Get
            Return Me._baseURL
        End Get
        Set(ByVal value As String)
            Me._baseURL = value
        End Set
    End Property
#End Region

    Public Sub New()
        Me._email = ""
        Me._password = ""
        Me._intKey = ""
        Me._demoAccount = False
        Me._baseURL = ""

    End Sub
End Class

''' <summary>
''' Links an integration, an integration resource and a user ID with a DocuSign email, an FBUserName
''' and a DocuSign user name. IDs start at 0 and strings start empty.
''' </summary>
Public Class DesignatedSender
    Dim m_integrationId As Long = 0
    Dim m_integrationResourceId As Long = 0
    Dim m_userId As Long = 0
    Dim m_docusignEmail As String = ""
    Dim m_fbUserName As String = ""
    Dim m_docuSignUserName As String = ""

    Public Sub New()
        Me.m_integrationId = 0
        Me.m_integrationResourceId = 0
        Me.m_userId = 0
        Me.m_docusignEmail = ""
        Me.m_fbUserName = ""
        Me.m_docuSignUserName = ""
    End Sub

    Public Property IntegrationID() As Long
        Get
            Return Me.m_integrationId
        End Get
        Set(ByVal value As Long)
            Me.m_integrationId = value
        End Set
    End Property

    Public Property IntegrationResourceID() As Long
        Get
            Return Me.m_integrationResourceId
        End Get
        Set(ByVal value As Long)
            Me.m_integrationResourceId = value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            Return Me.m_userId
        End Get
        Set(ByVal value As Long)
            Me.m_userId = value
        End Set
    End Property

    Public Property DocuSignEmail() As String
        Get
            Return Me.m_docusignEmail
        End Get
        Set(ByVal value As String)
            Me.m_docusignEmail = value
        End Set
    End Property

    Public Property FBUserName() As String
        Get
            Return Me.m_fbUserName
        End Get
        Set(ByVal value As String)
            Me.m_fbUserName = value
        End Set
    End Property

    Public Property DocuSignUserName() As String
        Get
            Return Me.m_docuSignUserName
        End Get
        Set(ByVal value As String)
            Me.m_docuSignUserName = value
        End Set
    End Property

End Class

Public Class AuditEventsModel
    Private _envelopeId As String = ""
    ''' <summary>
    ''' Declared as Nothing but replaced with empty objects in the constructor, so a new model never
    ''' exposes Nothing here unless a caller assigns it.
    ''' </summary>
    Private _auditEventCollection As AuditEventCollection = Nothing
    Private _recipients As Envelope_Recipient = Nothing
    Private _status As String = ""
    Private _sender As String = ""
    Private _imported As Boolean = False
    Private _errorMessage As String = ""
    Private _error As Boolean = False

#Region "Properties"
    Public Property EnvelopeID() As String
        Get
            Return Me._envelopeId
        End Get
        Set(ByVal value As String)
            Me._envelopeId = value
        End Set
    End Property

    Public Property AuditEventCollection() As AuditEventCollection
        Get
            Return Me._auditEventCollection
        End Get
        Set(ByVal value As AuditEventCollection)
            Me._auditEventCollection = value
        End Set
    End Property

    Public Property Recipients() As Envelope_Recipient
        Get
            Return Me._recipients
        End Get
        Set(ByVal value As Envelope_Recipient)
            Me._recipients = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return Me._status
        End Get
        Set(ByVal value As String)
            Me._status = value
        End Set
    End Property

    Public Property Sender() As String
        Get
            Return Me._sender
        End Get
        Set(ByVal value As String)
            Me._sender = value
        End Set
    End Property

    Public Property Imported() As Boolean
        Get
            Return Me._imported
        End Get
        Set(ByVal value As Boolean)
            Me._imported = value
        End Set
    End Property

    Public Property ErrorMessage() As String
        Get
            Return Me._errorMessage
        End Get
        Set(ByVal value As String)
            Me._errorMessage = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets let the property be named Error, which is a Visual Basic keyword.
    ''' </summary>
    Public Property [Error]() As Boolean
        Get
            Return Me._error
        End Get
        Set(ByVal value As Boolean)
            Me._error = value
        End Set
    End Property
#End Region

    Public Sub New()
        Me._envelopeId = ""
        ' A new AuditEventCollection leaves its own auditEvents list as Nothing, so a caller must
        ' assign a list before adding events.
        Me._auditEventCollection = New AuditEventCollection

        Me._sender = ""
        Me._recipients = New Envelope_Recipient
        Me._status = ""
        Me._imported = False
        Me._errorMessage = ""
        Me._error = False
    End Sub
End Class

Public Class AuditEvent
    ''' <summary>
    ''' No list is created in the constructor, so eventFields is Nothing until assigned.
    ''' </summary>
    Private m_eventFields As List(Of EventField)
    Public Sub New()
    End Sub
#Region "Properties"
    Public Property eventFields() As List(Of EventField)
        Get
            Return Me.m_eventFields
        End Get
        Set(ByVal value As List(Of EventField))
            Me.m_eventFields = value
        End Set
    End Property
#End Region

End Class

Public Class AuditEventCollection
    ''' <summary>
    ''' The empty constructor leaves this as Nothing, so callers supply the list.
    ''' </summary>
    Private m_AuditEvents As List(Of AuditEvent)
    Public Sub New()
    End Sub
#Region "Properties"
    Public Property auditEvents() As List(Of AuditEvent)
        Get
            Return Me.m_AuditEvents
        End Get
        Set(ByVal value As List(Of AuditEvent))
            Me.m_AuditEvents = value
        End Set
    End Property
#End Region
End Class

Public Class EventField
    Dim m_name As String = ""
    Dim m_value As String = ""

    Public Sub New()
        Me.m_name = ""
        Me.m_value = ""
    End Sub
#Region "Properties"
    Public Property name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property

    Public Property value() As String
        Get
            Return Me.m_value
        End Get
        Set(ByVal value As String)
            ' Matching uses the lower-cased text, so "Signed" and "SIGNED" both become "Document
            ' Signed". Other words, such as "sent", are stored as given. A Nothing value fails at
            ' ToLower.
            Select Case value.ToLower
                Case "registered"
                    value = "Envelope Created"
                Case "viewed"
                    value = "Document Viewed"
                Case "signed"
                    value = "Document Signed"
                Case Else
            End Select
            ' Stores the possibly rewritten parameter, so the getter returns the mapped text, not
            ' the original word.
            Me.m_value = value
        End Set
    End Property
#End Region

End Class

Public Class Document
    ''' <summary>
    ''' Raw document bytes, Nothing until assigned. Unlike these bytes, contentType is set to an
    ''' empty string by the constructor.
    ''' </summary>
    Dim m_bytes() As Byte
    Dim m_contentType As String

    Public Sub New()
        m_contentType = ""
    End Sub
#Region "Properties"
    Public Property bytes() As Byte()
        Get
            Return Me.m_bytes
        End Get
        Set(ByVal value As Byte())
            Me.m_bytes = value
        End Set
    End Property

    Public Property contentType() As String
        Get
            Return Me.m_contentType
        End Get
        Set(ByVal value As String)
            Me.m_contentType = value
        End Set
    End Property
#End Region

End Class
End Namespace
