' Holds annotation search criteria as a serializable object derived from BaseFilter: the
' constructor seeds four Int64 fields, and each property reads or writes one field with no checks.
' Callers set properties after construction and pass the object on; nothing here runs a query.
Namespace Filter
    <Serializable()> Public Class AnnotationFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_AnnotationID As Int64
        Private m_DocumentID As Int64
        Private m_UserID As Int64
        Private m_Page As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_AnnotationID = 0
            ' DocumentID and Page start at -999 while AnnotationID and UserID start at 0, so code
            ' that tests whether a criterion was set must compare against each field's own
            ' starting value.
            m_DocumentID = -999
            m_UserID = 0
            m_Page = -999
        End Sub

#End Region

#Region "Public Properties"

        Public Property AnnotationID() As Int64
            Get
                Return m_AnnotationID
            End Get

            Set(ByVal Value As Int64)
                m_AnnotationID = Value
            End Set
        End Property

        Public Property DocumentID() As Int64
            Get
                Return m_DocumentID
            End Get

            Set(ByVal Value As Int64)
                m_DocumentID = Value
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

        Public Property Page() As Int64
            Get
                Return m_Page
            End Get

            Set(ByVal Value As Int64)
                m_Page = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
