Imports System
Namespace Filter
    ''' <summary>
    ''' Criteria for forms report structure item lookups by FormsReportStructureItemID and
    ''' FormsReportStructureID, both starting at 0.
    ''' </summary>
    <Serializable()> Public Class FormsReportStructureItemFilter
        Inherits BaseFilter

#Region "Private Variables"

        ''' <summary>
        ''' These two fields are all the state this filter adds to BaseFilter. As private members of
        ''' a Serializable class, they are what field-based serialization carries.
        ''' </summary>
        Private m_FormsReportStructureItemID As Int64
        Private m_FormsReportStructureID As Int64

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Both assignments repeat the Int64 default, and the parameterless BaseFilter constructor
        ''' is called implicitly before them.
        ''' </summary>
        Public Sub New()
            m_FormsReportStructureItemID = 0
            m_FormsReportStructureID = 0
        End Sub

#End Region

#Region "Public Properties"
        Public Property FormsReportStructureItemID() As Int64
            Get
                Return m_FormsReportStructureItemID
            End Get

            Set(ByVal Value As Int64)
                ' Any Int64 is taken as given, negative values included, with no check against
                ' FormsReportStructureID.
                m_FormsReportStructureItemID = Value
            End Set
        End Property

        Public Property FormsReportStructureID() As Int64
            Get
                Return m_FormsReportStructureID
            End Get

            Set(ByVal Value As Int64)
                m_FormsReportStructureID = Value
            End Set
        End Property


#End Region

    End Class
End Namespace
