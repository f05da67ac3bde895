' Carries record search criteria in a serializable BaseFilter subclass: lists of document,
' project, file, policy and status values, plus one record ID and one record status. The
' constructor creates every list empty, so each list getter returns a usable ArrayList until a
' caller replaces it.
Namespace Filter
    <Serializable()> Public Class RecordFilter
        Inherits BaseFilter

#Region "Private Variables"

        ''' <summary>
        ''' Each Multi field is an untyped ArrayList handed out by reference: adding through
        ''' MultiDocumentID or any of the others changes this filter, and any element added must be
        ''' serializable for the filter to serialize.
        ''' </summary>
        Private m_MultiDocumentID As ArrayList
        Private m_MultiProjectID As ArrayList
        Private m_MultiFileID As ArrayList
        Private m_MultiPolicyID As ArrayList
        Private m_RecordID As Int64
        Private m_Status As FBEnumerations.RecordStatus
        Private m_MultiStatusID As ArrayList

#End Region

#Region "Constructors"

        Public Sub New()
            m_MultiDocumentID = New ArrayList()
            m_MultiProjectID = New ArrayList()
            m_MultiFileID = New ArrayList()
            m_MultiPolicyID = New ArrayList()
            m_RecordID = 0
            ' Status starts at RecordStatus.Active alongside an empty MultiStatusID, so a new
            ' filter holds both a single status and a list.
            m_Status = FBEnumerations.RecordStatus.Active
            m_MultiStatusID = New ArrayList()
        End Sub

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' The list setters store the caller's ArrayList instance as is, including Nothing, after
        ''' which that getter returns Nothing.
        ''' </summary>
        Public Property MultiDocumentID() As ArrayList
            Get
                Return m_MultiDocumentID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiDocumentID = Value
            End Set
        End Property

        Public Property MultiProjectID() As ArrayList
            Get
                Return m_MultiProjectID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiProjectID = Value
            End Set
        End Property

        Public Property MultiPolicyID() As ArrayList
            Get
                Return m_MultiPolicyID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiPolicyID = Value
            End Set
        End Property

        Public Property MultiFileID() As ArrayList
            Get
                Return m_MultiFileID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiFileID = Value
            End Set
        End Property

        Public Property RecordID() As Int64
            Get
                Return m_RecordID
            End Get

            Set(ByVal Value As Int64)
                m_RecordID = Value
            End Set
        End Property

        Public Property MultiStatusID() As ArrayList
            Get
                Return m_MultiStatusID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiStatusID = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.RecordStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.RecordStatus)
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
