Imports System.Xml.Serialization
Imports JalneVan.Filter

Namespace Integration
<Serializable()>
Public Class IntegrationResource
    Inherits Base
#Region "Member Variables"
    ''' <summary>
    ''' ID of the owning integration; IntegrationResourceCollection.Fill filters on it when its
    ''' parent is an Integration.
    ''' </summary>
    Private m_IntegrationID As Long = 0
    Private m_Name As String = String.Empty
    ''' <summary>
    ''' The five MiscSetting fields hold plaintext in memory and are encrypted only for the duration
    ''' of Save.
    ''' </summary>
    Private m_MiscSetting1 As String = String.Empty
    Private m_MiscSetting2 As String = String.Empty
    Private m_MiscSetting3 As String = String.Empty
    Private m_MiscSetting4 As String = String.Empty
    Private m_MiscSetting5 As String = String.Empty
    Private m_RequestData As String = String.Empty
    Private m_ResponseData As String = String.Empty
    ''' <summary>
    ''' IV and key for EncryptValue. IntegrationResourceCollection.DecryptString sets the same
    ''' values as literals, so both must change together or loaded settings come back empty.
    ''' </summary>
    Private m_TripleDES_IV As String = "<TRIPLEDES_IV>"
    Private m_TripleDES_Key As String = "<TRIPLEDES_KEY>"

    ''' <summary>
    ''' Params are left out of both binary and XML serialization. After binary deserialization this
    ''' field is Nothing, because field initializers do not run.
    ''' </summary>
    <NonSerialized(), XmlIgnore()> Private m_Params As New IntegrationParamCollection()
#End Region
#Region "Accessor Methods"
    Public Property IntegrationID() As Long
        Get
            Return m_IntegrationID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange is raised to Edit, so a new or deleted resource keeps its flag; every
            ' setter here follows this rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_IntegrationID = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by Base's m_ObjectID; this is the value that Items_ItemAdded and UpdateChildIDs copy
    ''' into params.
    ''' </summary>
    Public Property IntegrationResourceID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Name = Value
        End Set
    End Property
    Public Property MiscSetting1() As String
        Get
            Return m_MiscSetting1
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_MiscSetting1 = Value
        End Set
    End Property
    Public Property MiscSetting2() As String
        Get
            Return m_MiscSetting2
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_MiscSetting2 = Value
        End Set
    End Property
    Public Property MiscSetting3() As String
        Get
            Return m_MiscSetting3
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_MiscSetting3 = Value
        End Set
    End Property
    Public Property MiscSetting4() As String
        Get
            Return m_MiscSetting4
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_MiscSetting4 = Value
        End Set
    End Property
    Public Property MiscSetting5() As String
        Get
            Return m_MiscSetting5
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_MiscSetting5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a collection does not attach handlers. Call WireCollections afterwards, or params
    ''' added later will not get this resource's ID.
    ''' </summary>
    <XmlIgnore()> Public Property Params() As IntegrationParamCollection
        Get
            Return m_Params
        End Get
        Set(value As IntegrationParamCollection)
            m_Params = value
        End Set
    End Property

    Public Property RequestData() As String
        Get
            Return m_RequestData
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RequestData = Value
        End Set
    End Property
    Public Property ResponseData() As String
        Get
            Return m_ResponseData
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ResponseData = Value
        End Set
    End Property
#End Region
#Region "Base Overridables"
    Friend Overrides Sub WireCollections()
        ' Handlers are removed before being added, so calling WireCollections again, as after
        ' replacing Params, leaves exactly one ItemAdded handler and one BatchCommand handler.
        ' Removing a handler that is not attached does nothing.
        WireCollection(Params)
        RemoveHandler Params.ItemAdded, New IntegrationParamCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
        RemoveHandler Params.BatchCommand, New BaseCollection.BatchCommandEventHandler(AddressOf BatchCommand)
        AddHandler Params.ItemAdded, New IntegrationParamCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
        ' BatchCommand events from the params are routed to this resource's own BatchCommand
        ' handler.
        AddHandler Params.BatchCommand, New BaseCollection.BatchCommandEventHandler(AddressOf BatchCommand)

        MyBase.WireCollections()
    End Sub
    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.IntegrationResource
        ' Because wiring happens in the constructor, params added through Params right after
        ' construction already receive the resource ID.
        WireCollections()
    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Sub UpdateChildIDs()
        ' Pushes the resource ID down to its params. Only mismatched ones are assigned, so params
        ' that are already correct keep their sync flag. For example, with ID 42, a param holding
        ' 0 becomes 42 and is marked Edit, while one holding 42 is untouched.
        For Each objParam As IntegrationParam In Params
            If objParam.IntegrationResourceID <> ID Then
                objParam.IntegrationResourceID = ID
            End If
        Next
    End Sub
    Public Overrides Function Save() As Long
        ' Plaintext copies are taken first so the in-memory object still holds readable settings
        ' after Save. Name, RequestData and ResponseData are saved as they are.
        Dim plain1 As String = m_MiscSetting1
        Dim plain2 As String = m_MiscSetting2
        Dim plain3 As String = m_MiscSetting3
        Dim plain4 As String = m_MiscSetting4
        Dim plain5 As String = m_MiscSetting5
        ' Setting through the properties raises a NoChange flag to Edit before MyBase.Save runs.
        Me.MiscSetting1 = Me.EncryptValue(Me.MiscSetting1)
        Me.MiscSetting2 = Me.EncryptValue(Me.MiscSetting2)
        Me.MiscSetting3 = Me.EncryptValue(Me.MiscSetting3)
        Me.MiscSetting4 = Me.EncryptValue(Me.MiscSetting4)
        Me.MiscSetting5 = Me.EncryptValue(Me.MiscSetting5)

        Try
            Return MyBase.Save()
        Finally
            ' Restored in Finally through the fields, so plaintext comes back even when the base
            ' save throws, without touching the sync flag again.
            m_MiscSetting1 = plain1
            m_MiscSetting2 = plain2
            m_MiscSetting3 = plain3
            m_MiscSetting4 = plain4
            m_MiscSetting5 = plain5
        End Try
    End Function
    ''' <summary>
    ''' Creates a new TripleDES for each call and returns the ciphertext bytes as Base64 text, the
    ''' form the collection's DecryptString is given on load.
    ''' </summary>
    Private Function EncryptValue(ByVal input As String) As String
        Dim encryptionMachine As JalneVan.Encryption.TripleDES = New JalneVan.Encryption.TripleDES()
        encryptionMachine.IV = m_TripleDES_IV
        encryptionMachine.Key = m_TripleDES_Key

        Return Convert.ToBase64String(encryptionMachine.EncryptString(input))
    End Function
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        ' Stamps this resource's current ID on each param as it is added, before it is stored.
        ' UpdateChildIDs re-syncs the params later if the ID changes.
        CType(NewObject, IntegrationParam).IntegrationResourceID = m_ObjectID
    End Sub
#End Region
End Class
End Namespace
