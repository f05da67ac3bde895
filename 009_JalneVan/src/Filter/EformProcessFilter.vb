Namespace Filter
<Serializable>
Public Class EformProcessFilter
    Inherits JalneVan.Filter.BaseFilter
    ''' <summary>
    ''' Starts at 0 while ProjectID starts at -999, so code checking whether a criterion was set
    ''' must compare each field against its own starting value.
    ''' </summary>
    Private m_EformProcessID As Long
    Private m_ProjectID As Long
    Private m_Name As String

    ''' <summary>
    ''' Unset values are 0 for the process id, -999 for the project id, and an empty name.
    ''' </summary>
    Public Sub New()
        m_EformProcessID = 0
        m_ProjectID = -999
        m_Name = String.Empty
    End Sub
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores whatever it is given, Nothing included, so the String.Empty set by the
    ''' constructor is not guaranteed once a caller has assigned a value.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property EformProcessID() As Long
        Get
            Return m_EformProcessID
        End Get
        Set(ByVal Value As Long)
            m_EformProcessID = Value
        End Set
    End Property
End Class

End Namespace
