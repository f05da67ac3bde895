' Carries archive search criteria in a serializable BaseFilter subclass: a project, an archive, a
' status, a name, and two date ranges for offline and archive dates. The constructor gives every
' field a starting value, and the properties are plain get/set pairs with no validation, so an
' inverted range, with a From later than its To, is stored as given. State lives only in the
' instance fields, and the only order required is construction first.
Imports System
Namespace Filter
    <Serializable()> Public Class ArchiveFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_Status As FBEnumerations.ArchiveStatus
        Private m_ArchiveID As Int64
        Private m_Name As String
        Private m_OfflineDateFrom As DateTime
        Private m_OfflineDateTo As DateTime
        Private m_ArchiveDateFrom As DateTime
        Private m_ArchiveDateTo As DateTime

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0
            m_Status = FBEnumerations.ArchiveStatus.Unknown
            m_ArchiveID = 0
            m_Name = String.Empty
            ' Visual Basic's implicit conversion turns the string literal into a DateTime at run
            ' time; because day and month are both 1, the result is 1 January 1990 whether the
            ' current culture reads month or day first. All four date fields share this start
            ' value, so each From equals its To until a caller sets them.
            m_OfflineDateFrom = "1/1/1990"
            m_OfflineDateTo = "1/1/1990"
            m_ArchiveDateFrom = "1/1/1990"
            m_ArchiveDateTo = "1/1/1990"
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

        Public Property ArchiveID() As Int64
            Get
                Return m_ArchiveID
            End Get

            Set(ByVal Value As Int64)
                m_ArchiveID = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.ArchiveStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.ArchiveStatus)
                m_Status = Value
            End Set
        End Property

        ''' <summary>
        ''' Name starts as String.Empty, but the setter accepts Nothing, so readers cannot assume a
        ''' non-null string.
        ''' </summary>
        Public Property Name() As String
            Get
                Return m_Name
            End Get

            Set(ByVal Value As String)
                m_Name = Value
            End Set
        End Property

        Public Property OfflineDateFrom() As DateTime
            Get
                Return m_OfflineDateFrom
            End Get

            Set(ByVal Value As DateTime)
                m_OfflineDateFrom = Value
            End Set
        End Property

        Public Property OfflineDateTo() As DateTime
            Get
                Return m_OfflineDateTo
            End Get

            Set(ByVal Value As DateTime)
                m_OfflineDateTo = Value
            End Set
        End Property

        Public Property ArchiveDateFrom() As DateTime
            Get
                Return m_ArchiveDateFrom
            End Get

            Set(ByVal Value As DateTime)
                m_ArchiveDateFrom = Value
            End Set
        End Property

        Public Property ArchiveDateTo() As DateTime
            Get
                Return m_ArchiveDateTo
            End Get

            Set(ByVal Value As DateTime)
                m_ArchiveDateTo = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
