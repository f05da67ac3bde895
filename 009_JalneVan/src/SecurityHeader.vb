''' <summary>
''' Holds one named security header value with a SecurityHeaderType, defaulting to Response, plus
''' created and modified timestamps. Its ID is stored in the base class's m_ObjectID rather than in
''' a field of its own. Every setter changes a NoChange sync flag to Edit before storing, and that
''' includes the ID. GetLoggableValue formats the name and value into a single text for logging.
''' </summary>
<Serializable()> _
Public Class SecurityHeader
    Inherits Base

    Public Property SecurityHeaderID() As Long
        Get
            ' Reading or writing SecurityHeaderID reads or changes the base object's identity
            ' directly.
            Return Me.m_ObjectID
        End Get
        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_ObjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' Name and Value start as empty strings, so they are not Nothing until assigned.
    ''' </summary>
    Dim _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _name = value
        End Set
    End Property

    Dim _value As String = String.Empty
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _value = value
        End Set
    End Property

    ''' <summary>
    ''' A new header is a Response header until Type is set.
    ''' </summary>
    Dim _type As FBEnumerations.SecurityHeaderType = FBEnumerations.SecurityHeaderType.Response
    Public Property Type() As FBEnumerations.SecurityHeaderType
        Get
            Return _type
        End Get
        Set(value As FBEnumerations.SecurityHeaderType)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _type = value
        End Set
    End Property

    ''' <summary>
    ''' Both dates hold DateTime.MinValue until assigned or loaded.
    ''' </summary>
    Dim _dateCreated As DateTime
    Public Property DateCreated() As DateTime
        Get
            Return _dateCreated
        End Get
        Set(value As DateTime)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _dateCreated = value
        End Set
    End Property

    Dim _dateModified As DateTime
    Public Property DateModified() As DateTime
        Get
            Return _dateModified
        End Get
        Set(value As DateTime)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _dateModified = value
        End Set
    End Property

#Region " Wire Collections "
    ''' <summary>
    ''' Only base wiring is needed, since a header owns no child collections.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
#End Region

#Region " Create "
    Public Sub New()
        MyBase.New()

        ' Set object type
        m_ObjectType = FBEnumerations.ObjectType.SecurityHeader

        ' Finish creation
        Me.WireCollections()
    End Sub

#End Region

#Region " Data Access "
    ''' <summary>
    ''' Empty, because there are no child IDs to copy.
    ''' </summary>
    Overrides Sub UpdateChildIDs()
        ' Copy all of the child IDs as required
    End Sub
#End Region

    Public Function GetLoggableValue() As String
        ' Name "A" with Value "B" gives "Name: A; Value: B". The value appears in full, unmasked.
        Return $"Name: {Name}; Value: {Value}"
    End Function
End Class
