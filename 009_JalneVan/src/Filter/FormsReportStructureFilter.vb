' Holds criteria for forms report structures in a serializable BaseFilter subclass: a structure
' ID, an eform ID and a control type. The constructor starts both IDs at 0 and the type at
' FormsReportStructureControlType.Unknown, and each property is a plain get/set over its field.
Imports System
Imports JalneVan.FBEnumerations

Namespace Filter
    <Serializable()> Public Class FormsReportStructureFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_FormsReportStructureID As Int64
        Private m_EformID As Int64
        Private m_Type As FormsReportStructureControlType

#End Region

#Region "Constructors"

        Public Sub New()
            m_FormsReportStructureID = 0
            m_EformID = 0
            ' The enum is written here with the FBEnumerations qualifier, while the field and
            ' property use the short name the import allows; both spellings name the same type.
            m_Type = FBEnumerations.FormsReportStructureControlType.Unknown
        End Sub

#End Region

#Region "Public Properties"

        Public Property FormsReportStructureID() As Int64
            Get
                Return m_FormsReportStructureID
            End Get

            Set(ByVal Value As Int64)
                m_FormsReportStructureID = Value
            End Set
        End Property

        Public Property EformID() As Int64
            Get
                Return m_EformID
            End Get

            Set(ByVal Value As Int64)
                m_EformID = Value
            End Set
        End Property


        ''' <summary>
        ''' Type uses the FormsReportStructureControlType enum, which is imported through
        ''' JalneVan.FBEnumerations.
        ''' </summary>
        Public Property Type() As FormsReportStructureControlType
            Get
                Return m_Type
            End Get

            Set(ByVal value As FormsReportStructureControlType)
                m_Type = value
            End Set
        End Property

#End Region

    End Class
End Namespace
