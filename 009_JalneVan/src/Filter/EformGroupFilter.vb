' Holds the values an e-form group lookup is narrowed by, as plain properties over private fields
' that the constructor seeds. The record key starts at 0, while the e-form, group, parent e-form
' and priority keys start at -999. A caller sets only the keys it wants, and the rest keep their
' starting values.
Namespace Filter
''' <summary>
''' Because the class is serializable, the private fields below are what gets written, so renaming
''' them changes the serialized shape.
''' </summary>
<Serializable>
Public Class EformGroupFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_EformGroupID As Long
    Private m_EformID As Long
    Private m_GroupID As Long
    Private m_ParentEformID As Long
    Private m_Priority As Long

    Public Sub New()
        m_EformGroupID = 0
        m_EformID = -999
        m_GroupID = -999
        m_ParentEformID = -999
        m_Priority = -999
    End Sub

    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(ByVal value As Long)
            m_EformID = value
        End Set
    End Property

    Public Property GroupID() As Long
        Get
            Return m_GroupID
        End Get
        Set(ByVal value As Long)
            m_GroupID = value
        End Set
    End Property

    Public Property EformGroupID() As Long
        Get
            Return m_EformGroupID
        End Get
        Set(ByVal value As Long)
            m_EformGroupID = value
        End Set
    End Property
    Public Property ParentEformID() As Long
        Get
            Return m_ParentEformID
        End Get
        Set(ByVal value As Long)
            m_ParentEformID = value
        End Set
    End Property

    Public Property Priority() As Long
        Get
            Return m_Priority
        End Get
        Set(ByVal value As Long)
            m_Priority = value
        End Set
    End Property
End Class

End Namespace
