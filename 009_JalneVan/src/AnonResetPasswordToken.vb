' Holds a reset-token record made of the token text, its expiry, a used flag and a visit ID, on
' top of the shared base object. As in the other record classes, every setter moves the inherited
' sync flag from NoChange to Edit. A loader therefore has to set SyncFlag back to NoChange once
' the fields are filled.
Imports System.Runtime.CompilerServices


<Serializable()>
Public Class AnonResetPasswordToken
    Inherits JalneVan.Base

    Private m_AnonResetPasswordTokenID As Long
    Private m_Token As String
    Private m_TokenExpires As Date
    Private m_IsUsed As Boolean
    Private m_AnonVisitID As String


    ''' <summary>
    ''' Unlike AnonFormData, the ID lives in its own field, so this property never sets the
    ''' inherited m_ObjectID.
    ''' </summary>
    Public Property AnonResetPasswordTokenID() As Long
        Get
            Return m_AnonResetPasswordTokenID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AnonResetPasswordTokenID = value
        End Set
    End Property

    Public Property Token() As String
        Get
            Return m_Token
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Token = value
        End Set
    End Property

    Public Property TokenExpires() As Date
        Get
            Return m_TokenExpires
        End Get
        Set(ByVal value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_TokenExpires = value
        End Set
    End Property

    Public Property IsUsed() As Boolean
        Get
            Return m_IsUsed
        End Get
        Set(ByVal value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_IsUsed = value
        End Set
    End Property

    Public Property AnonVisitID() As String
        Get
            Return m_AnonVisitID
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AnonVisitID = value
        End Set
    End Property


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        m_AnonResetPasswordTokenID = 0
        ' Integer 0 is assigned to String fields here and on m_AnonVisitID, which through implicit
        ' conversion stores the text "0".
        m_Token = 0
        m_TokenExpires = New Date(1900, 1, 1)
        m_IsUsed = False
        m_AnonVisitID = 0
        ' The type code is set before WireCollections so that the base wiring sees the correct
        ' object type.
        m_ObjectType = Core.Models.Enums.ObjectType.AnonResetPasswordToken
        WireCollections()
    End Sub
    ''' <summary>
    ''' Returns only the token text; the expiry, the used flag and the IDs are not included.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Token
    End Function

    Public Overrides Function Delete() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Empty because this class wires no child collections of its own.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

End Class
