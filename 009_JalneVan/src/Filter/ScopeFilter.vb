' Narrows a scope lookup by scope key, name, object type and an Active value kept as a plain
' Integer rather than a Boolean or enum. Every field starts at 0 or an empty string, and each
' property passes straight through.
Namespace Filter
<Serializable>
Public Class ScopeFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_ScopeName As String
    Private m_ScopeObjectType As Long
    ''' <summary>
    ''' Any Integer is accepted, since the filter puts no limit on its range.
    ''' </summary>
    Private m_Active As Integer
    Private m_ScopeID As Long

    Public Sub New()
        m_ScopeName = String.Empty
        m_ScopeObjectType = 0
        m_Active = 0
        m_ScopeID = 0
    End Sub
    Public Property ScopeID() As Long
        Get
            Return m_ScopeID
        End Get
        Set(ByVal value As Long)
            m_ScopeID = value
        End Set
    End Property
    Public Property ScopeName() As String
        Get
            Return m_ScopeName
        End Get
        Set(ByVal value As String)
            m_ScopeName = value
        End Set
    End Property
    Public Property ScopeObjectType() As Long
        Get
            Return m_ScopeObjectType
        End Get
        Set(ByVal value As Long)
            m_ScopeObjectType = value
        End Set
    End Property
    Public Property Active() As Integer
        Get
            Return m_Active
        End Get
        Set(ByVal value As Integer)
            m_Active = value
        End Set
    End Property

End Class
End Namespace
