Imports JalneVan.Core
Namespace Filter
''' <summary>
''' Serializable, so the dates, strings and Status are all copied with the filter.
''' </summary>
<Serializable>
Public Class SearchPortalAccessCodeFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_SearchPortalAccessCodeID As Long
    Private m_ProjectID As Long
    ''' <summary>
    ''' DateTime is a structure and cannot hold Nothing, so each date must have a concrete value
    ''' from construction on.
    ''' </summary>
    Private m_CreatedDate As DateTime
    Private m_ExpireDate As DateTime
    Private m_UsedDate As DateTime
    Private m_Code As String
    Private m_Note As String
    ''' <summary>
    ''' FBEnumerations comes from JalneVan.Core through the Imports at the top of the file.
    ''' </summary>
    Private m_Status As FBEnumerations.AccessCodeStatus


    ''' <summary>
    ''' Unset values are ids at 0, an empty code and note, Status All, and 1 January 1990 for all
    ''' three dates.
    ''' </summary>
    Public Sub New()
        m_SearchPortalAccessCodeID = 0
        m_ProjectID = 0
        ' The string is converted to DateTime implicitly. "1/1/1990" reads the same whether the
        ' culture puts month or day first.
        m_CreatedDate = "1/1/1990"
        ' The assignment converts a String to DateTime at run time, which compiles only with
        ' Option Strict Off. The result is midnight on 1 January 1990, and the same value is used
        ' for all three dates.
        m_ExpireDate = "1/1/1990"
        m_UsedDate = "1/1/1990"
        ' Code and Note start as "", which is the same value as String.Empty used by other
        ' filters.
        m_Code = ""
        m_Note = ""
        m_Status = FBEnumerations.AccessCodeStatus.All
    End Sub
    Public Property SearchPortalAccessCodeID() As Long
        Get
            Return m_SearchPortalAccessCodeID
        End Get
        Set(ByVal Value As Long)
            ' The Me. qualifier makes no difference here, since m_SearchPortalAccessCodeID has no
            ' other binding in this scope.
            Me.m_SearchPortalAccessCodeID = Value
        End Set
    End Property
    Public Property ProjectID() As Long
        Get
            Return Me.m_ProjectID
        End Get
        Set(ByVal Value As Long)
            Me.m_ProjectID = Value
        End Set
    End Property
    Public Property CreatedDate() As DateTime
        Get
            Return Me.m_CreatedDate
        End Get
        Set(ByVal Value As DateTime)
            Me.m_CreatedDate = Value
        End Set
    End Property
    Public Property ExpireDate() As DateTime
        Get
            Return Me.m_ExpireDate
        End Get
        Set(ByVal Value As DateTime)
            Me.m_ExpireDate = Value
        End Set
    End Property
    Public Property UsedDate() As DateTime
        Get
            Return Me.m_UsedDate
        End Get
        Set(ByVal Value As DateTime)
            Me.m_UsedDate = Value
        End Set
    End Property
    ''' <summary>
    ''' No trimming or null check is done, so Code returns exactly what was last assigned.
    ''' </summary>
    Public Property Code() As String
        Get
            Return Me.m_Code
        End Get
        Set(ByVal Value As String)
            Me.m_Code = Value
        End Set
    End Property
    Public Property Note() As String
        Get
            Return Me.m_Note
        End Get
        Set(ByVal Value As String)
            Me.m_Note = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.AccessCodeStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.AccessCodeStatus)
            m_Status = Value
        End Set
    End Property
End Class
End Namespace
