' Holds one record whose ID lives in the inherited object ID, together with a file ID, roll,
' frame, status and divider value. Every setter flags the object as edited the first time a
' loaded, unchanged object is modified. The constructor sets the object type before wiring
' collections, and ToString joins roll and frame for display.
Imports JalneVan.FBEnumerations

<Serializable()>
Public Class CAR
    Inherits Base

#Region " Declarations "
    Private m_FileID As Long = 0
    Private m_Roll As String = String.Empty
    Private m_Frame As String = String.Empty
    ''' <summary>
    ''' A new object starts with Status 1, not 0.
    ''' </summary>
    Private m_Status As Long = 1
    Private m_Divider As String = String.Empty
#End Region

#Region " Accessor Properties "

    Public Property FileID() As Long
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange flag becomes Edit; any other sync flag is left as it is.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_FileID = Value
        End Set
    End Property

    ''' <summary>
    ''' CARID reads and writes the inherited m_ObjectID, so it is the same value as the object's
    ''' generic ID.
    ''' </summary>
    Public Property CARID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property

    Public Property Roll() As String
        Get
            Return m_Roll
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Roll = Value
        End Set
    End Property

    Public Property Frame() As String
        Get
            Return m_Frame
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Frame = Value
        End Set
    End Property

    Public Property Status() As Long
        Get
            Return m_Status
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Status = Value
        End Set
    End Property

    Public Property Divider() As String
        Get
            Return m_Divider
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Divider = Value
        End Set
    End Property
#End Region

#Region " Methods "

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

#End Region

#Region " Ctor "
    Public Sub New()
        MyBase.New()
        ' The object type is assigned before WireCollections runs, so the base wiring already sees
        ' this object as a CAR.
        m_ObjectType = FBEnumerations.ObjectType.CAR
        WireCollections()
    End Sub
#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String
        ' For example, Roll "12" and Frame "7A" give "12; 7A". Two empty fields give "; ".
        Return m_Roll & "; " & m_Frame
    End Function

    Public Overrides Sub UpdateChildIDs()
    End Sub

#End Region


End Class
