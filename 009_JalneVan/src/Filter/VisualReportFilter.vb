Imports JalneVan.Core
Namespace Filter
''' <summary>
''' Serializable, so the ids, enums and dates are all copied with the filter.
''' </summary>
<Serializable>
Public Class VisualReportFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_VisualReportID As Long
    Private m_ProjectID As Long
    Private m_ReportName As String
    ''' <summary>
    ''' These three enums are nested inside FBEnumerations.VisualReport, which is reached through
    ''' the JalneVan.Core import.
    ''' </summary>
    Private m_Type As FBEnumerations.VisualReport.ReportType
    Private m_Published As FBEnumerations.VisualReport.Published
    Private m_Status As FBEnumerations.VisualReport.Status
    ''' <summary>
    ''' The modified-date pair is a DateTime range; the constructor sets both ends to the same day.
    ''' </summary>
    Private m_ModifiedDateFrom As Date
    Private m_ModifiedDateTo As Date
    Private m_UserID As Long
    Private m_EformID As Long

    ''' <summary>
    ''' Unset values are ids at 0, an empty name, and Unknown for type, published state and status.
    ''' </summary>
    Public Sub New()
        m_VisualReportID = 0
        m_ProjectID = 0
        m_ReportName = ""
        m_Type = FBEnumerations.VisualReport.ReportType.Unknown
        m_Published = FBEnumerations.VisualReport.Published.Unknown
        m_Status = FBEnumerations.VisualReport.Status.Unknown
        ' The string is converted to DateTime implicitly, giving midnight on 1 January 1990 for
        ' both From and To.
        m_ModifiedDateFrom = "1/1/1990"
        m_ModifiedDateTo = "1/1/1990"
        ' UserID starts at -999, while every other id in this filter starts at 0.
        m_UserID = -999
        m_EformID = 0
    End Sub

    ''' <summary>
    ''' ProjectID starts at 0 here, unlike the filters in this document that start it at -999.
    ''' </summary>
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property

    Public Property VisualReportID() As Long
        Get
            Return m_VisualReportID
        End Get
        Set(ByVal Value As Long)
            m_VisualReportID = Value
        End Set
    End Property

    ''' <summary>
    ''' The public name is Name, but it reads and writes m_ReportName.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_ReportName
        End Get
        Set(ByVal Value As String)
            m_ReportName = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.VisualReport.Status
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.VisualReport.Status)
            m_Status = Value
        End Set
    End Property

    Public Property Type() As FBEnumerations.VisualReport.ReportType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As FBEnumerations.VisualReport.ReportType)
            m_Type = Value
        End Set
    End Property

    Public Property Published() As FBEnumerations.VisualReport.Published
        Get
            Return m_Published
        End Get
        Set(ByVal Value As FBEnumerations.VisualReport.Published)
            m_Published = Value
        End Set
    End Property

    ''' <summary>
    ''' EformID starts at 0.
    ''' </summary>
    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(ByVal Value As Long)
            m_EformID = Value
        End Set
    End Property
End Class
End Namespace
