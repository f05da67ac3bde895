Namespace Integration
<Serializable()>
Public Class IntegrationParam
    Inherits Base
#Region "Member Variables"
    ''' <summary>
    ''' Holds the owning resource's ID. IntegrationResource stamps it when this param is added to
    ''' its Params, and again in UpdateChildIDs.
    ''' </summary>
    Dim m_IntegrationResourceID As Long = 0
    Dim m_Name As String = String.Empty
    Dim m_Value As String = String.Empty
    Dim m_Type As FBEnumerations.IntegrationParamType = FBEnumerations.IntegrationParamType.Text
    Dim m_ParentIntegrationParamID As Long = 0
    ''' <summary>
    ''' IV and key for EncryptValue. IntegrationParamCollection.DecryptString sets the same two
    ''' values as literals, so both places must change together or loaded values come back empty.
    ''' </summary>
    Dim m_TripleDES_IV As String = "<TRIPLEDES_IV>"
    Dim m_TripleDES_Key As String = "<TRIPLEDES_KEY>"
#End Region
#Region "Accessor Methods"
    Public Property IntegrationResourceID() As Long
        Get
            Return m_IntegrationResourceID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange flag is raised to Edit; any other flag is left as it is, so a new or
            ' deleted object keeps its state. Every setter below follows this rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_IntegrationResourceID = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by Base's m_ObjectID, so this is the param's own record ID.
    ''' </summary>
    Public Property IntegrationParamID() As Long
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
    Public Property Type() As FBEnumerations.IntegrationParamType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As FBEnumerations.IntegrationParamType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Type = Value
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
    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Value = Value
        End Set
    End Property
    Public Property ParentIntegrationParamID() As Long
        Get
            Return m_ParentIntegrationParamID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentIntegrationParamID = Value
        End Set
    End Property
#End Region
#Region "Base Overridables"
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.IntegrationParam
        WireCollections()

    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Sub UpdateChildIDs()
    End Sub
    Public Overrides Function Save() As Long
        ' The plaintext is kept so the object still holds readable text once Save returns. For
        ' example, Value "abc" is written as Base64 ciphertext but reads "abc" again afterwards.
        Dim plainValue As String = m_Value
        ' Going through the property rather than the field raises a NoChange flag to Edit, so an
        ' unchanged param is marked edited before MyBase.Save runs.
        Me.Value = Me.EncryptValue(plainValue)
        Try
            Return MyBase.Save()
        Finally
            ' Restored in Finally and through the field, so the plaintext comes back even if the
            ' base save throws, and the sync flag is not touched a second time.
            m_Value = plainValue
        End Try
    End Function
    ''' <summary>
    ''' Builds a fresh TripleDES for each call and returns its ciphertext bytes as a Base64 string;
    ''' the collection's DecryptString is the reading side.
    ''' </summary>
    Private Function EncryptValue(ByVal input As String) As String
        Dim encryptionMachine As JalneVan.Encryption.TripleDES = New JalneVan.Encryption.TripleDES()
        encryptionMachine.IV = m_TripleDES_IV
        encryptionMachine.Key = m_TripleDES_Key

        Return Convert.ToBase64String(encryptionMachine.EncryptString(input))
    End Function
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        CType(NewObject, IntegrationParam).ParentIntegrationParamID = m_ObjectID
    End Sub
#End Region
End Class
End Namespace
