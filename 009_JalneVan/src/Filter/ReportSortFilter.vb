' Narrows a report sort lookup by report key and sort entry key, both starting at 0 and read or
' written directly through their properties.
Namespace Filter
<Serializable>
Public Class ReportSortFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_ReportID As Long
    Private m_ReportSortID As Long

    ''' <summary>
    ''' Both values equal the Long default, so these assignments only make it explicit.
    ''' </summary>
    Public Sub New()
        m_ReportID = 0
        m_ReportSortID = 0
    End Sub
    Public Property ReportID() As Long
        Get
            Return m_ReportID
        End Get
        Set(ByVal Value As Long)
            m_ReportID = Value
        End Set
    End Property
    Public Property ReportSortID() As Long
        Get
            Return m_ReportSortID
        End Get
        Set(ByVal Value As Long)
            m_ReportSortID = Value
        End Set
    End Property


End Class
End Namespace
