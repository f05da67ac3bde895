' Models one widget record and checks for duplicate names before saving. Every property setter
' except Groups writes its field and, if SyncFlag is NoChange, moves it to Edit, so touching a
' loaded widget marks it for sync. The constructors write fields directly and skip that flag
' logic. WireCollections attaches the Groups collection before the base wiring, and all three
' constructors call it. Save goes ahead only when a Business ancestor exists and no other widget
' in that business's Widgets collection has the same name.
Imports System.Xml.Serialization

''' <summary>
''' Represents the ability to add a widget to the document manager "tile" screen
''' </summary>
<System.Serializable()> Public Class Widget
    Inherits Base

#Region " Member Variables "
    Private m_Rights As Integer = 2
    ''' <summary>
    ''' Each new instance generates its own GUID; Populate replaces it when the row has a WidgetGUID
    ''' column, and the third constructor replaces it with the caller's value.
    ''' </summary>
    Private m_WidgetGUID As String = System.Guid.NewGuid.ToString
    Private m_Name As String = String.Empty
    Private m_Title As String = String.Empty
    Private m_WidgetURL As String = String.Empty
    Private m_EditURL As String = String.Empty
    Private m_LastCreated As Date = CType("1/1/1990", Date)
    Private m_LastModified As Date = CType("1/1/1990", Date)
    Private m_Default As Boolean = False
    Private m_Active As Boolean = True
    Private m_ColumnNumber As Integer = 1
    Private m_RowNumber As Integer = 1
    Private m_Editable As Boolean = False

    ''' <summary>
    ''' Excluded from both binary and XML serialization, so a deserialized widget carries no groups;
    ''' binary deserialization also skips this initializer, leaving the field Nothing.
    ''' </summary>
    <NonSerialized(), XmlIgnore()> _
    Private m_Groups As New SyncWidgetGroupCollection()

#End Region

#Region " Properties "
    Public Property WidgetID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)
            Me.m_ObjectID = Value
            ' Only NoChange is promoted; a widget already flagged Add or Edit keeps its flag, so
            ' setting fields on a new widget does not turn it into an edit.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    Public Property WidgetGUID() As String
        Get
            Return Me.m_WidgetGUID
        End Get
        Set(ByVal Value As String)
            Me.m_WidgetGUID = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Name of the Widget
    ''' </summary>
    Public Property Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            ' The stored value is whatever CleanupString returns, so Name can read back
            ' differently from what was assigned; Save's duplicate check and ToString both use
            ' this stored form.
            Me.m_Name = Me.CleanupString(Value)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Title of the Widget
    ''' </summary>
    Public Property Title() As String
        Get
            Return Me.m_Title
        End Get
        Set(ByVal Value As String)
            Me.m_Title = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Syncs to the URL property on the Widget server record
    ''' </summary>
    Public Property WidgetURL() As String
        Get
            Return Me.m_WidgetURL
        End Get
        Set(ByVal Value As String)
            Me.m_WidgetURL = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    Public Property EditURL() As String
        Get
            Return Me.m_EditURL
        End Get
        Set(ByVal Value As String)
            Me.m_EditURL = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Syncs to the "created" property on Widget server record
    ''' </summary>
    Public Property LastCreated() As Date
        Get
            Return Me.m_LastCreated
        End Get
        Set(ByVal Value As Date)
            Me.m_LastCreated = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Syncs to the "modified" property on Widget server record
    ''' </summary>
    Public Property LastModified() As Date
        Get
            Return Me.m_LastModified
        End Get
        Set(ByVal Value As Date)
            Me.m_LastModified = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Rights that the requesting user has to the Widget
    ''' </summary>
    Public Property Rights() As Integer
        Get
            Return Me.m_Rights
        End Get
        Set(ByVal Value As Integer)
            ' The flag is changed before the field here, the reverse of the other setters; the end
            ' state is the same.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_Rights = Value
        End Set
    End Property
    ''' <summary>
    ''' Syncs to the "Default" property on the Widget server record
    ''' </summary>
    Public Property IsDefault() As Boolean
        Get
            Return Me.m_Default
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Default = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' Syncs to the "Active" property on the Widget server record
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return Me.m_Active
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Active = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    Public Property ColumnNumber() As Integer
        Get
            Return Me.m_ColumnNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_ColumnNumber = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    Public Property RowNumber() As Integer
        Get
            Return Me.m_RowNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_RowNumber = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    ''' <summary>
    ''' If true, the Widget can be dragged
    ''' </summary>
    Public Property Editable() As Boolean
        Get
            Return Me.m_Editable
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Editable = Value
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new collection neither wires it nor changes SyncFlag; Groups is wired only when
    ''' WireCollections runs.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Groups() As SyncWidgetGroupCollection
        Get
            Return Me.m_Groups
        End Get
        Set(ByVal Value As SyncWidgetGroupCollection)
            Me.m_Groups = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' m_Groups is created by its field initializer, so it is already non-null when a constructor
    ''' calls this.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        Me.WireCollection(Me.Groups)
        MyBase.WireCollections()
    End Sub

#End Region

#Region " Constructors "

    Public Sub New()
        Me.m_ObjectType = FBEnumerations.ObjectType.Widget
        Me.WireCollections()
    End Sub

    ''' <summary>
    ''' The name goes straight into the field, so CleanupString is not applied and SyncFlag is not
    ''' touched.
    ''' </summary>
    Public Sub New(ByVal WidgetName As String)
        Me.m_ObjectType = FBEnumerations.ObjectType.Widget
        Me.m_Name = WidgetName
        Me.WireCollections()
    End Sub

    ''' <summary>
    ''' Fields are set after WireCollections here, the reverse of the name-only constructor; the
    ''' passed GUID overwrites the generated one.
    ''' </summary>
    Public Sub New(ByVal WidgetName As String, ByVal WidgetGUID As String)
        Me.m_ObjectType = FBEnumerations.ObjectType.Widget
        Me.WireCollections()
        Me.m_Name = WidgetName
        Me.m_WidgetGUID = WidgetGUID
    End Sub

#End Region

#Region " ToString "
    Public Overloads Overrides Function ToString() As String
        Return m_Name
    End Function
#End Region

#Region " Save "

    Public Overrides Function Save() As Long
        Dim result As Long
        Dim curParentBusiness As Business.BaseBusiness
        Dim existingWidget As Widget
        ' FindParent returning Nothing passes through CType as Nothing and is reported by the
        ' FBException below.
        curParentBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        If curParentBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Group is not associated with a Business object"), curParentBusiness)
        End If
        ' The business's collection is refilled with its current filter before the lookup, so the
        ' check runs against what Fill loads rather than only what is in memory.
        curParentBusiness.Widgets.Fill()
        existingWidget = curParentBusiness.Widgets.FindWidget(Me.Name)
        ' FindWidget compares trimmed, upper-cased names. Example: saving "News" with WidgetID 0
        ' while the business holds " news " with ID 5 throws Widget_Name_Already_Exists; resaving
        ' the ID 5 widget under its own name passes and calls MyBase.Save.
        If (existingWidget Is Nothing) OrElse (existingWidget.WidgetID = Me.WidgetID) Then
            result = MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Widget_Name_Already_Exists, New Exception(Me.Name & " already exists."), curParentBusiness)
        End If
        Return result
    End Function

#End Region

#Region " Update Child IDs "

    ''' <summary>
    ''' Does nothing: a widget pushes no IDs down to child objects.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region

End Class ' !Widget
