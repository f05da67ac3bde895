Namespace Filter
    ''' <summary>
    ''' Criteria for CAR lookups by CARID, FileID and Status.
    ''' </summary>
    <Serializable()> Public Class CARFilter
        Inherits BaseFilter

#Region "Private Variables"

        ''' <summary>
        ''' Under the Serializable attribute these fields are the persisted state, so their names
        ''' and types must stay stable for stored data to read back.
        ''' </summary>
        Private m_CARID As Int64
        Private m_FileID As Int64
        Private m_Status As FBEnumerations.CARStatus

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The implicit BaseFilter constructor runs first, and the explicit zeroes match what the
        ''' Int64 fields would hold anyway.
        ''' </summary>
        Public Sub New()
            m_CARID = 0
            m_FileID = 0
            ' Status starts at Active, while both IDs start at 0.
            m_Status = FBEnumerations.CARStatus.Active
        End Sub

#End Region

#Region "Public Properties"

        Public Property FileID() As Int64
            Get
                Return m_FileID
            End Get

            Set(ByVal Value As Int64)
                m_FileID = Value
            End Set
        End Property

        Public Property CARID() As Int64
            Get
                Return m_CARID
            End Get

            Set(ByVal Value As Int64)
                m_CARID = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.CARStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.CARStatus)
                ' Any CARStatus value is accepted without a check, including an integer cast to
                ' the enum that names no member.
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
