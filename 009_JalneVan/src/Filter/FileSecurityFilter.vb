Imports System.ComponentModel
Namespace Filter
<Serializable>
Public Class FileSecurityFilter
    Inherits JalneVan.Filter.BaseFilter

    ''' <summary>
    ''' Each field is a plain Long and each setter stores its value without range checks, so a
    ''' caller can put -999 back into ProjectID or GroupID to restore the constructor's value.
    ''' </summary>
    Private m_FileSecurityID As Long
    Private m_ProjectID As Long
    Private m_GroupID As Long
    Private m_FieldNumber As Long

    ''' <summary>
    ''' FieldNumber here starts at 0, whereas FieldSecurityFilter starts it at -999. Project and
    ''' group use -999, and the rule id uses 0.
    ''' </summary>
    Public Sub New()
        m_FileSecurityID = 0
        m_ProjectID = -999
        m_GroupID = -999
        m_FieldNumber = 0
    End Sub

    ''' <summary>
    ''' DescriptionAttribute only supplies text that tools read through System.ComponentModel, such
    ''' as a property grid; it has no effect on the value or on filtering.
    ''' </summary>
    <DescriptionAttribute("File security id to filter on")> _
    Public Property FileSecurityID() As Long
        Get
            Return m_FileSecurityID
        End Get
        Set(ByVal Value As Long)
            m_FileSecurityID = Value
        End Set
    End Property

    <DescriptionAttribute("Project id to filter on")> _
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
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

    ''' <summary>
    ''' Because FieldNumber starts at 0, a field numbered 0 cannot be told apart from a filter where
    ''' FieldNumber was never assigned.
    ''' </summary>
    <DescriptionAttribute("Field number to filter on")> _
    Public Property FieldNumber() As Long
        Get
            Return m_FieldNumber
        End Get
        Set(ByVal Value As Long)
            m_FieldNumber = Value
        End Set
    End Property

End Class
End Namespace
