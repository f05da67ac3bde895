' Collects form token search criteria in a serializable BaseFilter subclass: token, eform and
' document IDs, created, expire and used dates, a code, a note, and an access code status. Unlike
' most filters here, the fields sit outside any region, but they work the same way: the
' constructor gives each one a start value, and each property is a direct get/set pair. Nothing
' validates the values or relates them to each other.
Imports System
Namespace Filter
    <Serializable()> Public Class FormTokenFilter
        Inherits BaseFilter

        Private m_FormTokenID As Int64
        Private m_EformID As Int64
        Private m_CreatedDate As DateTime
        Private m_ExpireDate As DateTime
        Private m_UsedDate As DateTime
        Private m_Code As String
        Private m_Note As String
        Private m_Status As FBEnumerations.AccessCodeStatus
        Private m_DocumentID As Int64

#Region "Constructors"

        Public Sub New()
            m_FormTokenID = 0
            m_EformID = 0
            ' The three dates start at 1 January 1990 through Visual Basic's implicit
            ' string-to-DateTime conversion; with day and month both 1, the result does not depend
            ' on the culture's date order.
            m_CreatedDate = "1/1/1990"
            m_ExpireDate = "1/1/1990"
            m_UsedDate = "1/1/1990"
            m_Code = ""
            m_Note = ""
            ' Status starts at AccessCodeStatus.All and DocumentID at -999, while FormTokenID and
            ' EformID start at 0, so a check for an unset DocumentID must compare with -999 rather
            ' than 0.
            m_Status = FBEnumerations.AccessCodeStatus.All
            m_DocumentID = -999
        End Sub

#End Region

#Region "Public Properties"
        Public Property FormTokenID() As Int64
            Get
                Return m_FormTokenID
            End Get
            Set(ByVal Value As Int64)
                m_FormTokenID = Value
            End Set
        End Property

        Public Property EformID() As Int64
            Get
                Return m_EformID
            End Get
            Set(ByVal Value As Int64)
                m_EformID = Value
            End Set
        End Property

        Public Property CreatedDate() As DateTime
            Get
                Return m_CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                m_CreatedDate = Value
            End Set
        End Property

        Public Property ExpireDate() As DateTime
            Get
                Return m_ExpireDate
            End Get
            Set(ByVal Value As DateTime)
                m_ExpireDate = Value
            End Set
        End Property

        Public Property UsedDate() As DateTime
            Get
                Return m_UsedDate
            End Get
            Set(ByVal Value As DateTime)
                m_UsedDate = Value
            End Set
        End Property

        ''' <summary>
        ''' Code and Note accept any string, including Nothing, so readers cannot rely on them being
        ''' non-null after a caller has set them.
        ''' </summary>
        Public Property Code() As String
            Get
                Return m_Code
            End Get

            Set(ByVal Value As String)
                m_Code = Value
            End Set
        End Property

        Public Property Note() As String
            Get
                Return m_Note
            End Get

            Set(ByVal Value As String)
                m_Note = Value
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

        Public Property DocumentID() As Int64
            Get
                Return m_DocumentID
            End Get

            Set(ByVal Value As Int64)
                m_DocumentID = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
