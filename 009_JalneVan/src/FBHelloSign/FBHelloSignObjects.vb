' Two plain data carriers for the HelloSign integration, with no behaviour beyond getting and
' setting values. Template pairs a template id and name with a list of role names.
' DesignatedSender ties a local user and integration records to a HelloSign email address and user
' name.
Namespace FBHelloSign
Public Class Template
    Private m_templateId As String = String.Empty
    Private m_name As String = String.Empty
    ''' <summary>
    ''' Roles starts as Nothing rather than an empty list, so callers must check it before
    ''' enumerating.
    ''' </summary>
    Private m_roles As IList(Of String) = Nothing
    Public Property TemplateID() As String
        Get
            Return m_templateId
        End Get
        Set(value As String)
            m_templateId = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(value As String)
            m_name = value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the stored list itself, so a caller's changes to it show up in the
    ''' template.
    ''' </summary>
    Public Property Roles() As IList(Of String)
        Get
            Return m_roles
        End Get
        Set(value As IList(Of String))
            m_roles = value
        End Set
    End Property
End Class

''' <summary>
''' Its numeric ids default to 0 and its strings to empty, so an unfilled sender shows no link to
''' any user or integration.
''' </summary>
Public Class DesignatedSender

    Private m_integrationId As Int64 = 0
    Private m_integrationResourceId As Int64 = 0
    Private m_userId As Int64 = 0
    Private m_hellosignEmail As String = ""
    Private m_UserName As String = ""
    Private m_helloSignUserName As String = ""

    Public Property IntegrationID As Int64
        Get
            Return m_integrationId
        End Get
        Set(value As Int64)
            m_integrationId = value
        End Set
    End Property
    Public Property IntegrationResourceID As Int64
        Get
            Return m_integrationResourceId
        End Get
        Set(value As Int64)
            m_integrationResourceId = value
        End Set
    End Property
    Public Property UserID As Int64
        Get
            Return m_userId
        End Get
        Set(value As Int64)
            m_userId = value
        End Set
    End Property

    Public Property HelloSignEmail As String
        Get
            Return m_hellosignEmail
        End Get
        Set(value As String)
            m_hellosignEmail = value
        End Set
    End Property
    Public Property UserName As String
        Get
            Return m_UserName
        End Get
        Set(value As String)
            m_UserName = value
        End Set
    End Property
    Public Property HelloSignUserName As String
        Get
            Return m_helloSignUserName
        End Get
        Set(value As String)
            m_helloSignUserName = value
        End Set
    End Property

End Class
End Namespace
