' Models a storage box within a project: its identity, names, location, file range, year, status,
' check-out, check-in and destruction dates, entry details, and a child FileCollection. Setters
' promote the inherited sync flag from NoChange to Edit. Files added to the box get its ID through
' the ItemAdded handler that WireCollections attaches, and UpdateChildIDs copies the ID to every
' file again. Save walks up the parent tree to the business and project objects, loads the
' project's boxes and refuses a name that another box already uses.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations
<Serializable()> _
Public Class Box
    Inherits Base

    Private m_ProjectID As Long = 0

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)

            ' Only NoChange becomes Edit; other sync states set elsewhere are left untouched.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_ProjectID = Value

        End Set
    End Property

    ''' <summary>
    ''' BoxID is the inherited object ID, the value Save compares when it checks for a duplicate
    ''' name.
    ''' </summary>
    Public Property BoxID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_ObjectID = Value

        End Set
    End Property

    Private m_Status As BoxStatus = BoxStatus.Active

    Public Property Status() As BoxStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As BoxStatus)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Status = Value

        End Set
    End Property

    Private m_Name As String = String.Empty

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Name = Value

        End Set
    End Property

    Private m_NameAlt As String = String.Empty

    Public Property NameAlt() As String
        Get
            Return m_NameAlt
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_NameAlt = Value

        End Set
    End Property

    Private m_Location As String = String.Empty

    Public Property Location() As String
        Get
            Return m_Location
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Location = Value

        End Set
    End Property

    Private m_FileBegin As String = String.Empty

    Public Property FileBegin() As String
        Get
            Return m_FileBegin
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_FileBegin = Value

        End Set
    End Property

    Private m_FileEnd As String = String.Empty

    Public Property FileEnd() As String
        Get
            Return m_FileEnd
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_FileEnd = Value

        End Set
    End Property

    ''' <summary>
    ''' Takes the current year when the box is constructed, not when it is saved.
    ''' </summary>
    Private m_Year As Integer = Date.Now.Year

    Public Property Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Year = Value

        End Set
    End Property

    ''' <summary>
    ''' Defaults to 1990/01/01, like the other date fields, until it is set or loaded.
    ''' </summary>
    Private m_CheckedOut As Date = CDate("1990/01/01")

    Public Property CheckedOut() As Date
        Get
            Return m_CheckedOut
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_CheckedOut = Value

        End Set
    End Property

    Private m_CheckedIn As Date = CDate("1990/01/01")

    Public Property CheckedIn() As Date
        Get
            Return m_CheckedIn
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_CheckedIn = Value

        End Set
    End Property

    Private m_Destruction As Date = CDate("1990/01/01")

    Public Property Destruction() As Date
        Get
            Return m_Destruction
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Destruction = Value

        End Set
    End Property

    Private m_Entered As Date = CDate("1990/01/01")

    Public Property Entered() As Date
        Get
            Return m_Entered
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Entered = Value

        End Set
    End Property

    Private m_EnteredBy As Long = 0

    Public Property EnteredBy() As Long
        Get
            Return m_EnteredBy
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_EnteredBy = Value

        End Set
    End Property

    Private m_Comments As String = String.Empty

    Public Property Comments() As String
        Get
            Return m_Comments
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_Comments = Value

        End Set
    End Property

    ''' <summary>
    ''' Not serialized, so after binary deserialization the field is Nothing until the getter
    ''' rebuilds it.
    ''' </summary>
    <NonSerialized()> <Xml.Serialization.XmlIgnore()> Private m_Files As New FileCollection
    <Xml.Serialization.XmlIgnore()> Public Property Files() As FileCollection
        Get
            ' Creates an empty collection on demand, so WireCollections, UpdateChildIDs and other
            ' callers do not get Nothing.
            If m_Files Is Nothing Then
                m_Files = New FileCollection
            End If
            Return m_Files
        End Get
        Set(ByVal Value As FileCollection)
            m_Files = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()

        WireCollection(Files)
        ' Removing before adding keeps one subscription per event when WireCollections runs more
        ' than once; RemoveHandler does nothing if the handler was not attached.
        RemoveHandler Files.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Files.BatchCommand, AddressOf BatchCommand
        AddHandler Files.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Files.BatchCommand, AddressOf BatchCommand

        MyBase.WireCollections()

    End Sub

    Public Sub New()
        MyBase.New()
        m_ObjectType = Core.Models.Enums.ObjectType.Box
        WireCollections()
    End Sub

#Region " Overridables "

    ''' <summary>
    ''' Returns the box name, which is empty by default.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function

#End Region

#Region " Low level functions "

    Public Overrides Sub UpdateChildIDs()

        ' Cascade BoxID(ObjectID), to all child objects

        For Each Item As File In Files

            ' Assigning only on a difference avoids needless setter calls on files that already
            ' match.
            If Item.BoxID <> Me.ID Then
                Item.BoxID = Me.ID
            End If

        Next

    End Sub

    Public Overrides Function Save() As Long

        ' A box must sit under a business object; without one, Save throws before any lookup.
        Dim ParentBusiness As BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), BaseBusiness)

        If ParentBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree,
                New Exception("Business Object not found in parent tree"), ParentBusiness)
        End If

        Dim ParentProject As Project

        ' If FindParent throws, the business object is asked to build the project parent for this
        ' box instead.
        Try

            ParentProject = CType(FindParent(FBEnumerations.ObjectType.Project), Project)

        Catch e As Exception

            ParentProject = CType(ParentBusiness.MakeBaseObjectParent(Me), Project)

        End Try

        If ParentProject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree,
                New Exception("Box is not associated with a Project object"), ParentBusiness)
        End If

        ' Fills a box collection built for the parent project and looks up this box's name in it.
        ' Name is a String, so the name overload of FindBox is used.
        Dim BoxObjects As BoxCollection = CType(ParentBusiness.MakeObjectItem("Boxes", ParentProject), BoxCollection)
        BoxObjects.Fill()
        Dim DupBox As Box = BoxObjects.FindBox(Name)

        ' Saving goes ahead when no box has the name or when the match is this box itself. Names
        ' are compared trimmed and case-insensitively, so saving "a1 " while a box with a
        ' different ID is named "A1" throws Box_Name_Already_Exists.
        If DupBox Is Nothing OrElse DupBox.BoxID = BoxID Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Box_Name_Already_Exists,
                new Exception("Box " & Name & " already exists."), ParentBusiness)
        End If

    End Function

#End Region

#Region " Serializable Event Pointers "

    ''' <summary>
    ''' Runs for each file added to Files and stamps it with this box's current ID; it never sets
    ''' Cancel, so the add goes on.
    ''' </summary>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)

        CType(NewObject, File).BoxID = Me.m_ObjectID

    End Sub

#End Region


End Class
