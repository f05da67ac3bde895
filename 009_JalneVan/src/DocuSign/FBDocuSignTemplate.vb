' Holds plain data shapes for templates, their definitions, documents and signers, plus account
' users, user settings and addresses. Template ties the template types together: it owns a
' TemplateDefinition, a document list and a TemplateRecipients whose signers are TemplateSigner
' objects built on the shared recipient fields of TemplateUserRecipients. Most text members
' default to "" and most flags to False, so unset text reads as an empty string rather than
' Nothing. TemplateSigner is the only type whose setter does more than store: assigning its tabs
' also resets its optional flag from the tabs.
Namespace DocuSign

    Public Class TemplateFolder
        Public Property createdDateTime As Date
        Public Property folderId As String = ""
        Public Property folderUri As String = ""
        Public Property ownerName As String = ""
    End Class
    Public Class EnvelopeTemplate
        Public Property templateId As String = ""
        Public Property name As String = ""
        ''' <summary>
        ''' The brackets are needed because Shared is a keyword; here the value is text, while
        ''' TemplateDefinition.shared is a Boolean.
        ''' </summary>
        Public Property [shared] As String = ""
        Public Property description As String = ""
        ''' <summary>
        ''' Page count is kept as text, so callers must parse it before doing arithmetic.
        ''' </summary>
        Public Property pageCount As String = ""
        Public Property folderName As String = ""
        Public Property folderId As String = ""
        Public Property allowMarkup As Boolean = False
        Public Property emailBlurb As String = ""
        Public Property emailSubject As String = ""
        Public Property lastModified As Date
        Public Property uri As String = ""
        Public Property signingLocation As String = ""

    End Class
    Public Class Template

        Public Property allowMarkup As Boolean = False
        Public Property authoritativeCopy As Boolean = False
        ''' <summary>
        ''' Documents, definition, notification and recipients are created up front, so a new
        ''' Template can be filled in without null checks.
        ''' </summary>
        Public Property documents As New List(Of TemplateDocument)
        Public Property emailBlurb As String = ""
        Public Property emailSubject As String = ""
        Public Property enableWetSign As Boolean = False
        Public Property enforceSignerVisibility As Boolean = False

        Public Property envelopeTemplateDefinition As New TemplateDefinition
        Public Property notification As New Notification
        Public Property recipients As New TemplateRecipients

    End Class
    Public Class TemplateDefinition

        Public Property templateId As String = ""
        Public Property name As String = ""
        Public Property [shared] As Boolean = False
        Public Property password As String = ""
        Public Property description As String = ""
        Public Property lastModified As Date
        ''' <summary>
        ''' lastModifiedBy and owner start as empty TemplateUser objects rather than Nothing.
        ''' </summary>
        Public Property lastModifiedBy As New TemplateUser
        Public Property pageCount As String = ""

        Public Property uri As String = ""
        Public Property folderName As String = ""
        Public Property folderId As String = ""
        Public Property folderUri As String = ""
        Public Property owner As New TemplateUser

    End Class
    Public Class TemplateUser
        Public Property userName As String = ""
        Public Property email As String = ""
        Public Property userId As String = ""
        Public Property uri As String = ""

    End Class

    Public Class TemplateDocument
        Public Property documentId As String = ""
        Public Property uri As String = ""
        Public Property name As String = ""
        Public Property order As String = ""
        Public Property pages As String = ""

    End Class
    Public Class TemplateRecipients

        ''' <summary>
        ''' The signer list starts empty; recipientCount is separate text and is not kept in step
        ''' with signers.Count here.
        ''' </summary>
        Public Property signers As New List(Of TemplateSigner)
        Public Property recipientCount As String = ""

    End Class
    ''' <summary>
    ''' Adds tab layout and signer flags to the common recipient fields; backing fields are used so
    ''' the tabs setter can also write m_optional.
    ''' </summary>
    Public Class TemplateSigner
        Inherits TemplateUserRecipients

        Private m_defaultRecipient As Boolean = False
        Private m_signInEachLocation As Boolean = False
        ''' <summary>
        ''' Starts as an empty Tabs, so the getter returns an object even before tabs is assigned.
        ''' </summary>
        Private m_tabs As New Tabs
        Private m_optional As Boolean = False

        Public Property signInEachLocation As Boolean
            Get
                Return m_signInEachLocation
            End Get
            Set(value As Boolean)
                m_signInEachLocation = value
            End Set
        End Property

        Public Property defaultRecipient As Boolean
            Get
                Return m_defaultRecipient
            End Get
            Set(value As Boolean)
                m_defaultRecipient = value
            End Set
        End Property

        Public Property tabs As Tabs
            Get
                Return m_tabs
            End Get
            Set(value As Tabs)
                ' The new value's members are read right after it is stored, so Nothing must not
                ' be assigned here.
                m_tabs = value

                ' Only the first initial tab is read (Exit For); an empty or missing list leaves
                ' m_optional as it was.
                If Not IsNothing(m_tabs.InitialHereTabs) Then
                    For Each tab As InitialHereTab In m_tabs.InitialHereTabs
                        m_optional = tab.Optional
                        Exit For
                    Next
                End If
                ' Sign-here tabs are checked second, so they win: with a first initial tab
                ' Optional True and a first sign tab Optional False, optional ends False.
                If Not IsNothing(m_tabs.SignHereTabs) Then
                    For Each tab As SignHereTab In m_tabs.SignHereTabs
                        m_optional = tab.Optional
                        Exit For
                    Next
                End If
            End Set
        End Property

        Public Property [optional] As Boolean
            Get
                Return m_optional
            End Get
            Set(value As Boolean)
                ' An explicit value lasts only until tabs is next assigned, which may overwrite
                ' it; set optional after tabs to keep it.
                m_optional = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Base fields shared by every TemplateSigner; routing order is text, not a number.
    ''' </summary>
    Public Class TemplateUserRecipients
        Public Property accessCode As String = ""
        Public Property email As String = ""
        Public Property inheritEmailNotificationConfiguration As Boolean = False
        Public Property name As String = ""
        Public Property note As String = ""
        Public Property recipientId As String = ""
        Public Property requireIdLookup As Boolean = False
        Public Property roleName As String = ""
        Public Property routingOrder As String = ""
        Public Property templateLocked As Boolean = False
        Public Property templateRequired As Boolean = False
        Public Property signingGroupId As String = ""
    End Class

    Public Class TemplatesForEnvelope

        ''' <summary>
        ''' The Nothing initializer is replaced by the constructor, so a new instance always starts
        ''' with an empty list.
        ''' </summary>
        Public Property templates As List(Of EnvelopeTemplate) = Nothing
        Public Sub New()
            templates = New List(Of EnvelopeTemplate)
        End Sub
    End Class


    'userInfoCollection
    Public Class UserInfoCollection
        ''' <summary>
        ''' No initializer, so users stays Nothing until assigned; callers must check before
        ''' iterating.
        ''' </summary>
        Public Property users As List(Of UserInfo)

    End Class

    Public Class UserInfo

        Public Property activationAccessCode As String = ""
        Public Property email As String = ""
        Public Property enableConnectForUser As Boolean = False
        Public Property firstName As String = ""
        ''' <summary>
        ''' groupList, userSettings and both addresses likewise start as Nothing, unlike the string
        ''' fields.
        ''' </summary>
        Public Property groupList As List(Of Group)

        Public Property homeAddress As Address
        Public Property isAdmin As Boolean = False
        Public Property lastName As String = ""
        Public Property middleName As String = ""
        Public Property sendActivationOnInvalidLogin As Boolean = False
        Public Property suffixName As String = ""
        Public Property title As String = ""
        Public Property userSettings As List(Of UserSetting)
        Public Property workAddress As Address
        Public Property loginStatus As String = ""
        ''' <summary>
        ''' Without an initializer these dates hold Date's default value when not supplied.
        ''' </summary>
        Public Property passwordExpiration As Date
        Public Property lastLogin As Date
        Public Property uri As String = ""
        Public Property userId As String = ""
        Public Property userName As String = ""
        Public Property userStatus As String = ""
        Public Property userType As String = ""
    End Class
    Public Class UserSetting
        ''' <summary>
        ''' Left Nothing unless an error detail is assigned.
        ''' </summary>
        Public Property errorDetails As ErrorDetail
        Public Property name As String = ""
        Public Property value As String = ""

    End Class
    ''' <summary>
    ''' Every field defaults to "", so an unfilled address has empty strings, not Nothing.
    ''' </summary>
    Public Class Address
        Public Property address1 As String = ""
        Public Property address2 As String = ""
        Public Property city As String = ""
        Public Property country As String = ""
        Public Property fax As String = ""
        Public Property phone As String = ""
        Public Property postalCode As String = ""
        Public Property stateOrProvince As String = ""

    End Class

End Namespace
