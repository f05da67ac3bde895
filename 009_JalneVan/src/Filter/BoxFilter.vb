' Carries box search criteria in a serializable BaseFilter subclass: project, file and box IDs, a
' box name, an alternate name, a location, comments, a year and a box status. The constructor
' gives every field a start value, with strings at String.Empty and numbers at 0, and the
' properties copy values in and out with no checks. One property is wider than its field, so its
' real range is narrower than its signature.
Imports System
Namespace Filter
    <Serializable()> Public Class BoxFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_FileID As Int64
        Private m_BoxID As Int64
        Private m_BoxName As String
        Private m_NameAlt As String
        Private m_Location As String
        Private m_Comments As String
        ''' <summary>
        ''' Year is stored as Int32 while its property is Int64. The getter widens without loss, but
        ''' the setter narrows, so only values in the Int32 range can be held, and a value above
        ''' 2,147,483,647 cannot be stored.
        ''' </summary>
        Private m_Year As Int32
        Private m_Status As FBEnumerations.BoxStatus

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0
            m_FileID = 0
            m_BoxID = 0
            m_BoxName = String.Empty
            m_NameAlt = String.Empty
            m_Location = String.Empty
            m_Comments = String.Empty
            m_Year = 0
            ' Status starts at BoxStatus.Active, so an untouched filter still carries Active as
            ' its status.
            m_Status = FBEnumerations.BoxStatus.Active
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

        Public Property FileID() As Int64
            Get
                Return m_FileID
            End Get

            Set(ByVal Value As Int64)
                m_FileID = Value
            End Set
        End Property

        Public Property BoxID() As Int64
            Get
                Return m_BoxID
            End Get

            Set(ByVal Value As Int64)
                m_BoxID = Value
            End Set
        End Property

        ''' <summary>
        ''' BoxName and NameAlt are separate strings with no link between them; setting one leaves
        ''' the other unchanged.
        ''' </summary>
        Public Property BoxName() As String
            Get
                Return m_BoxName
            End Get

            Set(ByVal Value As String)
                m_BoxName = Value
            End Set
        End Property

        Public Property NameAlt() As String
            Get
                Return m_NameAlt
            End Get

            Set(ByVal Value As String)
                m_NameAlt = Value
            End Set
        End Property

        Public Property Location() As String
            Get
                Return m_Location
            End Get

            Set(ByVal Value As String)
                m_Location = Value
            End Set
        End Property

        Public Property Comments() As String
            Get
                Return m_Comments
            End Get

            Set(ByVal Value As String)
                m_Comments = Value
            End Set
        End Property

        Public Property Year() As Int64
            Get
                Return m_Year
            End Get

            Set(ByVal Value As Int64)
                m_Year = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.BoxStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.BoxStatus)
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
