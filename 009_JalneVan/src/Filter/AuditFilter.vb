Imports System
Namespace Filter
    ''' <summary>
    ''' Criteria for audit lookups by project, audit, date and user.
    ''' </summary>
    <Serializable()> Public Class AuditFilter
        Inherits BaseFilter

#Region "Private Variables"

        ''' <summary>
        ''' Because the class is marked Serializable, a field-based formatter such as
        ''' BinaryFormatter writes and reads these private fields by name and type. Renaming or
        ''' retyping one changes the serialized shape.
        ''' </summary>
        Private m_ProjectID As Int64
        Private m_AuditID As Int64
        Private m_AuditDate As DateTime
        Private m_UserID As Int64

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The parameterless BaseFilter constructor runs implicitly before these assignments, and
        ''' the zeroes restate the Int64 defaults.
        ''' </summary>
        Public Sub New()
            m_ProjectID = 0
            m_AuditID = 0
            ' Converted to 1 January 1990 at run time. A check against DateTime.MinValue never
            ' matches this default.
            m_AuditDate = "1990/01/01"
            m_UserID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get

            Set(ByVal Value As Int64)
                m_ProjectID = Value
            End Set
        End Property

        Public Property AuditID() As Int64
            Get
                Return m_AuditID
            End Get

            Set(ByVal Value As Int64)
                m_AuditID = Value
            End Set
        End Property

        Public Property AuditDate() As DateTime
            Get
                ' Returns the 1 January 1990 default until a value is assigned, because DateTime
                ' is a value type and is never Nothing.
                Return m_AuditDate
            End Get

            Set(ByVal Value As DateTime)
                ' The value is stored unchanged, including any time-of-day part, with no range
                ' check.
                m_AuditDate = Value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get

            Set(ByVal Value As Int64)
                m_UserID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
