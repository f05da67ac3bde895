' Converts between a comma-separated pick-list string and collections of users and groups. Plain
' numbers in the string are user IDs, and a "G" prefix marks group IDs. Parse places the IDs into
' the collections' filters and loads them through the Business object when one is set. ToString
' rebuilds the string from the loaded items. GetPickList and SetPickList read and store that
' string in a route path's "UserList_PickedList" extended property.
Imports JalneVan.Business

<Serializable()> _
Public Class PickList

    'delc
    Private m_Business As JalneVan.Business.BaseBusiness
    Private m_Users As UserCollection
    Private m_Groups As GroupCollection
    ''' <summary>
    ''' Only Parse sets this flag; the constructor taking collections leaves it False.
    ''' </summary>
    Private m_HasUserOrGroup As [Boolean]

    'public props

    Public Property Business() As JalneVan.Business.BaseBusiness
        Get
            Return Me.m_Business
        End Get
        Set(ByVal Value As JalneVan.Business.BaseBusiness)
            Me.m_Business = Value
        End Set
    End Property

    ''' <summary>
    ''' Created lazily, so the getter never returns Nothing; Groups follows the same pattern.
    ''' </summary>
    Public Property Users() As UserCollection
        Get
            If m_Users Is Nothing Then
                m_Users = New UserCollection
            End If
            Return Me.m_Users
        End Get
        Set(ByVal Value As UserCollection)
            Me.m_Users = Value
        End Set
    End Property

    Public Property Groups() As GroupCollection
        Get
            If m_Groups Is Nothing Then
                m_Groups = New GroupCollection
            End If
            Return Me.m_Groups
        End Get
        Set(ByVal Value As GroupCollection)
            Me.m_Groups = Value
        End Set
    End Property

    Public Property HasUserOrGroup() As [Boolean]
        Get
            Return Me.m_HasUserOrGroup
        End Get
        Set(ByVal Value As [Boolean])
            Me.m_HasUserOrGroup = Value
        End Set
    End Property

    'public ctors
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Business is assigned before Parse runs, because Parse loads users and groups only when
    ''' Business is set.
    ''' </summary>
    Public Sub New(ByVal PickList As String, ByVal Biz As JalneVan.Business.BaseBusiness)
        Me.m_Business = Biz
        Me.Parse(PickList)
    End Sub

    Public Sub New(ByVal Users As UserCollection, ByVal Groups As GroupCollection, ByVal Biz As JalneVan.Business.BaseBusiness)
        Me.m_Business = Biz
        Me.m_Users = Users
        Me.m_Groups = Groups
    End Sub

    'public methods
    Public Overrides Function ToString() As String
        ' For users 5 and 7 and group 3 the loops build ",5,7,G3", and trimming the leading comma
        ' gives "5,7,G3"; with no items the result is empty.
        Dim s As String = [String].Empty

        If Not m_Users Is Nothing Then
            For Each u As User In m_Users
                s += "," & u.ID
            Next
        End If

        If Not m_Groups Is Nothing Then
            For Each g As Group In m_Groups
                s += ",G" & g.ID
            Next
        End If

        Return s.TrimStart(",")
    End Function

    ''' <summary>
    ''' An empty string returns -1 and leaves the existing collections untouched. For "5,G3,x", 5
    ''' goes to the user filter, 3 to the group filter and x is dropped. The result counts loaded
    ''' objects, so it is 0 when Business is Nothing.
    ''' </summary>
    Public Function Parse(ByVal PickList As String) As Integer
        If PickList.Length = 0 Then
            Return -1
        End If

        m_Users = New UserCollection
        m_Groups = New GroupCollection

        Dim idx As String

        For Each str As String In PickList.Split(",")
            If IsNumeric(str) Then
                m_Users.Filter.MultiIDs.Add(str)
            Else
                ' TrimStart removes every leading G, so "GG3" also yields group 3; a token that is
                ' still not numeric is ignored.
                idx = str.TrimStart("G")
                If IsNumeric(idx) Then
                    m_Groups.Filter.MultiIDs.Add(idx)
                End If
            End If
        Next str

        ' Users are loaded only with these Hidden and Active filter values, so an ID the load
        ' filters out is not counted in the result.
        m_Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
        m_Users.Filter.Active = FBEnumerations.UserActiveType.Active

        If Not Me.Business Is Nothing Then
            If Users.Filter.MultiIDs.Count > 0 Then
                Me.Business.GetCollection(m_Users)
            End If
            If Groups.Filter.MultiIDs.Count > 0 Then
                Me.Business.GetCollection(m_Groups)
            End If
        End If

        Dim ItemCount As Integer = m_Users.Count + m_Groups.Count
        m_HasUserOrGroup = ItemCount > 0
        Return ItemCount
    End Function

    ''' <summary>
    ''' Fill is narrowed to the one property key first. An empty string comes back when the route
    ''' path is Nothing or the property is missing.
    ''' </summary>
    Public Function GetPickList(ByVal o As RoutePath) As String
        Dim retval As String = [String].Empty

        If Not o Is Nothing Then
            o.ExtendedProperties.Filter.PropertyKey = "UserList_PickedList"
            o.ExtendedProperties.Fill()
            Dim xp As ExtendedProperty = o.ExtendedProperties.FindExtendedProperty("UserList_PickedList")
            If Not xp Is Nothing Then
                retval = xp.PropertyValue
            End If
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Updates the stored property, or creates it if absent, then saves it either way. pickList
    ''' must not be Nothing because its ToString is called.
    ''' </summary>
    Public Sub SetPickList(ByVal o As RoutePath, ByVal pickList As PickList)
        If Not o Is Nothing Then
            o.ExtendedProperties.Filter.PropertyKey = "UserList_PickedList"
            o.ExtendedProperties.Fill()
            Dim xp As ExtendedProperty = o.ExtendedProperties.FindExtendedProperty("UserList_PickedList")
            If xp Is Nothing Then
                ' param not in the db, add it
                xp = o.ExtendedProperties.AddNew()
                xp.PropertyKey = "UserList_PickedList"
                xp.PropertyValue = pickList.ToString()
            Else
                ' param in db, update it
                xp.PropertyValue = pickList.ToString()
            End If
            xp.Save()
        End If
    End Sub
End Class
