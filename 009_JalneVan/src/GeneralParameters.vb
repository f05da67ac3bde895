''' <summary>
''' Holds one serializable bundle of the lists the program looks up. Each list sits in a private
''' field behind a plain get/set property. No property checks, copies or builds anything: a getter
''' returns the stored reference, and a setter replaces it. Callers must fill the bundle before they
''' read from it. The Serializable attribute lets the fields be serialized together as one object
''' graph.
''' </summary>
<Serializable()> _
Public Class GeneralParameters
    ''' <summary>
    ''' Every field starts as Nothing, so until its setter runs the matching getter returns Nothing
    ''' and readers must check first.
    ''' </summary>
    Private m_ProjectList As ProjectCollection
    Private m_UserList As UserCollection
    Private m_GroupList As GroupCollection
    ''' <summary>
    ''' Entity types and actions are kept as DataSet, a reference type, so the getter hands out this
    ''' same instance and edits made to its tables show here too.
    ''' </summary>
    Private m_EntityTypeList As DataSet
    Private m_ActionList As DataSet
    Private m_RouteList As RouteCollection
    Private m_RouteStepList As RouteStepCollection
    Private m_SeparatorList As SeparatorCollection
    Private m_DividerList As DividerCollection

    ''' <summary>
    ''' Setters accept any value, Nothing included, and replace the earlier list outright instead of
    ''' merging into it.
    ''' </summary>
    Public Property ProjectList() As ProjectCollection
        Get
            Return m_ProjectList
        End Get
        Set(ByVal value As ProjectCollection)
            m_ProjectList = value
        End Set
    End Property

    Public Property UserList() As UserCollection
        Get
            Return m_UserList
        End Get
        Set(ByVal value As UserCollection)
            m_UserList = value
        End Set
    End Property
    Public Property GroupList() As GroupCollection
        Get
            Return m_GroupList
        End Get
        Set(ByVal value As GroupCollection)
            m_GroupList = value
        End Set
    End Property

    Public Property EntityTypeList() As DataSet
        Get
            Return m_EntityTypeList
        End Get
        Set(ByVal value As DataSet)
            m_EntityTypeList = value
        End Set
    End Property

    Public Property ActionList() As DataSet
        Get
            Return m_ActionList
        End Get
        Set(ByVal value As DataSet)
            m_ActionList = value
        End Set
    End Property

    Public Property RouteList() As RouteCollection
        Get
            Return m_RouteList
        End Get
        Set(ByVal value As RouteCollection)
            m_RouteList = value
        End Set
    End Property

    Public Property RouteStepList() As RouteStepCollection
        Get
            Return m_RouteStepList
        End Get
        Set(ByVal value As RouteStepCollection)
            m_RouteStepList = value
        End Set
    End Property
    Public Property SeparatorList() As SeparatorCollection
        Get
            Return m_SeparatorList
        End Get
        Set(ByVal value As SeparatorCollection)
            m_SeparatorList = value
        End Set
    End Property
    Public Property DividerList() As DividerCollection
        Get
            Return m_DividerList
        End Get
        Set(ByVal value As DividerCollection)
            m_DividerList = value
        End Set
    End Property
End Class
