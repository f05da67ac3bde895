Imports System.ComponentModel
Imports FBToolKit
Namespace Filter
    ''' <summary>
    ''' Search criteria for filtering user lists. The setters store values as given and do not
    ''' validate them.
    ''' </summary>
    <Serializable()>
    Public Class UserFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Because the class is marked Serializable, each of these private fields, including the ID
        ''' defaults, is what binary serialization writes and reads back. A filter round-tripped
        ''' that way keeps its values, including unset defaults such as 0 here and -999 below.
        ''' </summary>
        Private m_UserID As Long = 0
        ''' <summary>
        ''' GroupID and ProjectID start at -999, while UserID starts at 0. Code that checks whether
        ''' a criterion was set must compare each field against its own default.
        ''' </summary>
        Private m_GroupID As Long = -999
        ''' <summary>
        ''' GroupID and ProjectID share the same -999 default. If a caller deliberately assigns
        ''' -999, the filter cannot be told apart from one where the criterion was never set.
        ''' </summary>
        Private m_ProjectID As Long = -999
        ''' <summary>
        ''' The three name and contact strings start empty, but their setters accept Nothing. After
        ''' a caller assigns Nothing the getter returns Nothing, so code reading these must handle
        ''' both an empty string and Nothing.
        ''' </summary>
        Private m_Name As String = String.Empty
        Private m_DisplayName As String = String.Empty
        Private m_Email As String = String.Empty
        ''' <summary>
        ''' Visibility and active type start at Unknown, not at a concrete state.
        ''' </summary>
        Private m_Hidden As FBEnumerations.UserVisibility = FBEnumerations.UserVisibility.Unknown
        ''' <summary>
        ''' A caller who explicitly assigns Unknown leaves this field in the same state as a filter
        ''' where it was never set.
        ''' </summary>
        Private m_Active As FBEnumerations.UserActiveType = FBEnumerations.UserActiveType.Unknown
        ''' <summary>
        ''' Groups and projects are not populated unless this is set to True.
        ''' </summary>
        Private m_IncludeGroupsAndProjects As Boolean = False
        ''' <summary>
        ''' The address, contact and custom criteria default to empty strings rather than Nothing.
        ''' </summary>
        Private m_Address1 As String = String.Empty
        ''' <summary>
        ''' Address2 is stored separately from Address1, so either can be set without the other.
        ''' </summary>
        Private m_Address2 As String = String.Empty
        Private m_City As String = String.Empty
        Private m_State As String = String.Empty
        Private m_Zip As String = String.Empty
        Private m_Phone As String = String.Empty
        Private m_Fax As String = String.Empty
        Private m_Website As String = String.Empty
        ''' <summary>
        ''' Custom1 through Custom6 are six independent string criteria with identical get and set
        ''' pairs. Setting one never reads or changes another.
        ''' </summary>
        Private m_Custom1 As String = String.Empty
        Private m_Custom2 As String = String.Empty
        Private m_Custom3 As String = String.Empty
        Private m_Custom4 As String = String.Empty
        Private m_Custom5 As String = String.Empty
        Private m_Custom6 As String = String.Empty

        ''' <summary>
        ''' Description attributes only supply text to designers and property grids through
        ''' System.ComponentModel. They do not change how the filter works.
        ''' </summary>
        <Description("User id to filter on")> _
        Public Property UserID() As Long
            Get
                ' The getter returns the stored field directly. On a new instance it yields 0, not
                ' -999 like GroupID and ProjectID.
                Return m_UserID
            End Get
            Set(ByVal value As Long)
                ' The setter overwrites the field with no range check, so negative values are kept
                ' exactly as given. For example, assigning -1 makes the getter return -1.
                m_UserID = value
            End Set
        End Property

        ''' <summary>
        ''' GroupID and the MultiGroupID list are stored independently. Setting one neither clears
        ''' nor adjusts the other, so both can carry values on the same filter at once.
        ''' </summary>
        <Description("Group id to filter on")> _
        Public Property GroupID() As Long
            Get
                Return m_GroupID
            End Get
            Set(ByVal Value As Long)
                ' Any Long is accepted here, including -999, which matches the starting value of
                ' this field.
                m_GroupID = Value
            End Set
        End Property

        ''' <summary>
        ''' Initialized to an empty ArrayList, so it is not Nothing unless a caller assigns Nothing.
        ''' The list is untyped and accepts any object.
        ''' </summary>
        <Description("Multiple Group id to filter on")> _
        Public Property MultiGroupID As ArrayList = New ArrayList()

        ''' <summary>
        ''' Like GroupID, this property reads and writes its field without any check. A new instance
        ''' therefore reports -999 until a caller assigns another value.
        ''' </summary>
        <Description("Project id to filter on")> _
        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(ByVal Value As Long)
                m_ProjectID = Value
            End Set
        End Property

        <Description("User name to filter on")>
        Public Property Name() As String
            Get
                ' The getter hands back the stored reference unchanged. Nothing is trimmed or
                ' case-folded, so a value set as " Bob " is read back with its spaces.
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        <Description("Display name to filter on")>
        Public Property DisplayName() As String
            Get
                Return m_DisplayName
            End Get
            Set(ByVal value As String)
                m_DisplayName = value
            End Set
        End Property

        ''' <summary>
        ''' The setter does not check the e-mail format. Any string, including Nothing, is stored
        ''' and returned as given.
        ''' </summary>
        <Description("User's email address to filter on")>
        Public Property Email() As String
            Get
                Return m_Email
            End Get
            Set(ByVal value As String)
                m_Email = value
            End Set
        End Property

        ''' <summary>
        ''' Enum-typed properties in .NET can hold any value of the underlying integer type. A
        ''' caller who converts an integer to UserVisibility can store a value outside the named
        ''' members, and this setter keeps it.
        ''' </summary>
        <Description("Flag for hidden to filter on")>
        Public Property Hidden() As FBEnumerations.UserVisibility
            Get
                Return m_Hidden
            End Get
            Set(ByVal Value As FBEnumerations.UserVisibility)
                m_Hidden = Value
            End Set
        End Property

        ''' <summary>
        ''' The Active criterion is kept in its own field, apart from Hidden. Changing one never
        ''' alters the other, so any combination of the two values can be stored.
        ''' </summary>
        <Description("User active type to filter on")>
        Public Property Active() As FBEnumerations.UserActiveType
            Get
                Return m_Active
            End Get
            Set(ByVal Value As FBEnumerations.UserActiveType)
                m_Active = Value
            End Set
        End Property

        ''' <summary>
        ''' When False, user lists are filled without their groups and projects.
        ''' </summary>
        <Description("Populate the groups and projects to filter on")>
        Public Property IncludeGroupsAndProjects() As Boolean
            Get
                Return m_IncludeGroupsAndProjects
            End Get
            Set(ByVal Value As Boolean)
                ' Only this assignment changes the flag after construction, so it reads False
                ' until a caller sets it to True.
                m_IncludeGroupsAndProjects = Value
            End Set
        End Property

        ''' <summary>
        ''' The address criteria from here down to Website all follow the same pattern. Each starts
        ''' empty and stores whatever string it is given, Nothing included.
        ''' </summary>
        <Description("Populate by applying Address1 filter")> _
        Public Property Address1() As String
            Get
                Return m_Address1
            End Get
            Set(ByVal value As String)
                m_Address1 = value
            End Set
        End Property

        <Description("Populate by applying Address2 filter")> _
        Public Property Address2() As String
            Get
                Return m_Address2
            End Get
            Set(ByVal value As String)
                m_Address2 = value
            End Set
        End Property

        <Description("Populate by applying City filter")> _
        Public Property City() As String
            Get
                Return m_City
            End Get
            Set(ByVal value As String)
                m_City = value
            End Set
        End Property

        <Description("Populate by applying State filter")> _
        Public Property State() As String
            Get
                Return m_State
            End Get
            Set(ByVal value As String)
                m_State = value
            End Set
        End Property

        ''' <summary>
        ''' Zip is kept as a String, not a number, so any leading zeros and separators the caller
        ''' supplies are stored unchanged.
        ''' </summary>
        <Description("Populate by applying Zip filter")> _
        Public Property Zip() As String
            Get
                Return m_Zip
            End Get
            Set(ByVal value As String)
                m_Zip = value
            End Set
        End Property

        ''' <summary>
        ''' Phone and Fax are plain strings with no format check. Digits, spaces and punctuation are
        ''' stored exactly as passed.
        ''' </summary>
        <Description("Populate by applying Phone filter")> _
        Public Property Phone() As String
            Get
                Return m_Phone
            End Get
            Set(ByVal value As String)
                m_Phone = value
            End Set
        End Property

        <Description("Populate by applying Fax filter")> _
        Public Property Fax() As String
            Get
                Return m_Fax
            End Get
            Set(ByVal value As String)
                m_Fax = value
            End Set
        End Property

        ''' <summary>
        ''' Website is kept as a plain string, not a parsed address, so any text is accepted.
        ''' </summary>
        <Description("Populate by applying Website filter")> _
        Public Property Website() As String
            Get
                Return m_Website
            End Get
            Set(ByVal value As String)
                m_Website = value
            End Set
        End Property

        ''' <summary>
        ''' Custom1 through Custom6 are the last six criteria. Each keeps its own empty-string
        ''' default until assigned.
        ''' </summary>
        <Description("Populate by applying Custom1 filter")> _
        Public Property Custom1() As String
            Get
                Return m_Custom1
            End Get
            Set(ByVal value As String)
                m_Custom1 = value
            End Set
        End Property

        <Description("Populate by applying Custom2 filter")> _
        Public Property Custom2() As String
            Get
                Return m_Custom2
            End Get
            Set(ByVal value As String)
                m_Custom2 = value
            End Set
        End Property

        <Description("Populate by applying Custom3 filter")> _
        Public Property Custom3() As String
            Get
                Return m_Custom3
            End Get
            Set(ByVal value As String)
                m_Custom3 = value
            End Set
        End Property

        <Description("Populate by applying Custom4 filter")> _
        Public Property Custom4() As String
            Get
                Return m_Custom4
            End Get
            Set(ByVal value As String)
                m_Custom4 = value
            End Set
        End Property

        <Description("Populate by applying Custom5 filter")> _
        Public Property Custom5() As String
            Get
                Return m_Custom5
            End Get
            Set(ByVal value As String)
                m_Custom5 = value
            End Set
        End Property

        ''' <summary>
        ''' Custom6 works exactly like Custom1 through Custom5. Its getter returns String.Empty on a
        ''' new instance and whatever the setter last stored afterwards.
        ''' </summary>
        <Description("Populate by applying Custom6 filter")> _
        Public Property Custom6() As String
            Get
                Return m_Custom6
            End Get
            Set(ByVal value As String)
                m_Custom6 = value
            End Set
        End Property
    End Class
End Namespace
