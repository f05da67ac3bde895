Public Class UserGridSetting
    Inherits Base

#Region "Events"

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "Member Variables"

    Private m_UserGridSettingID As Integer
    Private m_ProjectID As Long
    Private m_KeyGroup As String
    Private m_UserID As Integer

    Private m_ModifiedDate As Date
    Private m_CreatedDate As Date

    Private m_PropertyKey As String
    Private m_PropertyValue As String

#End Region

#Region "Public Properties"
    Public Property UserGridSettingID() As Integer
        Get
            Return m_UserGridSettingID
        End Get
        Set(ByVal Value As Integer)
            m_UserGridSettingID = Value
        End Set
    End Property

    Public Property ProjectID As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property

    Public Property KeyGroup As String
        Get
            Return m_KeyGroup
        End Get
        Set(ByVal Value As String)
            m_KeyGroup = Value
        End Set
    End Property

    Public Property UserID As Integer
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Integer)
            m_UserID = Value
        End Set
    End Property


    Public Property PropertyKey As String
        Get
            Return m_PropertyKey
        End Get
        Set(ByVal Value As String)
            m_PropertyKey = Value
        End Set

    End Property

    Public Property PropertyValue As String
        Get
            Return m_PropertyValue
        End Get
        Set(ByVal Value As String)
            m_PropertyValue = Value
        End Set

    End Property

    Public Property CreatedDate As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal value As Date)
            m_CreatedDate = value
        End Set
    End Property

    Public Property ModifiedDate As Date
        Get
            Return m_ModifiedDate
        End Get
        Set(ByVal value As Date)
            m_ModifiedDate = value
        End Set
    End Property

#Region "Constructor"


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()

        'Define your member variables and populate them with their default values below:

        m_UserGridSettingID = 0
        m_ProjectID = 0
        m_KeyGroup = String.Empty
        m_UserID = 0
        m_ModifiedDate = "1990/01/01"
        m_CreatedDate = "1990/01/01"

        m_PropertyKey = String.Empty
        m_PropertyValue = String.Empty

        m_ObjectType = FBEnumerations.ObjectType.UserGridSetting

        WireCollections()
    End Sub

#End Region

#Region "Public Functions"


    Public Overrides Function Save() As Long

        Dim lResult As Long
        Dim oParent As JalneVan.Business.BaseBusiness
        Dim oUserObject As User

        oParent = Me.FindParent(FBEnumerations.ObjectType.Business)

        If oParent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), oParent)
        End If

        Try
            oUserObject = Me.FindParent(FBEnumerations.ObjectType.User)
            Me.UserID = oUserObject.UserID
        Catch ex As Exception
            oUserObject = oParent.LoggedInUser
            Me.UserID = oParent.LoggedInUser.UserID
        End Try

        If oUserObject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Object_Not_In_Parent_Tree, New Exception("UserGridSetting is not associated with a User object"), oParent)

        End If

        If Not (Me Is Nothing) Then
            If Me.UserGridSettingID = Me.UserGridSettingID Then
                lResult = MyBase.Save()
            Else
            End If
        End If


        Return lResult

    End Function

#End Region

    Public Overrides Sub UpdateChildIDs()

        'This method gets called after a save.  It is used to update child
        'objects with any information that they're missing.  It is mainly
        'used to ensure that child objects of a new parent have the correct
        'parent IDs.

        'This function does not recurse to child collections one level down.
        'Instead, such collections will be called recursively through the Save
        'mechanism.  Only child properties need to be considered (members of
        'objects) and not child colleciton objects.

        'If you have any child properties (members of your object), define
        'them and their ID properties below


    End Sub

#End Region

End Class
