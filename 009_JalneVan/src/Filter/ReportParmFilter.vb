' Carries the keys a report parameter lookup is narrowed by: the owning report, the parameter
' itself and a name. The two keys start at 0 and the name at an empty string, and each property
' reads or writes its field unchanged.
Imports System.ComponentModel
Namespace Filter
<Serializable>
Public Class ReportParmFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_ReportID As Long 'used to load all report parameters associated with a report else there was no way to do it.  Used in ReportWriterListBox
    Private m_ReportParmID As Long
    ''' <summary>
    ''' Starts as an empty string, so a new filter's Name is an empty string rather than Nothing.
    ''' </summary>
    Private m_Name As String

    Public Sub New()
        m_ReportID = 0
        m_ReportParmID = 0
        m_Name = String.Empty
    End Sub
    <DescriptionAttribute("Id of the report to filter parameters by ")> _
   Public Property ReportID() As Long
        Get
            Return m_ReportID
        End Get
        Set(ByVal Value As Long)
            m_ReportID = Value
        End Set
    End Property
    <DescriptionAttribute("Report parameter id to filter on")> _
   Public Property ReportParmID() As Long
        Get
            Return m_ReportParmID
        End Get
        Set(ByVal Value As Long)
            m_ReportParmID = Value
        End Set
    End Property
    <DescriptionAttribute("Report name to filter on")> _
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property


End Class
End Namespace
