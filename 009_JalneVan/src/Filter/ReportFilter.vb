Imports System.ComponentModel
Imports JalneVan.Core


Namespace Filter
<Serializable>
Public Class ReportFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_ReportID As Long
    Private m_Name As String
    ''' <summary>
    ''' System.Data.CommandType defines only Text (1), StoredProcedure (4) and TableDirect (512),
    ''' with no member equal to 0, so the field cannot start on a neutral value.
    ''' </summary>
    Private m_Type As CommandType
    Private m_Level As FBEnumerations.ReportLevel
    Private m_GroupID As Long
    Private m_StandardReportType As FBEnumerations.ReportStandard
    ''' <summary>
    ''' The category id is an Integer while the other ids are Long; a Long above 2,147,483,647
    ''' assigned to ReportCategoryID needs a narrowing conversion, which throws OverflowException
    ''' when it runs.
    ''' </summary>
    Private m_ReportCategoryID As Integer

    ''' <summary>
    ''' Id 0, an empty name, group -999 and category 0 are the unset values, and Level starts at
    ''' LevelAll. Type starts at StoredProcedure and StandardReportType at Miscellaneous, which are
    ''' concrete members rather than neutral ones.
    ''' </summary>
    Public Sub New()
        m_ReportID = 0
        m_Name = String.Empty
        m_Type = CommandType.StoredProcedure
        m_Level = FBEnumerations.ReportLevel.LevelAll
        ' GroupID starts at -999 while ReportID and ReportCategoryID start at 0, so each criterion
        ' has its own starting value to compare against.
        m_GroupID = -999
        m_StandardReportType = FBEnumerations.ReportStandard.Miscellaneous
        m_ReportCategoryID = 0
    End Sub

    <DescriptionAttribute("Report id to filter on")> _
    Public Property ReportID() As Long
        Get
            Return m_ReportID
        End Get
        Set(ByVal Value As Long)
            m_ReportID = Value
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

    ''' <summary>
    ''' The three kinds named in the description match CommandType.StoredProcedure, CommandType.Text
    ''' and CommandType.TableDirect.
    ''' </summary>
    <DescriptionAttribute("Report type(stored procedure, inline sql or table direct) to filter on")> _
    Public Property Type() As CommandType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As CommandType)
            m_Type = Value
        End Set
    End Property

    <DescriptionAttribute("Group id to filter on")> _
    Public Property GroupID() As Long
        Get
            Return m_GroupID
        End Get
        Set(ByVal Value As Long)
            m_GroupID = Value
        End Set
    End Property

    <DescriptionAttribute("Standard report type to filter on")> _
    Public Property StandardReportType() As FBEnumerations.ReportStandard
        Get
            Return m_StandardReportType
        End Get
        Set(ByVal Value As FBEnumerations.ReportStandard)
            ' The lowercase value is the parameter Value; Visual Basic identifiers are
            ' case-insensitive.
            m_StandardReportType = value
        End Set
    End Property

    <DescriptionAttribute("Report level(global, project, custom, etc) to filter on")> _
    Public Property Level() As FBEnumerations.ReportLevel
        Get
            Return m_Level
        End Get
        Set(ByVal Value As FBEnumerations.ReportLevel)
            m_Level = Value
        End Set
    End Property
    ''' <summary>
    ''' No line continuation is needed here, because Visual Basic allows an implicit line break
    ''' after an attribute.
    ''' </summary>
    <DescriptionAttribute("Report category id to filter on")>
    Public Property ReportCategoryID() As Integer
        Get
            Return m_ReportCategoryID
        End Get
        Set(ByVal Value As Integer)
            m_ReportCategoryID = Value
        End Set
    End Property
End Class
End Namespace
