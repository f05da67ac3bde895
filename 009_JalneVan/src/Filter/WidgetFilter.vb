' Narrows a widget lookup by key, name, rights and an Active value, with defaults given as field
' initializers instead of a constructor.
Namespace Filter
<Serializable>
Public Class WidgetFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_WidgetID As Long = 0
    Private m_WidgetName As String = String.Empty
    ''' <summary>
    ''' Starts at -1, not 0, so Active on a new filter is distinct from both 0 and any positive
    ''' value.
    ''' </summary>
    Private m_IsActive As Integer = -1
    Private m_Rights As Integer = 0

    Public Property WidgetID() As Long
        Get
            Return m_WidgetID
        End Get
        Set(ByVal Value As Long)
            m_WidgetID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_WidgetName
        End Get
        Set(ByVal Value As String)
            m_WidgetName = Value
        End Set
    End Property

    Public Property Rights() As Integer
        Get
            Return m_Rights
        End Get
        Set(ByVal Value As Integer)
            m_Rights = Value
        End Set
    End Property

    Public Property Active() As Integer
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Integer)
            m_IsActive = Value
        End Set
    End Property

End Class

End Namespace
