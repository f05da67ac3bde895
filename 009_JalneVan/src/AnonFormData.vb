' Holds one key/value pair that belongs to a form history record and tracks whether it has changed
' since it was loaded. Each property setter moves the inherited sync flag from NoChange to Edit
' before it stores the value. Loading code therefore has to set the flag back afterwards, as the
' collection's Populate does.
Imports System.Runtime.CompilerServices


<Serializable()> _
Public Class AnonFormData
    Inherits JalneVan.Base

    Private m_AnonFormHistID As Long
    Private m_Key As String
    Private m_Value As String

    ''' <summary>
    ''' The record ID is kept in the inherited m_ObjectID rather than in a field of its own, so
    ''' base-class code that reads m_ObjectID sees this same value.
    ''' </summary>
    Public Property AnonFormDataID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            ' Only NoChange is promoted to Edit; any other flag value is left as it is.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = value
        End Set
    End Property

    Public Property AnonFormHistID() As Long
        Get
            Return m_AnonFormHistID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AnonFormHistID = value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return m_Key
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Key = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Value = value
        End Set
    End Property


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub


    Public Sub New()
        m_AnonFormHistID = 0
        m_Key = ""
        m_Value = ""
        ' The object type code is set before WireCollections runs, so the base wiring already sees
        ' this instance as AnonFormData.
        m_ObjectType = Core.Models.Enums.ObjectType.AnonFormData
        WireCollections()
    End Sub
    ''' <summary>
    ''' The dollar signs are literal text in the format, so Key "a" and Value "b" give "$a:$b".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("${0}:${1}", m_Key, m_Value)
    End Function

    Public Overrides Function Delete() As Boolean
        Return False
    End Function

    Public Overrides Sub UpdateChildIDs()
    End Sub

End Class
