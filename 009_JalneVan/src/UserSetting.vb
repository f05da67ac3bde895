''' <summary>
''' Key/value setting saved against a user. See Save for how the owning user is chosen.
''' </summary>
Public Class UserSetting
    Inherits Base

#Region "Events"

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "Member Variables"

    Private m_UserSettingID As Integer
    Private m_UserID As Integer
    Private m_PropertyKey As String
    Private m_PropertyValue As String
    Private m_ReferenceObjectType As Integer
    Private m_ReferenceObjectID As Integer
    Private m_CreatedBy As Integer
    Private m_CreatedDate As Date
    Private m_ModifiedBy As Integer
    Private m_ModifiedDate As Date

#End Region

#Region "Public Properties"

    Public Property UserSettingID() As Integer
        Get
            Return m_UserSettingID
        End Get
        Set(ByVal Value As Integer)
            m_UserSettingID = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Long but stored in an Integer, so assigned values must fit the Integer range.
    ''' </summary>
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = Value
        End Set
    End Property

    Public Property PropertyKey() As String
        Get
            Return m_PropertyKey
        End Get
        Set(ByVal Value As String)
            m_PropertyKey = Value
        End Set
    End Property

    Public Property PropertyValue() As String
        Get
            Return m_PropertyValue
        End Get
        Set(ByVal Value As String)
            ' Only a Synchronized object moves to Edit, and only when the value really changes.
            ' Other sync states are left alone. VB string comparison treats Nothing and an empty
            ' string as equal, so swapping one for the other does not flag an edit.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Synchronized Then
                If Value <> m_PropertyValue Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If
            m_PropertyValue = Value

        End Set
    End Property

    Public Property ReferenceObjectType() As Integer
        Get
            Return m_ReferenceObjectType
        End Get
        Set(ByVal Value As Integer)
            m_ReferenceObjectType = Value
        End Set
    End Property

    Public Property ReferenceObjectID() As Integer
        Get
            Return m_ReferenceObjectID
        End Get
        Set(ByVal Value As Integer)
            m_ReferenceObjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedBy and ModifiedBy are also stored in Integers, so values must fit the Integer range.
    ''' </summary>
    Public Property CreatedBy() As Long
        Get
            Return m_CreatedBy
        End Get
        Set(ByVal Value As Long)
            m_CreatedBy = Value
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal Value As Date)
            m_CreatedDate = Value
        End Set
    End Property

    Public Property ModifiedBy() As Long
        Get
            Return m_ModifiedBy
        End Get
        Set(ByVal Value As Long)
            m_ModifiedBy = Value
        End Set
    End Property

    Public Property ModifiedDate() As Date
        Get
            Return m_ModifiedDate
        End Get
        Set(ByVal Value As Date)
            m_ModifiedDate = Value
        End Set
    End Property

#End Region

#Region "Constructor"

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()

        'Define your member variables and populate them with their default values below:

        m_UserSettingID = 0
        m_UserID = 0
        m_PropertyKey = String.Empty
        m_PropertyValue = String.Empty
        m_ReferenceObjectType = 0
        m_ReferenceObjectID = 0
        m_CreatedBy = 0
        ' New settings carry 1990/01/01 in both dates until values are assigned or loaded.
        m_CreatedDate = "1990/01/01"
        m_ModifiedBy = 0
        m_ModifiedDate = "1990/01/01"

        m_ObjectType = FBEnumerations.ObjectType.UserSetting

        WireCollections()

    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Requires a Business ancestor, otherwise it throws before anything is written.
    ''' </summary>
    Public Overrides Function Save() As Long

        Dim lResult As Long
        Dim oParent As JalneVan.Business.BaseBusiness
        Dim oUserObject As User

        oParent = Me.FindParent(FBEnumerations.ObjectType.Business)

        If oParent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), oParent)
        End If

        ' UserID is always overwritten here. The nearest User ancestor wins, and if that lookup
        ' fails the business's LoggedInUser is used instead.
        Try
            oUserObject = Me.FindParent(FBEnumerations.ObjectType.User)
            Me.UserID = oUserObject.UserID
        Catch ex As Exception
            oUserObject = oParent.LoggedInUser
            If Not (oUserObject Is Nothing) Then Me.UserID = oUserObject.UserID
        End Try

        ' Throws when neither source yields a user.
        If oUserObject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Object_Not_In_Parent_Tree, New Exception("UserSetting is not associated with a User object"), oParent)

        End If

        If Not (Me Is Nothing) Then
            If Me.UserSettingID = Me.UserSettingID Then
                lResult = MyBase.Save()
            Else
            End If
        End If


        ' Returns whatever the base save returned.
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

#Region "Public Functions"

#End Region

End Class
