Imports Core.Extensions
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Persisted user account. Scalar profile fields are serialized, and most setters move SyncFlag
''' from NoChange to Edit. The child collections are excluded from serialization and are rebuilt and
''' rewired by WireCollections. Save enforces a unique user name and email before delegating to
''' Base. ValidatePassword and CheckPassword carry the password rules and the login comparison.
''' </summary>
<Serializable()>
Public Class User
    Inherits Base
    ''' <summary>
    ''' Login name. Save checks it for uniqueness, ValidatePassword compares it with the candidate
    ''' password, GetDisplayName falls back to it, and Items_ItemAdded copies it onto new Checkouts.
    ''' </summary>
    Private m_Name As String = String.Empty
    ''' <summary>
    ''' Backing store for DisplayName.
    ''' </summary>
    Private m_Contact As String = String.Empty
    ''' <summary>
    ''' Holds the stored password hash that CheckPassword compares against. It has no setter in this
    ''' class, so it is written only through this Friend field. An empty value makes CheckPassword
    ''' return False for every input.
    ''' </summary>
    Friend m_Password As String = String.Empty
    ''' <summary>
    ''' Surfaced only through the read-only PasswordModified property; nothing in this class sets
    ''' it.
    ''' </summary>
    Friend m_PasswordModified As Boolean = False
    Private m_Email As String = String.Empty
    Private m_Address1 As String = String.Empty
    Private m_Address2 As String = String.Empty
    Private m_City As String = String.Empty
    Private m_State As String = String.Empty
    Private m_Zip As String = String.Empty
    Private m_Phone As String = String.Empty
    Private m_Fax As String = String.Empty
    Private m_Website As String = String.Empty
    Private m_ForcePassword As Boolean = False
    Private m_Admin As Boolean = False
    Private m_AccessAdmin As Boolean = False
    Private m_Hidden As Boolean = False
    ''' <summary>
    ''' Backing store for Status. The property is Int64 but this field is Integer, so a value
    ''' outside the Integer range makes the setter's implicit conversion throw an OverflowException.
    ''' </summary>
    Private m_Status As Integer = 1
    Private m_ClipboardOnly As Boolean = False
    Private m_FormsOnly As Boolean = False
    Private m_OutOfOffice As Boolean = False
    Private m_PasswordDate As DateTime = "1990/01/01"
    ''' <summary>
    ''' Friend so that assembly code can write the expiry directly. PasswordExpires_Int is the other
    ''' route around the lock check.
    ''' </summary>
    Friend m_PasswordExpires As DateTime = "1990/01/01"
    Private m_TimeZone As Long = -6
    ''' <summary>
    ''' Shared by Location and Active. Active reads True only when this is 0, so Location = 2 reads
    ''' as inactive. Setting Active to False always writes 1, overwriting whatever nonzero value was
    ''' there.
    ''' </summary>
    Private m_Location As Integer = 0
    Private m_FBGUID As String = String.Empty
    Private m_CustomURL As String = String.Empty
    Private m_DefaultViewer As String = String.Empty
    Private m_StartScreen As FBEnumerations.StartScreen = FBEnumerations.StartScreen.Workspace
    Private m_RMRights As FBEnumerations.RecordManagementRights = FBEnumerations.RecordManagementRights.UnKnown
    Private m_LockRequest As Boolean = False
    Private m_GroupAdmin As Boolean = False
    ''' <summary>
    ''' Set only by Lock and never cleared in this class. Once True, the setters that test it throw
    ''' FBException. DisplayName, Email, the address and phone fields, RecordManagementRights,
    ''' LockRequest, GroupAdmin, Custom1 to Custom6 and DelegateUserID do not test it and stay
    ''' writable.
    ''' </summary>
    Friend m_Locked As Boolean
    Private m_Custom1 As String = String.Empty
    Private m_Custom2 As String = String.Empty
    Private m_Custom3 As String = String.Empty
    Private m_Custom4 As String = String.Empty
    Private m_Custom5 As String = String.Empty
    Private m_Custom6 As String = String.Empty
    ''' <summary>
    ''' Integer field behind an Int64 property. The setter's implicit narrowing throws an
    ''' OverflowException for values beyond Integer.MaxValue.
    ''' </summary>
    Private m_DelegateUserID As Integer = 0

    ''' <summary>
    ''' These child collections are skipped by both binary and XML serialization. Field initializers
    ''' do not run when a binary formatter rebuilds the object, so after deserialization they can be
    ''' Nothing until WireCollections replaces them.
    ''' </summary>
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Checkouts As New CheckoutCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Clipboard As New Clipboard
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_SubDividerClipboard As New SubDividerClipboard
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Groups As New SyncUserGroupCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_PasswordHistory As New PasswordCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Projects As New ProjectCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Requests As New RequestCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_RoutedItems As New RoutedItemCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Stamps As New StampCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_RecycleBin As New RecycleBin
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_UserGridSettings As New UserGridSettingsCollection
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_UserSettings As New UserSettingsCollection

    ''' <summary>
    ''' Each collection property hands out the live collection and its setter only swaps the
    ''' reference. Items_ItemAdded is attached only in WireCollections, so a replaced collection
    ''' raises no handler until WireCollections runs again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Checkouts() As CheckoutCollection
        Get
            Return m_Checkouts
        End Get
        Set(ByVal value As CheckoutCollection)
            m_Checkouts = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Clipboard() As Clipboard
        Get
            Return m_Clipboard
        End Get
        Set(ByVal value As Clipboard)
            m_Clipboard = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property SubDividerClipboard() As SubDividerClipboard
        Get
            Return m_SubDividerClipboard
        End Get
        Set(ByVal value As SubDividerClipboard)
            m_SubDividerClipboard = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Groups() As GroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As GroupCollection)
            ' CType throws InvalidCastException if the assigned GroupCollection is not actually a
            ' SyncUserGroupCollection.
            m_Groups = CType(value, SyncUserGroupCollection)
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property PasswordHistory() As PasswordCollection
        Get
            Return m_PasswordHistory
        End Get
        Set(ByVal value As PasswordCollection)
            m_PasswordHistory = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Projects() As ProjectCollection
        Get
            Return m_Projects
        End Get
        Set(ByVal value As ProjectCollection)
            m_Projects = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Requests() As RequestCollection
        Get
            Return m_Requests
        End Get
        Set(ByVal value As RequestCollection)
            m_Requests = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property RoutedItems() As RoutedItemCollection
        Get
            Return m_RoutedItems
        End Get
        Set(ByVal value As RoutedItemCollection)
            m_RoutedItems = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property RecycleBin() As RecycleBin
        Get
            Return m_RecycleBin
        End Get
        Set(ByVal value As RecycleBin)
            m_RecycleBin = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Stamps() As StampCollection
        Get
            Return m_Stamps
        End Get
        Set(ByVal value As StampCollection)
            m_Stamps = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property UserGridSettings() As UserGridSettingsCollection
        Get
            Return m_UserGridSettings
        End Get
        Set(ByVal value As UserGridSettingsCollection)
            m_UserGridSettings = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()>
    Public Property UserSettings() As UserSettingsCollection
        Get
            Return m_UserSettings
        End Get
        Set(ByVal value As UserSettingsCollection)
            m_UserSettings = value
        End Set
    End Property

    'User Properties
    Public Property UserID() As Int64
        Get
            ' UserID is the base object ID. Items_ItemAdded and UpdateChildIDs copy this value
            ' into child records.
            Return m_ObjectID
        End Get
        Set(ByVal value As Int64)
            ' The lock check runs before the sync flag changes, so a rejected edit leaves the flag
            ' untouched. The flag only moves NoChange to Edit; an object already flagged Add or
            ' Delete keeps its flag.
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            ' The name is stored through CleanupString, unlike the constructor overload, which
            ' stores the raw name.
            m_Name = CleanupString(value)
        End Set
    End Property
    ''' <summary>
    ''' DisplayName has no lock check, so a locked user's display name can still be edited.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            Return m_Contact
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Contact = CleanupString(value)
        End Set
    End Property
    ''' <summary>
    ''' Exposes the stored hash, never the clear text.
    ''' </summary>
    Public ReadOnly Property Password() As String
        Get
            Return m_Password
        End Get

    End Property
    ''' <summary>
    ''' Declared as String over a Boolean field, so callers get the converted text "True" or
    ''' "False".
    ''' </summary>
    Public ReadOnly Property PasswordModified() As String
        Get
            Return m_PasswordModified
        End Get

    End Property
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Email = CleanupString(value)
        End Set
    End Property
    Public Property Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Address1 = CleanupString(value)
        End Set
    End Property
    Public Property Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Address2 = CleanupString(value)
        End Set
    End Property
    Public Property City() As String
        Get
            Return m_City
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_City = CleanupString(value)
        End Set
    End Property
    Public Property State() As String
        Get
            Return m_State
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_State = CleanupString(value)
        End Set
    End Property
    Public Property Zip() As String
        Get
            Return m_Zip
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Zip = CleanupString(value)
        End Set
    End Property
    Public Property Phone() As String
        Get
            Return m_Phone
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Phone = CleanupString(value)
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return m_Fax
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Fax = CleanupString(value)
        End Set
    End Property
    Public Property Website() As String
        Get
            Return m_Website
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Website = CleanupString(value)
        End Set
    End Property
    Public Property ForcePassword() As Boolean
        Get
            Return m_ForcePassword
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ForcePassword = value
        End Set
    End Property
    Public Property Admin() As Boolean
        Get
            Return m_Admin
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Admin = value
        End Set
    End Property
    Public Property AccessAdmin() As Boolean
        Get
            Return m_AccessAdmin
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AccessAdmin = value
        End Set
    End Property
    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Hidden = value
        End Set
    End Property
    ''' <summary>
    ''' The Int64 value narrows into an Integer field on assignment; see m_Status.
    ''' </summary>
    Public Property Status() As Int64
        Get
            Return m_Status
        End Get
        Set(ByVal value As Int64)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = value
        End Set
    End Property
    Public Property ClipboardOnly() As Boolean
        Get
            Return m_ClipboardOnly
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ClipboardOnly = value
        End Set
    End Property
    Public Property FormsOnly() As Boolean
        Get
            Return m_FormsOnly
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FormsOnly = value
        End Set
    End Property
    Public Property PasswordDate() As Date
        Get
            Return m_PasswordDate
        End Get
        Set(ByVal value As Date)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PasswordDate = value
        End Set
    End Property
    Public Property PasswordExpires() As Date
        Get
            Return m_PasswordExpires
        End Get
        Set(ByVal value As Date)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PasswordExpires = value
        End Set
    End Property
    ''' <summary>
    ''' Sets the expiry while skipping the m_Locked check, but still marks the object Edited.
    ''' Assembly code uses it to update expiry on a locked user.
    ''' </summary>
    Friend Sub PasswordExpires_Int(ByVal d As Date)
        If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        m_PasswordExpires = d
    End Sub
    Public Property TimeZone() As Int64
        Get
            Return m_TimeZone
        End Get
        Set(ByVal value As Int64)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_TimeZone = value
        End Set
    End Property
    Public Property Location() As Integer
        Get
            Return m_Location
        End Get
        Set(ByVal value As Integer)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Location = value
        End Set
    End Property
    ''' <summary>
    ''' Derived view over m_Location rather than its own field. Locking it also blocks changes to
    ''' Location.
    ''' </summary>
    Public Property Active As Boolean
        Get
            Return m_Location = 0
        End Get
        Set(value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            If value = True Then
                m_Location = 0
            Else
                m_Location = 1
            End If
        End Set
    End Property
    Public Property OutOfOffice() As Boolean
        Get
            Return m_OutOfOffice
        End Get
        Set(ByVal value As Boolean)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_OutOfOffice = value
        End Set
    End Property
    ''' <summary>
    ''' FBGUID, CustomURL, DefaultViewer and StartScreen honour the lock but do not move SyncFlag to
    ''' Edit. Changing only these leaves the object at NoChange.
    ''' </summary>
    Public Property FBGUID() As String
        Get
            Return m_FBGUID
        End Get
        Set(ByVal value As String)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            m_FBGUID = value
        End Set
    End Property
    Public Property CustomURL() As String
        Get
            Return m_CustomURL
        End Get
        Set(ByVal value As String)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            m_CustomURL = value
        End Set
    End Property
    Public Property DefaultViewer() As String
        Get
            Return m_DefaultViewer
        End Get
        Set(ByVal value As String)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            m_DefaultViewer = value
        End Set
    End Property
    Public Property StartScreen() As FBEnumerations.StartScreen
        Get
            Return m_StartScreen
        End Get
        Set(ByVal value As FBEnumerations.StartScreen)
            If m_Locked Then Throw New FBException(FBEnumerations.ErrorCodes.User_Edit_Custom_Error, New Exception("Could not modify locked User"), Nothing)
            m_StartScreen = value
        End Set
    End Property
    ''' <summary>
    ''' Plain flag with no lock check or sync flag change; nothing in this class reads it.
    ''' </summary>
    Public Property ResetPasswordExpires As Boolean = False
    ''' <summary>
    ''' From here down to DelegateUserID, the setters neither check the lock nor mark the object
    ''' Edited.
    ''' </summary>
    Public Property RecordManagementRights() As FBEnumerations.RecordManagementRights
        Get
            Return m_RMRights
        End Get
        Set(ByVal value As FBEnumerations.RecordManagementRights)
            m_RMRights = value
        End Set
    End Property
    Public Property LockRequest() As Boolean
        Get
            Return m_LockRequest
        End Get
        Set(ByVal value As Boolean)
            m_LockRequest = value
        End Set
    End Property
    Public Property GroupAdmin() As Boolean
        Get
            Return m_GroupAdmin
        End Get
        Set(ByVal value As Boolean)
            m_GroupAdmin = value
        End Set
    End Property
    ''' <summary>
    ''' ToUpper makes the comparison case-insensitive, so "esuser" matches. If m_Name is Nothing,
    ''' which only the name constructor can cause, ToUpper throws a NullReferenceException.
    ''' </summary>
    Public ReadOnly Property IsESUser As Boolean
        Get
            Return m_Name.ToUpper.Equals("ESUSER")
        End Get
    End Property
    Public Property Custom1() As String
        Get
            Return m_Custom1
        End Get
        Set(ByVal value As String)
            m_Custom1 = value
        End Set
    End Property
    Public Property Custom2() As String
        Get
            Return m_Custom2
        End Get
        Set(ByVal value As String)
            m_Custom2 = value
        End Set
    End Property
    Public Property Custom3() As String
        Get
            Return m_Custom3
        End Get
        Set(ByVal value As String)
            m_Custom3 = value
        End Set
    End Property
    Public Property Custom4() As String
        Get
            Return m_Custom4
        End Get
        Set(ByVal value As String)
            m_Custom4 = value
        End Set
    End Property
    Public Property Custom5() As String
        Get
            Return m_Custom5
        End Get
        Set(ByVal value As String)
            m_Custom5 = value
        End Set
    End Property
    Public Property Custom6() As String
        Get
            Return m_Custom6
        End Get
        Set(ByVal value As String)
            m_Custom6 = value
        End Set
    End Property
    Public Property DelegateUserID() As Int64
        Get
            Return m_DelegateUserID
        End Get
        Set(ByVal value As Int64)
            m_DelegateUserID = value
        End Set
    End Property
    ''' <summary>
    ''' The document security entry the user stands for (0 for a person).
    ''' </summary>
    Public Property DocumentSecurityID() As Int64

    ''' <summary>
    ''' Three phases: recreate any Nothing collection through its property, register each collection
    ''' through the base WireCollection, then attach the add handlers. Running base WireCollections
    ''' last means the base class sees this class's collections already prepared.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        If Checkouts Is Nothing Then Checkouts = New CheckoutCollection
        If Clipboard Is Nothing Then Clipboard = New Clipboard
        If SubDividerClipboard Is Nothing Then SubDividerClipboard = New SubDividerClipboard
        If Groups Is Nothing Then Groups = New SyncUserGroupCollection
        If PasswordHistory Is Nothing Then PasswordHistory = New PasswordCollection
        If Projects Is Nothing Then Projects = New ProjectCollection
        If Requests Is Nothing Then Requests = New RequestCollection
        If RecycleBin Is Nothing Then
            RecycleBin = New RecycleBin
        End If
        If RoutedItems Is Nothing Then RoutedItems = New RoutedItemCollection
        If Stamps Is Nothing Then Stamps = New StampCollection
        If UserGridSettings Is Nothing Then UserGridSettings = New UserGridSettingsCollection
        If UserSettings Is Nothing Then UserSettings = New UserSettingsCollection

        ' Clipboard, SubDividerClipboard and RecycleBin are registered here like the others.
        ' RecycleBin gets no ItemAdded handler below.
        WireCollection(Checkouts)
        WireCollection(Clipboard)
        WireCollection(SubDividerClipboard)
        WireCollection(Groups)
        WireCollection(PasswordHistory)
        WireCollection(Projects)
        WireCollection(Requests)
        WireCollection(RecycleBin)
        WireCollection(RoutedItems)
        WireCollection(Stamps)
        WireCollection(UserGridSettings)
        WireCollection(UserSettings)

        ' Removing before adding keeps repeated calls from stacking handlers. Without it, a second
        ' WireCollections would run Items_ItemAdded twice per added item. RemoveHandler on an
        ' unattached handler does nothing.
        RemoveHandler Checkouts.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Clipboard.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler SubDividerClipboard.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler PasswordHistory.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Projects.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Requests.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Stamps.ItemAdded, AddressOf Items_ItemAdded
        ' The Clipboard alone also routes its BatchCommand event, to this object's BatchCommand
        ' method.
        RemoveHandler Clipboard.BatchCommand, AddressOf BatchCommand
        RemoveHandler UserGridSettings.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler UserSettings.ItemAdded, AddressOf Items_ItemAdded

        AddHandler Checkouts.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Clipboard.ItemAdded, AddressOf Items_ItemAdded
        AddHandler SubDividerClipboard.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        AddHandler PasswordHistory.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Projects.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Requests.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Stamps.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Clipboard.BatchCommand, AddressOf BatchCommand
        AddHandler UserGridSettings.ItemAdded, AddressOf Items_ItemAdded
        AddHandler UserSettings.ItemAdded, AddressOf Items_ItemAdded

        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The field initializers have already created every collection, so here WireCollections mainly
    ''' attaches the handlers. ObjectType is set first.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.User
        WireCollections()
    End Sub

    Public Sub New(ByVal UserName As String)
        m_ObjectType = FBEnumerations.ObjectType.User
        ' The name is stored directly, without CleanupString and without touching SyncFlag.
        m_Name = UserName
        WireCollections()
    End Sub

    ''' <summary>
    ''' Lets lists and bindings show the display name, or the login name when the display name is
    ''' empty.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return GetDisplayName()
    End Function

    ''' <summary>
    ''' The user must sit under a Business ancestor, or Save throws before any check. Then it checks
    ''' that the name is unique, resolves the email bypass code, checks that the email is unique,
    ''' defaults DisplayName, and finally calls the base Save. Any failed check throws before
    ''' anything is persisted.
    ''' </summary>
    Public Overrides Function Save() As Int64
        Dim FBBusiness As JalneVan.Business.BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
        If FBBusiness Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("User is not associated with a Business object"), FBBusiness)

        'check to see if user name is already in the system.
        Dim Users As New UserCollection
        ' Only the first user returned by the name filter is examined. If that match has UserID 42
        ' and this object has UserID 7, it throws; if this object is user 42 itself, saving
        ' proceeds.
        Users.Filter.Name = m_Name
        FBBusiness.GetCollection(Users)
        If Users.Count > 0 Then
            Dim tmpUser As User = Users(0)
            If tmpUser Is Nothing = False AndAlso TypeOf (tmpUser) Is User AndAlso tmpUser.UserID <> UserID Then
                Throw New FBException(FBEnumerations.ErrorCodes.User_Name_Already_Exists, New Exception("Username " & m_Name & " already exists in the system. Please choose a different username."), FBBusiness)
            End If
        End If

        ' customCode comes from m_PrivateTag when the tag is a String. Otherwise, for users with
        ' UserID above 0, it comes from the "BypassEmailChecks" extended property. Any exception
        ' while reading leaves customCode as already assigned, normally empty, so the email check
        ' still runs.
        Dim customCode As String = String.Empty
        Dim commaSeparatedEmails As String
        Try
            If m_PrivateTag IsNot Nothing AndAlso TypeOf m_PrivateTag Is String Then
                customCode = TryCast(m_PrivateTag, String)
            Else
                If UserID > 0 Then
                    ExtendedProperties.Filter.PropertyKey = "BypassEmailChecks"
                    ExtendedProperties.Fill()
                    If ExtendedProperties.Count > 0 Then
                        customCode = ExtendedProperties(0).PropertyValue
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Settings are filled on demand before the first read.
        If FBBusiness.Settings.Filled = False Then FBBusiness.Settings.Fill()
        commaSeparatedEmails = FBBusiness.Settings.GetPropertyValue("UserEmails")

        ' The email check is skipped when customCode equals "BypassEmailChecks" in any letter
        ' case, or when the email is empty. Users with no email therefore never collide.
        If customCode.Equals("BypassEmailChecks", StringComparison.InvariantCultureIgnoreCase) = False AndAlso String.IsNullOrEmpty(m_Email) = False Then
            Users = New UserCollection
            Users.Filter.Email = m_Email
            FBBusiness.GetCollection(Users)

            'check to see if email exist.
            Dim tmpUser As User = Users.FindUser(m_Email, FBBusiness.LoggedInUser)
            ' FindUser picks a match for this email from the filtered set. A match belonging to
            ' another UserID throws User_Email_Already_Exists.
            If tmpUser Is Nothing = False Then
                If tmpUser.UserID <> UserID Then Throw New FBException(FBEnumerations.ErrorCodes.User_Email_Already_Exists, New Exception("Email " & m_Email & " already exists in the system. Please choose a different email address."), FBBusiness)
            End If
        End If

        ' This runs after all checks pass, so a rejected save leaves DisplayName unchanged.
        ' Assigning through the property also cleans the value and flags Edit.
        If DisplayName.Trim = String.Empty Then DisplayName = Name
        Return MyBase.Save()
    End Function

    ''' <summary>
    ''' Validation runs only when the setting is exactly "1". Any other value, including empty,
    ''' skips every rule, including the history check.
    ''' </summary>
    Public Sub CheckSecurePassword(FBBusiness As Business.Standard, Password As String)
        Dim enableSecurePassword As Boolean =
            FBBusiness.Settings.GetPropertyValue("EnableSecurePassword") = "1"
        If enableSecurePassword Then
            ValidatePassword(FBBusiness, Password)
        End If
    End Sub

    ''' <summary>
    ''' Every failing rule appends its message and a single Exception carrying all lines is thrown
    ''' at the end, so callers see all problems at once. For example, "abc" is too short and lacks
    ''' an uppercase letter, a digit and a special character: four lines. A Nothing password throws
    ''' a NullReferenceException at the length check.
    ''' </summary>
    Public Sub ValidatePassword(FBBusiness As Business.Standard, Password As String)
        Dim sb As New StringBuilder
        If Password.Length < 8 Then sb.AppendLine(My.Resources.Password_Validation1)
        ' IsMatch is unanchored, so {1} just means at least one such character anywhere in the
        ' password.
        Dim regex As New Regex("[a-z]{1}")
        If regex.IsMatch(Password) = False Then sb.AppendLine(My.Resources.Password_Validation2)
        regex = New Regex("[A-Z]{1}")
        If regex.IsMatch(Password) = False Then sb.AppendLine(My.Resources.Password_Validation3)
        regex = New Regex("[0-9]{1}")
        If regex.IsMatch(Password) = False Then sb.AppendLine(My.Resources.Password_Validation4)
        ' \W already covers the comma and other non-word characters. Underscore is a word
        ' character, so it is listed explicitly to count as special.
        regex = New Regex("[\W,_]{1}") 'special char!@#$%^"&*()?><,.;:{}[]|:" and underscore.
        If regex.IsMatch(Password) = False Then sb.AppendLine(My.Resources.Password_Validation5)
        ' Exact, case-sensitive comparison: "JDoe" does not match the name "jdoe".
        If Password = Name Then sb.AppendLine(My.Resources.Password_Validation6) 'password is same as username

        'Check Whether the password was used in the last 10 passwords
        If UserID > 0 Then
            ' The history check runs only for saved users and only when PasswordLevel parses as an
            ' integer. A non-numeric setting skips it silently. The parsed number selects the hash
            ' algorithm, so the candidate is hashed the same way the history entries are compared.
            Dim item As Integer
            If Integer.TryParse(
                FBBusiness.Settings.GetPropertyValue("PasswordLevel"), item) Then
                Dim EncryText As String = Encryption.Standard.HashString_ByAlogrithm(item, Password)
                ' The user is wired to FBBusiness before the history is filled through
                ' FBEvent_PasswordHistory.
                FBBusiness.WireObject(Me)
                FBEvent_PasswordHistory()
                With PasswordHistory
                    If .Count > 0 Then
                        ' An exact string comparison of hashes, covering only the entries
                        ' FBEvent_PasswordHistory loaded: at most ten.
                        Dim containsPwd As Boolean = .Cast(Of Password)().Any(Function(pwd) pwd.Password = EncryText)
                        If containsPwd Then sb.AppendLine(My.Resources.Password_Validation7)
                    End If
                End With
            End If
        End If

        ' A nonzero length converts to True. The error is a plain Exception, not FBException.
        If sb.Length Then
            Throw New Exception(sb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Loads at most ten history rows, starting at range position 1, ordered by PasswordID
    ''' descending, so the highest IDs come first. Any failure is rethrown as FBException carrying
    ''' only the original message.
    ''' </summary>
    Public Sub FBEvent_PasswordHistory()
        Try
            PasswordHistory.Filter.RangeBegin = 1
            PasswordHistory.Filter.RangeLength = 10
            PasswordHistory.Filter.Sort = String.Format("{0} {1}", "PasswordID", "desc")
            PasswordHistory.Fill()
        Catch ex As Exception
            Throw New FBException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' An empty stored password rejects every input before any other check, including Active
    ''' Directory.
    ''' </summary>
    Public Function CheckPassword(ByVal CheckStr As String) As Boolean
        If m_Password = String.Empty Then Return False
        Dim FBBusiness As JalneVan.Business.BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)

        'Attempt AD verification
        Dim validated As Boolean = False
        ' Active Directory is tried only when a Business ancestor exists and has AD enabled.
        ' Success returns at once; failure falls through to the local hash comparison.
        If FBBusiness IsNot Nothing AndAlso FBBusiness.IsADEnabled = True Then
            validated = ActiveDirectory.ValidatePassword(FBBusiness.Settings.GetPropertyValue("ADPath").Trim, Name, CheckStr)
            If validated = True Then Return True 'Successful AD authentication.
        End If

        'AD verification failed or System is not utilizing AD. attempt normal passord validation.
        Dim EncryText As String = Encryption.Standard.HashString(CheckStr)
        If EncryText = m_Password Then validated = True
        EncryText = Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, CheckStr)
        If EncryText = m_Password Then validated = True

        Return validated
    End Function

    ''' <summary>
    ''' A file already on the clipboard by ID is ignored. Only a newly added file is flagged Add.
    ''' Items_ItemAdded has no branch for File, so no UserID is stamped on it.
    ''' </summary>
    Public Sub AddToClipboard(ByVal File As File)
        If Clipboard.FindFile(File.ID) Is Nothing Then
            Clipboard.Add(File)
            File.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
        End If
    End Sub

    Public Sub DeleteFromClipboard(ByVal File As File)
        DeleteFromClipboard(File.FileID)
    End Sub

    ''' <summary>
    ''' Marks matching entries for deletion rather than removing them. Every entry with that FileID
    ''' is flagged, and an absent ID does nothing.
    ''' </summary>
    Public Sub DeleteFromClipboard(ByVal FileID As Long)
        For Each File As File In Clipboard
            If File.FileID = FileID Then File.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
        Next
    End Sub

    ''' <summary>
    ''' Duplicates are detected by DocumentId, and only a newly added subdivider is flagged Add.
    ''' </summary>
    Public Sub AddToSubDividerClipboard(ByVal SubDivider As SubDivider)
        If SubDividerClipboard.FindSubDividerByDocumentID(SubDivider.DocumentId) Is Nothing Then
            SubDividerClipboard.Add(SubDivider)
            SubDivider.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
        End If
    End Sub

    ''' <summary>
    ''' No duplicate check here, unlike the clipboard, so adding the same group twice adds it twice.
    ''' </summary>
    Public Sub AddToGroup(ByVal Group As Group)
        Groups.Add(Group)
        Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Sub

    ''' <summary>
    ''' Same as AddToGroup, but also sets GroupAdmin on the group entry after adding it.
    ''' </summary>
    Public Sub AddToGroup(ByVal group As Group, ByVal isGroupAdmin As Boolean)
        Groups.Add(group)
        group.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
        group.GroupAdmin = isGroupAdmin
    End Sub

    ''' <summary>
    ''' Flags the given group object without checking that it is in Groups.
    ''' </summary>
    Public Sub RemoveFromGroup(ByVal Group As Group)
        Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
    End Sub

    ''' <summary>
    ''' Flags every member of Groups with this GroupID; an unknown ID does nothing.
    ''' </summary>
    Public Sub RemoveFromGroup(ByVal GroupID As Long)
        For Each grp As Group In Groups
            If grp.GroupID = GroupID Then grp.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
        Next
    End Sub

    ''' <summary>
    ''' One-way: nothing in this class unlocks the user.
    ''' </summary>
    Friend Sub Lock()
        m_Locked = True
    End Sub

    ''' <summary>
    ''' Only Stamps are re-pointed at the current ID. Requests, routed items and checkouts keep
    ''' whatever UserID Items_ItemAdded gave them. Only stamps whose UserID differs are assigned.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        For Each stamp As Stamp In Stamps
            If stamp.UserID <> ID Then stamp.UserID = ID
        Next
    End Sub

    ''' <summary>
    ''' IIf evaluates both branches and returns Object, converted here to String. With DisplayName
    ''' "" and Name "jdoe", the result is "jdoe".
    ''' </summary>
    Public Function GetDisplayName() As String
        Return IIf(DisplayName <> String.Empty, DisplayName, Name)
    End Function

    ''' <summary>
    ''' Stamps new Requests, RoutedItems, Stamps and Checkouts with this user's current object ID at
    ''' add time, and Checkouts with the name too. Other item types pass through untouched, and
    ''' Cancel is never set.
    ''' </summary>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is Request Then
            CType(NewObject, Request).UserID = m_ObjectID
        ElseIf TypeOf NewObject Is RoutedItem Then
            CType(NewObject, RoutedItem).UserID = m_ObjectID
        ElseIf TypeOf NewObject Is Stamp Then
            CType(NewObject, Stamp).UserID = m_ObjectID
        ElseIf TypeOf NewObject Is Checkout Then
            CType(NewObject, Checkout).UserID = m_ObjectID
            CType(NewObject, Checkout).UserName = m_Name
        End If
    End Sub

End Class
