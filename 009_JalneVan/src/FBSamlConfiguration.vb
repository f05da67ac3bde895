Imports JalneVan.Business
Imports JalneVan.Filter

Imports JalneVan.Communication

''' <summary>
''' Holds one single sign-on (SAML) configuration. Every setter moves the sync flag from NoChange to
''' Edit and leaves any other flag state alone. Assigning the value a property already holds still
''' marks the object as edited, because these setters never compare old and new values.
''' </summary>
<Serializable()> _
Public Class FBSamlConfiguration
    Inherits Base

    ''' <summary>
    ''' Defaults are 0 for ids, empty strings for text and False for every signing or encryption
    ''' switch, so a new instance asks for no signing and no encryption until set.
    ''' </summary>
    Dim m_ServiceProviderSettingId As Long = 0
    ''' <summary>
    ''' Each of these is a private instance field, so all of them, the password and key text
    ''' included, are part of the state carried when this Serializable object is serialized.
    ''' </summary>
    Dim m_ServiceName As String = ""
    ''' <summary>
    ''' Strings are held exactly as assigned; no setter trims, checks or converts text, so a caller
    ''' can store Nothing and later read back Nothing instead of the empty default.
    ''' </summary>
    Dim m_CertificatePassword As String = ""
    Dim m_Certificate As String = ""
    Dim m_PublicKey As String = ""
    Dim m_AssertionConsumerServiceUrl As String = ""
    ''' <summary>
    ''' As with ServiceProviderSettingId, no setter checks a range, so 0, a negative number or any
    ''' other Long is stored as given.
    ''' </summary>
    Dim m_IdentityProviderSettingId As Long = 0
    Dim m_Server As String = ""
    Dim m_IdentityName As String = ""
    ''' <summary>
    ''' CertificateFile and Certificate are separate fields with separate setters; assigning one
    ''' never changes the other.
    ''' </summary>
    Dim m_CertificateFile As String = ""
    ''' <summary>
    ''' These three Sign switches and the five Want switches below are independent Booleans; setting
    ''' one never changes another, so any mix of them can be stored.
    ''' </summary>
    Dim m_SignAuthnRequest As Boolean = False
    Dim m_SignLogoutRequest As Boolean = False
    Dim m_SignLogoutResponse As Boolean = False
    ''' <summary>
    ''' The binding and the URL of each service are kept in separate fields, so setting a URL leaves
    ''' its binding at "" unless the binding is set too.
    ''' </summary>
    Dim m_SingleLogoutServiceBinding As String = ""
    Dim m_SingleLogoutServiceUrl As String = ""
    Dim m_SingleSignOnServiceBinding As String = ""
    Dim m_SingleSignOnServiceUrl As String = ""
    Dim m_WantAssertionEncrypted As Boolean = False
    Dim m_WantAssertionSigned As Boolean = False
    Dim m_WantLogoutRequestSigned As Boolean = False
    Dim m_WantLogoutResponseSigned As Boolean = False
    Dim m_WantSAMLResponseSigned As Boolean = False

    ''' <summary>
    ''' This id and IdentityProviderSettingId are plain fields. Setting either one does not change
    ''' the base object id.
    ''' </summary>
    Public Property ServiceProviderSettingId As Long
        Get
            ' Getters return the field directly and never touch m_SyncFlag, so reading any
            ' property leaves the object's flag as it was.
            Return m_ServiceProviderSettingId
        End Get
        Set(value As Long)
            ' The flag only changes from NoChange, so an object already in another state keeps
            ' that state. The same pattern repeats in every setter below.
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                ' Example: on an object whose flag is NoChange, setting this id to 42 turns the
                ' flag to Edit and stores 42; setting it again to 7 finds Edit, skips this line
                ' and only stores 7.
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' The flag is updated before the value is stored; since this plain field assignment
            ' cannot fail, either order leaves the same end state.
            m_ServiceProviderSettingId = value
        End Set
    End Property
    Public Property ServiceName As String
        Get
            ' Returns the stored value, so it is "" on a new instance and Nothing only after
            ' Nothing was assigned.
            Return m_ServiceName
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Any string, empty or Nothing, is stored as given and still goes through the flag
            ' check above.
            m_ServiceName = value
        End Set
    End Property
    Public Property CertificatePassword As String
        Get
            Return m_CertificatePassword
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Kept as the string given; nothing in this class reads it together with Certificate
            ' or CertificateFile.
            m_CertificatePassword = value
        End Set
    End Property
    Public Property Certificate As String
        Get
            Return m_Certificate
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Certificate = value
        End Set
    End Property
    Public Property PublicKey As String
        Get
            Return m_PublicKey
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' PublicKey is stored apart from Certificate; the class never derives one from the
            ' other, so a caller that needs both must set both.
            m_PublicKey = value
        End Set
    End Property
    Public Property AssertionConsumerServiceUrl As String
        Get
            Return m_AssertionConsumerServiceUrl
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_AssertionConsumerServiceUrl = value
        End Set
    End Property
    Public Property IdentityProviderSettingId As Long
        Get
            ' This id has no link to ServiceProviderSettingId inside the class; the two may be
            ' equal or differ.
            Return m_IdentityProviderSettingId
        End Get
        Set(value As Long)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' The value is stored without checking it against any other object or id.
            m_IdentityProviderSettingId = value
        End Set
    End Property
    Public Property Server As String
        Get
            Return m_Server
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Server = value
        End Set
    End Property
    Public Property IdentityName As String
        Get
            Return m_IdentityName
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Same setter shape as the others: mark edited if still NoChange, then overwrite the
            ' field.
            m_IdentityName = value
        End Set
    End Property
    Public Property CertificateFile As String
        Get
            Return m_CertificateFile
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_CertificateFile = value
        End Set
    End Property
    Public Property SignAuthnRequest As Boolean
        Get
            Return m_SignAuthnRequest
        End Get
        Set(value As Boolean)
            ' The Sign and Want setters differ only in the field they write; none of them reads or
            ' adjusts any other switch.
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SignAuthnRequest = value
        End Set
    End Property
    Public Property SignLogoutRequest As Boolean
        Get
            Return m_SignLogoutRequest
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SignLogoutRequest = value
        End Set
    End Property
    Public Property SignLogoutResponse As Boolean
        Get
            Return m_SignLogoutResponse
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SignLogoutResponse = value
        End Set
    End Property
    Public Property SingleLogoutServiceBinding As String
        Get
            Return m_SingleLogoutServiceBinding
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Binding text is stored verbatim; the class neither compares it with a list of
            ' bindings nor pairs it with SingleLogoutServiceUrl.
            m_SingleLogoutServiceBinding = value
        End Set
    End Property
    Public Property SingleLogoutServiceUrl As String
        Get
            Return m_SingleLogoutServiceUrl
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SingleLogoutServiceUrl = value
        End Set
    End Property
    Public Property SingleSignOnServiceBinding As String
        Get
            Return m_SingleSignOnServiceBinding
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SingleSignOnServiceBinding = value
        End Set
    End Property
    Public Property SingleSignOnServiceUrl As String
        Get
            Return m_SingleSignOnServiceUrl
        End Get
        Set(value As String)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' The URL is kept as a plain string, not parsed, so any text is stored and returned
            ' unchanged.
            m_SingleSignOnServiceUrl = value
        End Set
    End Property
    Public Property WantAssertionEncrypted As Boolean
        Get
            Return m_WantAssertionEncrypted
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Only this setter writes m_WantAssertionEncrypted, and only the getter above reads it
            ' inside this class.
            m_WantAssertionEncrypted = value
        End Set
    End Property
    Public Property WantAssertionSigned As Boolean
        Get
            Return m_WantAssertionSigned
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_WantAssertionSigned = value
        End Set
    End Property
    Public Property WantLogoutRequestSigned As Boolean
        Get
            Return m_WantLogoutRequestSigned
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_WantLogoutRequestSigned = value
        End Set
    End Property
    Public Property WantLogoutResponseSigned As Boolean
        Get
            Return m_WantLogoutResponseSigned
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_WantLogoutResponseSigned = value
        End Set
    End Property
    Public Property WantSAMLResponseSigned As Boolean
        Get
            ' Like every getter here, returns the field with no side effects.
            Return m_WantSAMLResponseSigned
        End Get
        Set(value As Boolean)
            If ( m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange ) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' After this line the flag is Edit, unless it already held some other state, the same
            ' outcome as every setter above.
            m_WantSAMLResponseSigned = value
        End Set
    End Property


    ''' <summary>
    '''  There are no collections in the class to wire.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub WireCollections()
        ' No collections of its own, but the base wiring must still run.
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Instantiates a FBSamlConfiguration object instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Nothing else assigns the object type, so the constructor must set it.
        m_ObjectType = FBEnumerations.ObjectType.FBSamlConfiguration
        ' Calls the override above, which only forwards to the base wiring; it runs after
        ' m_ObjectType is assigned, so the type is already in place when that wiring runs.
        WireCollections()
    End Sub

    ''' <summary>
    ''' Empty Function
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
