' Holds one vendor's name, contact, address and web fields, and owns three child collections of
' groups, projects and routed items that are wired to it when it is constructed. Each property
' setter passes the value through CleanupString before storing it, and marks the object edited
' through the shared sync flag. Save finds the owning business object in the parent tree and fills
' its vendor list. It then refuses a name that a different vendor already uses before handing off
' to the base save. Routed items added to this vendor are stamped with its ID.
Imports Core.Models.Enums

<Serializable()> _
Public Class Vendor
	Inherits Base

 Protected m_Name As String = String.Empty
 Protected m_Contact As String = String.Empty
 Protected m_Email As String = String.Empty
 Protected m_Address1 As String = String.Empty
 Protected m_Address2 As String = String.Empty
 Protected m_City As String = String.Empty
 Protected m_State As String = String.Empty
 Protected m_Zip As String = String.Empty
 Protected m_Phone As String = String.Empty
 Protected m_Fax As String = String.Empty
 Protected m_Website As String = String.Empty

 ''' <summary>
 ''' The three child collections are left out of both binary and XML serialization; they are part of
 ''' the in-memory object tree, and WireCollections hooks them to this vendor.
 ''' </summary>
 <NonSerialized()>
 <Xml.Serialization.XmlIgnore()>
 Private m_Groups As SyncUserGroupCollection = New SyncUserGroupCollection
 <NonSerialized()>
 <Xml.Serialization.XmlIgnore()>
 Private m_Projects As ProjectCollection = New ProjectCollection
 <NonSerialized()>
 <Xml.Serialization.XmlIgnore()>
 Private m_RoutedItems As RoutedItemCollection = New RoutedItemCollection

 <Xml.Serialization.XmlIgnore()>
 Public Overloads Property Groups() As GroupCollection
  Get
   Return m_Groups
  End Get
  Set(ByVal value As GroupCollection)
   m_Groups = value
  End Set
 End Property
 <Xml.Serialization.XmlIgnore()>
 Public Overloads Property Projects() As ProjectCollection
  Get
   Return m_Projects
  End Get
  Set(ByVal value As ProjectCollection)
   m_Projects = value
  End Set
 End Property
 <Xml.Serialization.XmlIgnore()>
 Public Overloads Property RoutedItems() As RoutedItemCollection
  Get
   Return m_RoutedItems
  End Get
  Set(ByVal value As RoutedItemCollection)
   m_RoutedItems = value
  End Set
 End Property
 Public Property VendorID() As Long
  Get
   Return m_ObjectID
  End Get
  Set(ByVal value As Long)
   ' Only a NoChange flag is promoted to Edit. A flag already set to Add or Delete is kept, so a
   ' new, unsaved vendor stays an Add while its fields are filled in. Every setter below follows
   ' this rule.
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_ObjectID = value
  End Set
 End Property
 Public Property Name() As String
  Get
   Return m_Name
  End Get
  Set(ByVal value As String)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Name = CleanupString(value)
  End Set
 End Property
 Public Property Contact() As String
  Get
   Return m_Contact
  End Get
  Set(ByVal value As String)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Contact = CleanupString(value)
  End Set
 End Property
 ''' <summary>
 ''' FullName is a second way to reach the contact: it reads and writes the same m_Contact field as
 ''' Contact, with the same cleanup and flag change.
 ''' </summary>
 Public Property FullName() As String
  Get
   Return m_Contact
  End Get
  Set(ByVal value As String)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Contact = CleanupString(value)
  End Set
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

 ''' <summary>
 ''' Hooks each child collection to this vendor, attaches the ItemAdded handler to all three, and
 ''' then lets the base class wire its own collections.
 ''' </summary>
 Friend Overrides Sub WireCollections()
  WireCollection(Groups)
  WireCollection(Projects)
  WireCollection(RoutedItems)

  ' Each handler is removed before it is added, so it stays attached only once even when
  ' WireCollections runs more than once. RemoveHandler on a handler that is not attached does
  ' nothing.
  RemoveHandler Groups.ItemAdded, AddressOf Items_ItemAdded
  RemoveHandler Projects.ItemAdded, AddressOf Items_ItemAdded
  RemoveHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded

  AddHandler Groups.ItemAdded, AddressOf Items_ItemAdded
  AddHandler Projects.ItemAdded, AddressOf Items_ItemAdded
  AddHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
  MyBase.WireCollections()
 End Sub
 Public Sub New()
  MyBase.New()
  m_ObjectType = FBEnumerations.ObjectType.Vendor
  WireCollections()
 End Sub
 ''' <summary>
 ''' The name, and the contact in the next constructor, are written straight to the fields. Unlike
 ''' the setters, these constructors neither run CleanupString nor touch the sync flag.
 ''' </summary>
 Public Sub New(ByVal VendorName As String)
  MyBase.new()
  m_ObjectType = FBEnumerations.ObjectType.Vendor
  m_Name = VendorName
  WireCollections()
 End Sub
 Public Sub New(ByVal VendorName As String, ByVal Contact As String)
  MyBase.new()
  m_ObjectType = FBEnumerations.ObjectType.Vendor
  m_Name = VendorName
  m_Contact = Contact
  WireCollections()
 End Sub
 Public Overrides Function ToString() As String
  Return m_Name
 End Function
 ''' <summary>
 ''' The group is added to Groups and then flagged Add; the flag is set on the group, not on this
 ''' vendor.
 ''' </summary>
 Public Sub AddToGroup(ByVal Group As Group)
  Groups.Add(Group)
  Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
 End Sub
 ''' <summary>
 ''' Removal only flags the group Delete. The group is not taken out of Groups, and it is flagged
 ''' whether or not it is in this vendor's list.
 ''' </summary>
 Public Sub RemoveFromGroup(ByVal Group As Group)
  Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
 End Sub
 ''' <summary>
 ''' Flags every group whose GroupID matches, so all groups sharing that ID are marked. If none
 ''' matches, nothing changes.
 ''' </summary>
 Public Sub RemoveFromGroup(ByVal GroupID As Long)
  For Each theGroup As Group In Groups
   If theGroup.GroupID = GroupID Then theGroup.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
  Next
 End Sub
 ''' <summary>
 ''' Updates child ID's of this object
 ''' </summary>
 Public Overrides Sub UpdateChildIDs()
 End Sub
 Public Overrides Function Save() As Long
  ' Save needs a Business ancestor. Without one it throws before the duplicate check or the base
  ' save runs.
  Dim theBus As JalneVan.Business.BaseBusiness = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
  If theBus Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree,
                                               New Exception("User is not associated with a Business object"), theBus)

  ' The vendor list is made under the business object and filled, so the duplicate check sees the
  ' stored vendors.
  Dim col As VendorCollection = DirectCast(theBus.MakeObjectItem("Vendors", theBus), VendorCollection)
  col.Fill()

  Dim FoundVendor As Vendor = col.FindVendor(Me.Name)
  ' A vendor with the same name but a different ID counts as a duplicate. Example: a new vendor
  ' (ID 0) with the name of stored vendor 12 throws, while vendor 12 saving under its own name
  ' finds itself, the IDs are equal, and the save continues.
  If FoundVendor IsNot Nothing AndAlso FoundVendor.VendorID <> Me.VendorID Then _
   Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Name_Already_Exists, New Exception(Me.Name & " already exists."), theBus)

  ' A blank or whitespace-only contact defaults to the vendor name. Assigning it through Contact
  ' cleans the value and marks the object edited.
  If Me.Contact.Trim = String.Empty Then Me.Contact = Me.Name
  Return MyBase.Save()
 End Function
 ''' <summary>
 ''' Runs for items added to any of the three child collections but acts only on routed items, which
 ''' take this vendor's current ID as UserID; a vendor that has not been saved passes 0. Cancel is
 ''' never set, so no addition is vetoed here.
 ''' </summary>
 Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
  If TypeOf NewObject Is RoutedItem Then
   DirectCast(NewObject, RoutedItem).UserID = m_ObjectID
  End If
 End Sub
End Class
