Namespace Filter
    ''' <summary>
    ''' Criteria for recycle bin lookups. It implements IDisposable but holds only Int64 and Boolean
    ''' fields, and Dispose(Boolean) is empty.
    ''' </summary>
    <Serializable()> Public Class RecycleBinFilter
        Inherits BaseFilter
        Implements IDisposable

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_UserID As Int64
        Private m_Admin As Boolean

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0
            m_UserID = 0
            m_Admin = False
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

        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get

            Set(ByVal Value As Int64)
                m_UserID = Value
            End Set
        End Property

        Public Property Admin() As Boolean
            Get
                Return m_Admin
            End Get

            Set(ByVal Value As Boolean)
                m_Admin = Value
            End Set
        End Property

#End Region

#Region "IDisposable Support"
        ' This code added by Visual Basic to correctly implement the disposable pattern.

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

        ''' <summary>
        ''' Runs when an instance is collected without Dispose() having been called. It passes False
        ''' so that managed objects are not touched.
        ''' </summary>
        Protected Overrides Sub Finalize()
            Dispose(False)
            MyBase.Finalize()
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            ' Stops the finalizer from running after an explicit Dispose().
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class
End Namespace
