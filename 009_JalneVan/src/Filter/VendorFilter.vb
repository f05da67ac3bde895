Imports System.ComponentModel
Namespace Filter
<Serializable>
Public Class VendorFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_VendorID As Long
    Private m_GroupID As Long
    Private m_ProjectID As Long
    Private m_Vendor As Boolean
    Private m_Name As String
    Private m_DisplayName As String

    ''' <summary>
    ''' Unset values are VendorID 0, group and project -999, and empty names.
    ''' </summary>
    Public Sub New()
        m_VendorID = 0
        m_GroupID = -999
        m_ProjectID = -999
        m_Vendor = False
        m_Name = String.Empty
        m_DisplayName = String.Empty
    End Sub

    ''' <summary>
    ''' Id of the vendor
    ''' </summary>
    Public Property VendorID() As Long
        Get
            Return m_VendorID
        End Get
        Set(ByVal Value As Long)
            m_VendorID = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the group vendor applies to
    ''' </summary>
    Public Property GroupID() As Long
        Get
            Return m_GroupID
        End Get
        Set(ByVal Value As Long)
            m_GroupID = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the project vendor applies to
    ''' </summary>
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the vendor (user name). Vendors are also users.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Display name of the vendor (user's display name). Vendors are also users.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(ByVal Value As String)
            m_DisplayName = Value
        End Set
    End Property


End Class

End Namespace
