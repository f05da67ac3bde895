' Holds policy search criteria in a serializable BaseFilter subclass: a project ID, a policy ID, a
' single status, and a list for several status values.
Imports System.Collections
Namespace Filter
    <Serializable()> Public Class PolicyFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_PolicyID As Int64
        Private m_Status As FBEnumerations.PolicyStatus
        ''' <summary>
        ''' ArrayList is untyped, so callers may add any objects to MultiStatusID; serializing the
        ''' filter also needs every element to be serializable.
        ''' </summary>
        Private m_MultiStatusID As ArrayList

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0
            m_PolicyID = 0
            ' Status starts at PolicyStatus.Active while the status list starts empty, so every
            ' new filter holds both a single status and a list.
            m_Status = FBEnumerations.PolicyStatus.Active
            m_MultiStatusID = New ArrayList()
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

        Public Property PolicyID() As Int64
            Get
                Return m_PolicyID
            End Get

            Set(ByVal Value As Int64)
                m_PolicyID = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored ArrayList itself, so additions through it change this
        ''' filter; the setter replaces the instance and may set it to Nothing.
        ''' </summary>
        Public Property MultiStatusID() As ArrayList
            Get
                Return m_MultiStatusID
            End Get

            Set(ByVal Value As ArrayList)
                m_MultiStatusID = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.PolicyStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.PolicyStatus)
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
