' Holds the criteria a page lookup is narrowed by: page and document keys, page number, extension,
' status, creator, creation date, width, height and binary size. The constructor seeds the numbers
' at 0, the extension at an empty string and the status at Active, so Status is Active unless a
' caller changes it. Every property passes straight through to its field.
Imports JalneVan.Core
Namespace Filter
''' <summary>
''' Page Filter
''' </summary>
<Serializable>
Public Class PageFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_PageID As Long
    Private m_DocumentID As Long
    ''' <summary>
    ''' Kept as Integer even though Number exposes it as Long.
    ''' </summary>
    Private m_PageNumber As Integer
    Private m_Extension As String
    Private m_Status As FBEnumerations.PageStatus
    Private m_CreatedDate As Date
    ''' <summary>
    ''' Also an Integer behind a Long property, as with the page number.
    ''' </summary>
    Private m_CreatedBy As Integer
    Private m_Width As Integer
    Private m_Height As Integer
    Private m_BinarySize As Long

    Public Sub New()
        m_PageID = 0
        m_DocumentID = 0
        m_PageNumber = 0
        m_Extension = String.Empty
        m_Status = FBEnumerations.PageStatus.Active
        ' The string literal is converted to a Date when the constructor runs, which gives a fixed
        ' starting creation date rather than Date's zero value.
        m_CreatedDate = "1990/01/01"
        m_CreatedBy = 0
        m_Width = 0
        m_Height = 0
        m_BinarySize = 0
    End Sub


    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            m_DocumentID = Value
        End Set
    End Property
    Public Property PageID() As Long
        Get
            Return m_PageID
        End Get
        Set(ByVal Value As Long)
            m_PageID = Value
        End Set
    End Property
    Public Property Number() As Long
        Get
            Return m_PageNumber
        End Get
        Set(ByVal Value As Long)
            ' The value narrows from Long to Integer here, so a value above Integer.MaxValue, such
            ' as 3,000,000,000, raises an OverflowException instead of being stored.
            m_PageNumber = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.PageStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.PageStatus)
            m_Status = Value
        End Set
    End Property
    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(ByVal Value As String)
            m_Extension = value
        End Set
    End Property
    Public Property CreatedDAte() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal Value As Date)
            m_CreatedDate = Value
        End Set
    End Property
    Public Property CreatedBy() As Long
        Get
            Return m_CreatedBy

        End Get
        Set(ByVal Value As Long)
            ' Same narrowing as Number: values outside the Integer range throw.
            m_CreatedBy = Value

        End Set
    End Property
    Public Property Width() As Integer
        Get
            Return m_Width

        End Get
        Set(ByVal Value As Integer)
            m_Width = Value
        End Set
    End Property
    Public Property Height() As Integer
        Get
            Return m_Height

        End Get
        Set(ByVal Value As Integer)
            m_Height = Value
        End Set
    End Property
    Public Property BinarySize() As Long
        Get
            Return m_BinarySize

        End Get
        Set(ByVal Value As Long)
            m_BinarySize = Value
        End Set
    End Property

End Class
End Namespace
