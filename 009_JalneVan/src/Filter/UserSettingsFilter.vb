' Defines two filters for per-user settings. UserGridSettingsFilter narrows by grid settings key,
' project, key group, user and property key, and UserSettingsFilter narrows by setting key, user
' and property key. Both start every number at 0 and every string empty. Both keep some keys as
' Integer fields behind Long properties, so values beyond the Integer range fail on assignment.
Namespace Filter
<Serializable>
Public Class UserGridSettingsFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_UserGridSettingsID As Integer
    Private m_ProjectID As Long
    Private m_KeyGroup As String
    ''' <summary>
    ''' Long, unlike the Integer user key in UserSettingsFilter, so any Long is stored unchanged.
    ''' </summary>
    Private m_UserID As Long
    Private m_PropertyKey As String
    Private m_PropertyValue As String

    Public Sub New()
        m_UserGridSettingsID = 0
        m_ProjectID = 0
        m_KeyGroup = String.Empty
        m_UserID = 0
        m_PropertyKey = String.Empty
        m_PropertyValue = String.Empty
    End Sub

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property

    Public Property KeyGroup() As String
        Get
            Return m_KeyGroup
        End Get
        Set(ByVal Value As String)
            m_KeyGroup = Value
        End Set
    End Property
    Public Property UserGridSettingsID() As Long
        Get
            Return m_UserGridSettingsID
        End Get
        Set(ByVal Value As Long)
            ' This is an implicit narrowing from Long to Integer, so 2,147,483,648 or more raises
            ' an OverflowException.
            m_UserGridSettingsID = value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = value
        End Set
    End Property
    Public Property PropertyKey() As String
        Get
            Return m_PropertyKey
        End Get
        Set(ByVal Value As String)
            m_PropertyKey = Value
        End Set
    End Property

End Class
<Serializable>
Public Class UserSettingsFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_UserSettingID As Integer
    Private m_UserID As Integer
    Private m_PropertyKey As String

    Public Sub New()
        m_UserSettingID = 0
        m_UserID = 0
        m_PropertyKey = String.Empty
    End Sub

    Public Property UserSettingID() As Long
        Get
            Return m_UserSettingID
        End Get
        Set(ByVal Value As Long)
            ' CInt narrows explicitly and throws OverflowException on the same out-of-range values
            ' as the implicit conversion below.
            m_UserSettingID = CInt(Value)
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            ' Implicit narrowing into the Integer field, which behaves like the CInt above.
            m_UserID = value
        End Set
    End Property
    Public Property PropertyKey() As String
        Get
            Return m_PropertyKey
        End Get
        Set(ByVal Value As String)
            m_PropertyKey = Value
        End Set
    End Property

End Class
End Namespace
