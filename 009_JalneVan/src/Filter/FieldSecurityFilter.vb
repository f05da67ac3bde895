' Carries the keys a field security lookup is narrowed by: security record, project, group, field
' number and access rights. The constructor puts the record key at 0, the project, group and field
' keys at -999, and the rights at the enum's Unknown member. Every property then reads or writes
' its field directly.
Imports System.ComponentModel
Imports JalneVan.Core
Namespace Filter
<Serializable>
Public Class FieldSecurityFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_FieldSecurityID As Long
    Private m_ProjectID As Long
    Private m_GroupID As Long
    Private m_FieldNumber As Long
    ''' <summary>
    ''' Stored as the enum but exposed through AccessRights as a Long.
    ''' </summary>
    Private m_AccessRights As FBEnumerations.FieldSecurityAccessRights

    Public Sub New()
        m_FieldSecurityID = 0
        m_ProjectID = -999
        m_GroupID = -999
        m_FieldNumber = -999
        m_AccessRights = FBEnumerations.FieldSecurityAccessRights.Unknown
    End Sub

    <DescriptionAttribute("Field security id to filter on")> _
    Public Property FieldSecurityID() As Long
        Get
            Return m_FieldSecurityID
        End Get
        Set(ByVal Value As Long)
            m_FieldSecurityID = Value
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

    <DescriptionAttribute("Field number to filter on")> _
    Public Property FieldNumber() As Long
        Get
            Return m_FieldNumber
        End Get
        Set(ByVal Value As Long)
            m_FieldNumber = Value
        End Set
    End Property

    <DescriptionAttribute("Access rights to filter on")> _
    Public Property AccessRights() As Long
        Get
            ' The enum is cast to Integer and then widened to Long on return, so Unknown comes
            ' back as its numeric value.
            Return CType(m_AccessRights, Integer)
        End Get
        Set(ByVal Value As Long)
            ' Any Long is cast to the enum type, whether or not it matches a named member.
            m_AccessRights = CType(Value, FBEnumerations.FieldSecurityAccessRights)
        End Set
    End Property
End Class
End Namespace
