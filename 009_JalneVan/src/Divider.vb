' Divider stores a project-level named divider with master-sheet header, footer and entry text, a
' sort order and flags, and gets persistence and parent lookup from Base. Every setter moves
' m_SyncFlag to Edit only when it is NoChange, so any other pending state is kept. The Name and
' Separator getters replace a $$DATE$$ token with today's date in the business's time zone, except
' in the Export viewer context, while OriginalName, GetActualDivider and ToString return the
' stored name as is. Save finds the parent business and project, loads that project's dividers,
' and refuses a name used by a different divider before passing to Base.Save.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports JalneVan.FBEnumerations

<Serializable()>
Public Class Divider
    Inherits Base

#Region "Declarations"
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_Separator As String = String.Empty
    Private m_AliasName As String = String.Empty
    Private m_NormalizedName As String = String.Empty
    Private m_Mastersheet As Boolean = False
    Private m_MasterSheetHeader As String = String.Empty
    Private m_MasterSheetFooter As String = String.Empty
    Private m_MasterSheetEntry As String = String.Empty
    Private m_SortOrder As Long = 0
    Private m_Required As Boolean = False
    Private m_Default As Boolean = False
    Private m_Access As AccessRights = AccessRights.NoAccess
#End Region 'Declarations
#Region "Properties"
    Public Property ProjectID() As Long
        Get
            Return (m_ProjectID)
        End Get
        Set(ByVal Value As Long)
            ' A flag already set to anything other than NoChange is left untouched, so it is not
            ' overwritten with Edit.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ProjectID = Value
        End Set
    End Property
    Public Property DividerID() As Long
        ' A Divider ID is actually just the Object ID.  It's two names for the same value
        Get
            Return (m_ObjectID)
        End Get
        Set(ByVal Value As Long)
            ' Changing this changes the ID that Save compares against a same-named divider, so a
            ' divider can pass or fail the duplicate check depending on it.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property
    Public Property Separator() As String
        Get
            ' In the Export context the literal token is returned, so exported text keeps $$DATE$$
            ' instead of a fixed date.
            If ViewerContext = Core.Models.Enums.ViewerContextType.Export Then
                Return (m_Separator)
            Else
                ' The token is matched case-insensitively, but the replacement runs on the
                ' upper-cased text, so the whole result comes back upper-cased: "Week of $$date$$"
                ' becomes "WEEK OF " followed by the date.
                If m_Separator.ToUpper.Contains("$$DATE$$") Then
                    Dim sFormat = System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.ShortDatePattern
                    Dim parentBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
                    ' The invariant short-date pattern is passed to the time-zone conversion, but
                    ' the text inserted below comes from ToShortDateString, which formats with the
                    ' current culture.
                    Dim currentDate As Date = GetDateForServerTimeZone(parentBusiness, Date.UtcNow, Nothing, False, sFormat, "")
                    Return m_Separator.ToUpper.Replace("$$DATE$$", currentDate.ToShortDateString())
                End If
                Return (m_Separator)
            End If
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Separator = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            If ViewerContext = Core.Models.Enums.ViewerContextType.Export Then
                Return (m_Name)
            Else
                ' This uses the same expansion as Separator, so Name outside Export is also
                ' upper-cased whenever the token is present.
                If m_Name.ToUpper.Contains("$$DATE$$") Then
                    Dim sFormat = System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.ShortDatePattern
                    Dim parentBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
                    Dim currentDate As Date = GetDateForServerTimeZone(parentBusiness, Date.UtcNow, Nothing, False, sFormat, "")
                    Return m_Name.ToUpper.Replace("$$DATE$$", currentDate.ToShortDateString())
                End If
                Return m_Name
            End If
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            ' Only the Name setter runs CleanupString; the other string setters and the named
            ' constructor store their values exactly as given.
            m_Name = CleanupString(Value)
        End Set
    End Property
    Public Property AliasName() As String
        Get
            Return (m_AliasName)
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_AliasName = Value
        End Set
    End Property
    Public Property NormalizedName() As String
        Get
            Return (m_NormalizedName)
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_NormalizedName = Value
        End Set
    End Property
    Public Property MasterSheet() As Boolean
        Get
            Return (m_Mastersheet)
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Mastersheet = Value
        End Set
    End Property
    Public Property MasterSheetHeader() As String
        Get
            Return (m_MasterSheetHeader)
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_MasterSheetHeader = Value
        End Set
    End Property
    Public Property MasterSheetFooter() As String
        Get
            Return (m_MasterSheetFooter)
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_MasterSheetFooter = Value
        End Set
    End Property
    Public Property MasterSheetEntry() As String
        Get
            Return (m_MasterSheetEntry)
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_MasterSheetEntry = Value
        End Set
    End Property
    Public Property SortOrder() As Long
        Get
            Return (m_SortOrder)
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_SortOrder = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Return (m_Required)
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Required = Value
        End Set
    End Property
    Public Property IsDefault() As Boolean
        Get
            Return (m_Default)
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Default = Value
        End Set
    End Property
    ''' <summary>
    ''' This returns the stored name with no token expansion in any viewer context, unlike Name.
    ''' </summary>
    Public ReadOnly Property OriginalName() As String
        Get
            Return (m_Name)
        End Get
    End Property
    Public Property Access() As AccessRights
        Get
            Return (m_Access)
        End Get
        Set(ByVal Value As AccessRights)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Access = Value
        End Set
    End Property
#End Region 'Properties
#Region "Public Methods"
#Region "Constructors"
    Friend Overrides Sub WireCollections()
        ' This adds no wiring of its own; the constructors call it after setting the object type.
        MyBase.WireCollections()
    End Sub 'WireCollections
    Public Sub New()
        ' The object type is set before WireCollections runs, so it is already in place during
        ' base wiring.
        m_ObjectType = FBEnumerations.ObjectType.Divider
        WireCollections()
    End Sub 'New
    Public Sub New(ByVal Name As String)
        m_ObjectType = FBEnumerations.ObjectType.Divider
        ' Assigning the field directly skips CleanupString and leaves the sync flag unchanged.
        m_Name = Name
        WireCollections()
    End Sub 'New
#End Region 'Constructors
#Region "Save object"
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    ''' <summary>
    ''' Save rejects a name already used by another divider in the same project, then returns
    ''' whatever Base.Save returns.
    ''' </summary>
    Public Overrides Function Save() As Long
        Dim myBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
        Dim ParentProject As Project
        Dim NewDividers As DividerCollection
        Dim DividerExists As Divider
        Dim RtnVal As Long

        If (myBusiness Is Nothing) Then
            Throw New FBException(ErrorCodes.Business_Object_Not_In_Parent_Tree, _
                    New Exception("Business Object not found in parent tree"), myBusiness)
        End If
        ' If the parent lookup throws, the business builds a project parent for this object
        ' instead; a Nothing result from either path is caught just below.
        Try
            ParentProject = FindParent(FBEnumerations.ObjectType.Project)
        Catch ex As Exception
            ParentProject = myBusiness.MakeBaseObjectParent(Me)
        End Try
        If (ParentProject Is Nothing) Then
            Throw New FBException(ErrorCodes.Project_Object_Not_In_Parent_Tree, _
                    New Exception("Divider is not associated with a Project object"), myBusiness)
        End If
        ' A new Dividers collection for the parent project is created and filled, so the check
        ' looks at that collection's contents and not only at siblings held in memory.
        NewDividers = myBusiness.MakeObjectItem("Dividers", ParentProject)
        NewDividers.Fill()
        ' The lookup uses the Name property, so outside Export a name containing $$DATE$$ is
        ' searched in its expanded, upper-cased form.
        DividerExists = NewDividers.FindDivider(Name)
        ' A match with the same DividerID is this divider being saved again, e.g. divider 7 named
        ' "Intake" may save, while divider 9 with the name "Intake" throws.
        If (DividerExists Is Nothing OrElse DividerExists.DividerID = DividerID) Then
            RtnVal = MyBase.Save()
        Else
            ' The message uses the stored name, so any $$DATE$$ token appears unexpanded.
            Throw New FBException(ErrorCodes.Divider_Name_Already_Exists, New Exception(m_Name + " already exists."), myBusiness)
        End If

        Return RtnVal
    End Function 'Save
#End Region 'Save object
#Region "Update Child Ids"
    ''' <summary>
    ''' The method is empty because Divider holds no child objects whose IDs need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        'Divider does not have any children
    End Sub 'UpdateChildIDs
#End Region 'Update Child Ids
#Region "Get Original Divider Name"
    ''' <summary>
    ''' Like OriginalName, this returns the stored name without expanding the date token.
    ''' </summary>
    Public Function GetActualDivider() As String
        Return m_Name
    End Function
#End Region 'Get Original Divider Name
#End Region 'Public Methods
End Class 'Divider
