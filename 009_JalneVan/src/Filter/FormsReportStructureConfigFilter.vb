' Holds two Int64 IDs in a serializable BaseFilter subclass; both start at 0.
Imports System

Namespace Filter
    <Serializable()> Public Class FormsReportStructureConfigFilter
        Inherits BaseFilter

#Region "Private Variables"
        Private m_ReportId As Int64
        Private m_ReportStructureId As Int64
#End Region

#Region "Constructors"
        Public Sub New()
            m_ReportId = 0
            m_ReportStructureId = 0

        End Sub
#End Region

#Region "Public Properties"
        ''' <summary>
        ''' FormsReportStructureConfigID reads and writes m_ReportId, and FormsReportStructureID
        ''' below reads and writes m_ReportStructureId, so the field names do not follow the
        ''' property names; declaring Set before Get has no effect.
        ''' </summary>
        Public Property FormsReportStructureConfigID() As Int64
            Set(ByVal value As Int64)
                m_ReportId = value
            End Set
            Get
                Return m_ReportId
            End Get
        End Property

        Public Property FormsReportStructureID() As Int64
            Set(ByVal value As Int64)
                m_ReportStructureId = value
            End Set
            Get
                Return m_ReportStructureId
            End Get
        End Property
#End Region


    End Class
End Namespace
