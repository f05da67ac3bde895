''' <summary>
''' Represents an access token for an e-form: its code, form and document IDs, creation, expiry and
''' use dates, a note and a status. Property setters mark the inherited sync flag as Edit when it
''' was NoChange. GenerateToken makes a short random code from a new GUID and writes it straight to
''' the field.
''' </summary>
<System.Serializable()> _
Public Class FormToken
    Inherits Base

    Private m_FormTokenID As Long = 0
    Private m_EformID As Long = 0
    ''' <summary>
    ''' Date fields default to 1 January 1990 rather than an empty value, so an unset date reads as
    ''' that day.
    ''' </summary>
    Private m_CreatedDate As Date = CDate("1/1/1990")
    Private m_ExpireDate As Date = CDate("1/1/1990")
    Private m_UsedDate As Date = CDate("1/1/1990")
    Private m_Code As String = ""
    Private m_Note As String = ""
    ''' <summary>
    ''' New tokens start out Active.
    ''' </summary>
    Private m_Status As FBEnumerations.AccessCodeStatus = FBEnumerations.AccessCodeStatus.Active
    Private m_DocumentID As Long = 0

    Public Property FormTokenID() As Long
        Get
            Return m_FormTokenID
        End Get
        Set(value As Long)
            ' Only NoChange becomes Edit; other sync states are kept, and every setter in this
            ' class follows the same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_FormTokenID = value
        End Set
    End Property

    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_EformID = value
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_CreatedDate = value
        End Set
    End Property

    Public Property ExpireDate() As Date
        Get
            Return m_ExpireDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_ExpireDate = value
        End Set
    End Property

    Public Property UsedDate() As Date
        Get
            Return m_UsedDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_UsedDate = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_Code = value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return m_Note
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_Note = value
        End Set
    End Property

    Public Property Status() As FBEnumerations.AccessCodeStatus
        Get
            Return m_Status
        End Get
        Set(value As FBEnumerations.AccessCodeStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_Status = value
        End Set
    End Property

    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_DocumentID = value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FormToken
        ' Wiring runs in the constructor so the token is set up before any property is assigned.
        WireCollections()
    End Sub


    ''' <summary>
    ''' There are no child objects, so there are no IDs to pass down.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub


    Public Sub GenerateToken(Optional ByVal length As Integer = 5)
        ' A GUID's 16 bytes encode to 24 Base64 characters ending in "==", and removing "+", "/"
        ' and "=" leaves at most 22 characters, all letters or digits.
        Dim token As Guid = Guid.NewGuid()
        Dim newtoken As String = Convert.ToBase64String(token.ToByteArray())
        newtoken = newtoken.Replace("+", "").Replace("=", "").Replace("/", "")

        ' Cuts the code to the requested length, 5 by default; when length is at least the cleaned
        ' string's length the whole string is kept, and a length of 0 gives an empty code.
        If newtoken.Length > length Then
            ' Writes the field rather than the Code property, so generating a code does not change
            ' the sync flag.
            m_Code = newtoken.Substring(0, length)
        Else
            m_Code = newtoken
        End If

    End Sub
End Class
