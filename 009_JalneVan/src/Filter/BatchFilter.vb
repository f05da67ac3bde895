' Holds batch search criteria in a serializable BaseFilter subclass: project and batch IDs, a
' batch date, a name, and a status kept as a plain string rather than an enum. The constructor
' seeds four of the five fields, and the properties pass values straight through.
Imports System
Imports JalneVan.FBEnumerations

Namespace Filter
    <Serializable()> Public Class BatchFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_BatchID As Int64
        Private m_BatchDate As DateTime
        ''' <summary>
        ''' The constructor never assigns m_BatchName, so BatchName returns Nothing until a caller
        ''' sets it, unlike m_Status, which starts as String.Empty.
        ''' </summary>
        Private m_BatchName As String
        Private m_Status As String

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0
            m_BatchID = 0
            ' Visual Basic's implicit string conversion turns the year-first literal into a
            ' DateTime at run time, giving 1 January 1990.
            m_BatchDate = "1990/01/01"
            m_Status = String.Empty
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

        Public Property BatchID() As Int64
            Get
                Return m_BatchID
            End Get

            Set(ByVal Value As Int64)
                m_BatchID = Value
            End Set
        End Property

        Public Property BatchDate() As DateTime
            Get
                Return m_BatchDate
            End Get

            Set(ByVal Value As DateTime)
                m_BatchDate = Value
            End Set
        End Property

        Public Property BatchName() As String
            Get
                Return m_BatchName
            End Get

            Set(ByVal Value As String)
                m_BatchName = Value
            End Set
        End Property

        Public Property Status() As String
            Get
                Return m_Status
            End Get

            Set(ByVal Value As String)
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
