Namespace Filter

    ''' <summary>
    ''' Criteria for extended properties: an owning object given by type and id, a property key, an
    ''' optional referenced object, and ten key-group strings. Every class in this file is marked
    ''' Serializable. Each field added must be of a serializable type or be marked NonSerialized,
    ''' otherwise serializing the filter fails. Renaming a private field changes the serialized
    ''' form.
    ''' </summary>
    <Serializable()> _
    Public Class ExtendedPropertyFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Every id in this class starts at 0 and every string at String.Empty, so a new filter
        ''' holds no Nothing values. No setter checks its argument, so a caller can still store
        ''' Nothing in any string criterion.
        ''' </summary>
        Private m_ExtendedPropertyID As Long
        Private m_ObjectType As Long
        Private m_ObjectID As Long
        ''' <summary>
        ''' The property key is held as free text. Nothing here trims it, changes its case or checks
        ''' it against a list of keys, so whatever a caller assigns is the value the filter carries.
        ''' </summary>
        Private m_PropertyKey As String
        ''' <summary>
        ''' The reference pair mirrors the owner pair above: a type number and an id, both Long.
        ''' Both start at 0, the same start as the owner's type and id.
        ''' </summary>
        Private m_ReferenceObjectType As Long
        Private m_ReferenceObjectID As Long
        ''' <summary>
        ''' The ten key groups are separate fields rather than an array, so each has its own field,
        ''' constructor line and property. Adding an eleventh group means adding all three, and
        ''' because every class here is Serializable the new field also changes the serialized form.
        ''' </summary>
        Private m_KeyGroup1 As String
        Private m_KeyGroup2 As String
        Private m_KeyGroup3 As String
        Private m_KeyGroup4 As String
        Private m_KeyGroup5 As String
        Private m_KeyGroup6 As String
        Private m_KeyGroup7 As String
        Private m_KeyGroup8 As String
        Private m_KeyGroup9 As String
        Private m_KeyGroup10 As String

        ''' <summary>
        ''' The Long fields would already be 0 without these lines. The String fields would be
        ''' Nothing, so the String.Empty assignments are what give every string criterion a
        ''' non-Nothing start.
        ''' </summary>
        Public Sub New()
            m_ExtendedPropertyID = 0
            m_ObjectType = 0
            m_ObjectID = 0
            m_PropertyKey = String.Empty
            m_ReferenceObjectType = 0
            m_ReferenceObjectID = 0
            m_KeyGroup1 = String.Empty
            m_KeyGroup2 = String.Empty
            m_KeyGroup3 = String.Empty
            m_KeyGroup4 = String.Empty
            m_KeyGroup5 = String.Empty
            m_KeyGroup6 = String.Empty
            m_KeyGroup7 = String.Empty
            m_KeyGroup8 = String.Empty
            m_KeyGroup9 = String.Empty
            m_KeyGroup10 = String.Empty
        End Sub

        ''' <summary>
        ''' The id of one extended property, separate from the owner's ObjectID. Both start at 0, so
        ''' a new filter does not tell them apart by value.
        ''' </summary>
        Public Property ExtendedPropertyID As Long
            Get
                Return m_ExtendedPropertyID
            End Get
            Set(value As Long)
                m_ExtendedPropertyID = value
            End Set
        End Property
        ''' <summary>
        ''' ObjectType here is a plain Long, while RoutedItemFilter types its routed object as
        ''' FBEnumerations.ObjectType. Any number is accepted, and no enum member constrains it.
        ''' </summary>
        Public Property ObjectType As Long
            Get
                Return m_ObjectType
            End Get
            Set(value As Long)
                m_ObjectType = value
            End Set
        End Property
        Public Property ObjectID As Long
            Get
                Return m_ObjectID
            End Get
            Set(value As Long)
                m_ObjectID = value
            End Set
        End Property
        ''' <summary>
        ''' The setter stores the given reference as is. Assigning Nothing replaces the String.Empty
        ''' default, so code reading PropertyKey cannot rely on it being non-Nothing once a caller
        ''' has set it.
        ''' </summary>
        Public Property PropertyKey As String
            Get
                Return m_PropertyKey
            End Get
            Set(value As String)
                m_PropertyKey = value
            End Set
        End Property
        ''' <summary>
        ''' Like ObjectType, the referenced object's type is a raw Long with no enum behind it in
        ''' this class.
        ''' </summary>
        Public Property ReferenceObjectType As Long
            Get
                Return m_ReferenceObjectType
            End Get
            Set(value As Long)
                m_ReferenceObjectType = value
            End Set
        End Property
        Public Property ReferenceObjectID As Long
            Get
                Return m_ReferenceObjectID
            End Get
            Set(value As Long)
                m_ReferenceObjectID = value
            End Set
        End Property
        ''' <summary>
        ''' KeyGroup1 to KeyGroup10 all follow one pattern: a String that starts empty and that the
        ''' setter replaces without a check. No group depends on another, so setting KeyGroup3 while
        ''' KeyGroup1 and KeyGroup2 stay empty is allowed here.
        ''' </summary>
        Public Property KeyGroup1 As String
            Get
                Return m_KeyGroup1
            End Get
            Set(value As String)
                m_KeyGroup1 = value
            End Set
        End Property
        Public Property KeyGroup2 As String
            Get
                Return m_KeyGroup2
            End Get
            Set(value As String)
                m_KeyGroup2 = value
            End Set
        End Property
        Public Property KeyGroup3 As String
            Get
                Return m_KeyGroup3
            End Get
            Set(value As String)
                m_KeyGroup3 = value
            End Set
        End Property
        Public Property KeyGroup4 As String
            Get
                Return m_KeyGroup4
            End Get
            Set(value As String)
                m_KeyGroup4 = value
            End Set
        End Property
        Public Property KeyGroup5 As String
            Get
                Return m_KeyGroup5
            End Get
            Set(value As String)
                m_KeyGroup5 = value
            End Set
        End Property
        Public Property KeyGroup6 As String
            Get
                Return m_KeyGroup6
            End Get
            Set(value As String)
                m_KeyGroup6 = value
            End Set
        End Property
        Public Property KeyGroup7 As String
            Get
                Return m_KeyGroup7
            End Get
            Set(value As String)
                m_KeyGroup7 = value
            End Set
        End Property
        Public Property KeyGroup8 As String
            Get
                Return m_KeyGroup8
            End Get
            Set(value As String)
                m_KeyGroup8 = value
            End Set
        End Property
        Public Property KeyGroup9 As String
            Get
                Return m_KeyGroup9
            End Get
            Set(value As String)
                m_KeyGroup9 = value
            End Set
        End Property
        Public Property KeyGroup10 As String
            Get
                Return m_KeyGroup10
            End Get
            Set(value As String)
                m_KeyGroup10 = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Status starts as Live, while the ids start at 0, the strings empty and the dates at the
    ''' fixed 1990 value. A default ServerFilter therefore already names one status. Name and GUID
    ''' are backed by m_ServerName and m_ServerGUID.
    ''' </summary>
    <Serializable()> _
    Public Class ServerFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Both ids are Long and start at 0. AffinitySGID is the one Integer among the numeric
        ''' criteria.
        ''' </summary>
        Private m_ServerID As Long
        Private m_ServerGroupID As Long
        Private m_ServerName As String
        ''' <summary>
        ''' MachineName is a separate criterion from Name. Both start empty and are stored as given,
        ''' with no check of case or format.
        ''' </summary>
        Private m_MachineName As String
        Private m_AffinitySGID As Integer
        ''' <summary>
        ''' Status holds the enum itself, unlike RoutedItemFilter.Status, which puts a Long in front
        ''' of its enum field.
        ''' </summary>
        Private m_Status As FBEnumerations.ServerStatus
        Private m_CreatedDate As Date
        Private m_LastRunDate As Date
        Private m_ServerGUID As String

        ''' <summary>
        ''' Every field is assigned even where the type's own default would match. The strings would
        ''' otherwise be Nothing, and Status would otherwise be whichever ServerStatus member has
        ''' the value 0 rather than Live.
        ''' </summary>
        Public Sub New()
            m_ServerID = 0
            m_ServerGroupID = 0
            m_ServerName = String.Empty
            m_MachineName = String.Empty
            m_AffinitySGID = 0
            m_Status = FBEnumerations.ServerStatus.Live
            ' The string is turned into a Date by implicit conversion each time a filter is built.
            ' That needs Option Strict Off, and the text is read under the current culture's date
            ' rules. Both dates start at the first of January 1990 rather than Date.MinValue, so
            ' any comparison against "not set" has to use this same value.
            m_CreatedDate = "1990/01/01"
            m_LastRunDate = "1990/01/01"
            ' The GUID is kept as a String, not System.Guid, so no format is checked. It starts
            ' empty like the name fields.
            m_ServerGUID = String.Empty
        End Sub

        ''' <summary>
        ''' The server's own id and its group id are independent criteria. Setting one leaves the
        ''' other at 0.
        ''' </summary>
        Public Property ServerID() As Long
            Get
                Return m_ServerID
            End Get
            Set(value As Long)
                m_ServerID = value
            End Set
        End Property
        Public Property ServerGroupID() As Long
            Get
                Return m_ServerGroupID
            End Get
            Set(value As Long)
                m_ServerGroupID = value
            End Set
        End Property
        ''' <summary>
        ''' The public name Name and the private field m_ServerName differ. Serialization works from
        ''' the private field, so renaming the property alone leaves the serialized form unchanged,
        ''' while renaming the field changes it.
        ''' </summary>
        Public Property Name As String
            Get
                Return m_ServerName
            End Get
            Set(value As String)
                m_ServerName = value
            End Set
        End Property
        Public Property MachineName As String
            Get
                Return m_MachineName
            End Get
            Set(value As String)
                m_MachineName = value
            End Set
        End Property
        ''' <summary>
        ''' Integer, while ServerID and ServerGroupID are Long. Assigning a Long here is a narrowing
        ''' conversion.
        ''' </summary>
        Public Property AffinitySGID As Integer
            Get
                Return m_AffinitySGID
            End Get
            Set(value As Integer)
                m_AffinitySGID = value
            End Set
        End Property
        ''' <summary>
        ''' A fresh filter returns Live here, not an unset value. A caller that wants a different
        ''' status has to assign it.
        ''' </summary>
        Public Property Status As FBEnumerations.ServerStatus
            Get
                Return m_Status

            End Get
            Set(value As FBEnumerations.ServerStatus)
                m_Status = value

            End Set
        End Property
        ''' <summary>
        ''' The setter replaces the fixed start date with whatever is assigned. To put a filter back
        ''' to its starting state, a caller has to assign the same date the constructor uses, not
        ''' Date.MinValue.
        ''' </summary>
        Public Property CreatedDate() As Date
            Get
                Return m_CreatedDate
            End Get
            Set(value As Date)
                m_CreatedDate = value
            End Set
        End Property
        ''' <summary>
        ''' LastRunDate follows the same rule as CreatedDate: it starts at the same fixed date, and
        ''' the setter takes any Date without a check.
        ''' </summary>
        Public Property LastRunDate() As Date
            Get
                Return m_LastRunDate
            End Get
            Set(value As Date)
                m_LastRunDate = value
            End Set
        End Property
        ''' <summary>
        ''' The property is named GUID but reads and writes m_ServerGUID. The value is whatever
        ''' string was assigned, empty by default.
        ''' </summary>
        Public Property GUID() As String
            Get
                Return m_ServerGUID
            End Get
            Set(value As String)
                m_ServerGUID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no criteria of its own; everything comes from BaseFilter. The empty constructor only
    ''' makes the parameterless constructor explicit.
    ''' </summary>
    <Serializable()> _
    Public Class SettingFilter
        Inherits BaseFilter

        ''' <summary>
        ''' The body is empty. VB calls BaseFilter's parameterless constructor implicitly before it,
        ''' so whatever BaseFilter sets up there is the whole state of a new SettingFilter.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Serializing this filter also serializes both FBHashTable fields, so that type has to be
    ''' serializable as well. Ids start at 0, except RouteID and RoutePathID. The enum criteria
    ''' start at Unknown, Active and DontCare, and the flags start False.
    ''' </summary>
    <Serializable()> _
    Public Class RoutedItemFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Every id here is Long. RouteID and RoutePathID start at -999, and all the others start
        ''' at 0.
        ''' </summary>
        Private m_RoutedItemID As Long
        Private m_ProjectID As Long
        Private m_RouteID As Long
        Private m_RoutePathID As Long
        Private m_RouteName As String
        Private m_RouteStepID As Long
        Private m_RouteStepName As String
        ''' <summary>
        ''' Direction is stored as the enum but exposed as a Long through the Direction property.
        ''' The field type and the public type differ, so serialization writes the enum while
        ''' callers see a number.
        ''' </summary>
        Private m_Direction As FBEnumerations.RoutedItemDirection
        ''' <summary>
        ''' RoutedObjectType is exposed with its enum type, unlike Direction and Status. A caller
        ''' can only pass ObjectType values, and it starts at Unknown.
        ''' </summary>
        Private m_RoutedObjectType As FBEnumerations.ObjectType
        Private m_RoutedObjectID As Long
        Private m_UserID As Long
        ''' <summary>
        ''' Parent, calling and sibling routed item ids are three independent criteria. Each starts
        ''' at 0, and none is set from another.
        ''' </summary>
        Private m_ParentRoutedItemID As Long
        Private m_CallingRoutedItemID As Long
        Private m_SiblingRoutedItemID As Long
        Private m_Status As FBEnumerations.RoutedItemStatus
        ''' <summary>
        ''' Overdue uses TriState rather than Boolean so that a filter can also leave the overdue
        ''' condition at DontCare, its start value.
        ''' </summary>
        Private m_Overdue As FBEnumerations.TriState
        Private m_LocalTreeOnly As Boolean
        Private m_QueuedItems As Boolean
        ''' <summary>
        ''' ParentRouteId, with a lower-case "d", is a route id. ParentRoutedItemID is a routed item
        ''' id, and the two are separate criteria with separate fields.
        ''' </summary>
        Private m_ParentRouteId As Long
        Private m_AssignmentManagement As Boolean
        ''' <summary>
        ''' Field and FieldTo are the only fields whose values are objects the filter creates
        ''' itself. The constructor gives each its own new table, so two new filters never start out
        ''' sharing one.
        ''' </summary>
        Private m_Field As Core.Models.Shared.FBHashTable
        Private m_FieldTo As Core.Models.Shared.FBHashTable

        ''' <summary>
        ''' The enum criteria are set to named members rather than left at the member with value 0,
        ''' so a new filter has Direction and RoutedObjectType at Unknown, Status at Active and
        ''' Overdue at DontCare.
        ''' </summary>
        Public Sub New()
            m_RoutedItemID = 0
            m_ProjectID = 0
            ' RouteID and RoutePathID start at -999, while every other id in this class starts at
            ' 0. -999 is the number the EformFilter descriptions give for TriState.DontCare. Code
            ' reading this filter has to treat -999 and 0 as different starting states, and
            ' assigning 0 does not restore the default.
            m_RouteID = -999
            m_RoutePathID = -999
            m_RouteName = String.Empty
            m_RouteStepID = 0
            m_RouteStepName = String.Empty
            m_Direction = FBEnumerations.RoutedItemDirection.Unknown
            m_RoutedObjectType = FBEnumerations.ObjectType.Unknown
            m_RoutedObjectID = 0
            m_UserID = 0
            m_ParentRoutedItemID = 0
            m_CallingRoutedItemID = 0
            m_SiblingRoutedItemID = 0
            m_Status = FBEnumerations.RoutedItemStatus.Active
            m_Overdue = FBEnumerations.TriState.DontCare
            m_LocalTreeOnly = False
            m_QueuedItems = False
            m_ParentRouteId = 0
            m_AssignmentManagement = False
            ' Both tables are created here, so Field and FieldTo are never Nothing on a new
            ' filter. The setters still accept Nothing, so after a caller assigns them this no
            ' longer holds.
            m_Field = New Core.Models.Shared.FBHashTable
            m_FieldTo = New Core.Models.Shared.FBHashTable
        End Sub

        ''' <summary>
        ''' DescriptionAttribute text is what a Windows Forms PropertyGrid shows for the property.
        ''' Keep it in step with what the property actually filters on.
        ''' </summary>
        <System.ComponentModel.Description("Routed item id to filter on")> _
        Public Property RoutedItemID() As Long
            Get
                Return m_RoutedItemID
            End Get
            Set(value As Long)
                m_RoutedItemID = value
            End Set
        End Property

        ''' <summary>
        ''' ProjectID starts at 0 here, while RouteFilter starts its ProjectID at -999.
        ''' </summary>
        <System.ComponentModel.Description("Project id to filter on")> _
        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns -999 until a caller sets RouteID. Code that tests for a route with a
        ''' comparison against 0 sees -999 as not zero.
        ''' </summary>
        <System.ComponentModel.Description("Route id to filter on")> _
        Public Property RouteID() As Long
            Get
                Return m_RouteID
            End Get
            Set(value As Long)
                m_RouteID = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0, unlike RouteID's -999, even though both hold route ids.
        ''' </summary>
        <System.ComponentModel.Description("Parent route id to filter on")> _
        Public Property ParentRouteId() As Long
            Get
                Return m_ParentRouteId
            End Get
            Set(value As Long)
                m_ParentRouteId = value
            End Set
        End Property

        ''' <summary>
        ''' Shares RouteID's -999 start, so the two read alike on a new filter. Setting one does not
        ''' change the other.
        ''' </summary>
        <System.ComponentModel.Description("Route path id to filter on")> _
        Public Property RoutePathID() As Long
            Get
                Return m_RoutePathID
            End Get
            Set(value As Long)
                m_RoutePathID = value
            End Set
        End Property

        ''' <summary>
        ''' RouteName and RouteStepName are text criteria alongside the numeric RouteID and
        ''' RouteStepID. Each pair is stored separately, and none is derived from another.
        ''' </summary>
        <System.ComponentModel.Description("Route name to filter on")> _
        Public Property RouteName() As String
            Get
                Return m_RouteName
            End Get
            Set(value As String)
                m_RouteName = value
            End Set
        End Property

        <System.ComponentModel.Description("Route step name to filter on")> _
        Public Property RouteStepName() As String
            Get
                Return m_RouteStepName
            End Get
            Set(value As String)
                m_RouteStepName = value
            End Set
        End Property

        ''' <summary>
        ''' RouteStepID starts at 0 in this class. RouteStepTaskFilter starts its RouteStepID at
        ''' -999.
        ''' </summary>
        <System.ComponentModel.Description("The id of the route step in which to find the routed items")> _
        Public Property RouteStepID() As Long
            Get
                Return m_RouteStepID
            End Get
            Set(value As Long)
                m_RouteStepID = value
            End Set
        End Property

        ''' <summary>
        ''' Exposed as Long but stored as a RoutedItemDirection, so callers pass and read raw
        ''' numbers. The setter casts without checking that the number is a defined member. An
        ''' undefined number is stored as given and read back unchanged: set 7 and the getter
        ''' returns 7 whether or not a member has that value.
        ''' </summary>
        <System.ComponentModel.Description("The direction of routed items to to filter on")> _
        Public Property Direction() As Long
            Get
                ' CInt gives the enum's number, and the return widens it back to Long. A value set
                ' through this property reads back as the same number.
                Return CInt(m_Direction)
            End Get
            Set(value As Long)
                m_Direction = CType(value, FBEnumerations.RoutedItemDirection)
            End Set
        End Property

        ''' <summary>
        ''' RoutedObjectID is read together with RoutedObjectType. The id starts at 0 and the type
        ''' at Unknown.
        ''' </summary>
        <System.ComponentModel.Description("Routed object id to filter on")> _
        Public Property RoutedObjectID() As Long
            Get
                Return m_RoutedObjectID
            End Get
            Set(value As Long)
                m_RoutedObjectID = value
            End Set
        End Property

        <System.ComponentModel.Description("Routed object type to filter on")> _
        Public Property RoutedObjectType() As FBEnumerations.ObjectType
            Get
                Return m_RoutedObjectType
            End Get
            Set(value As FBEnumerations.ObjectType)
                m_RoutedObjectType = value
            End Set
        End Property

        ''' <summary>
        ''' UserID starts at 0 and takes any Long the caller assigns.
        ''' </summary>
        <System.ComponentModel.Description("User id to filter on")> _
        Public Property UserID() As Long
            Get
                Return m_UserID
            End Get
            Set(value As Long)
                m_UserID = value
            End Set
        End Property

        ''' <summary>
        ''' The description speaks of the parent route, but the value is stored in
        ''' m_ParentRoutedItemID, apart from ParentRouteId.
        ''' </summary>
        <System.ComponentModel.Description("The id of the parent route")> _
        Public Property ParentRoutedItemID() As Long
            Get
                Return m_ParentRoutedItemID
            End Get
            Set(value As Long)
                m_ParentRoutedItemID = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0 and is stored as given. It has no tie to ParentRoutedItemID or
        ''' SiblingRoutedItemID in this class.
        ''' </summary>
        <System.ComponentModel.Description("The id of the calling route")> _
        Public Property CallingRoutedItemID() As Long
            Get
                Return m_CallingRoutedItemID
            End Get
            Set(value As Long)
                m_CallingRoutedItemID = value
            End Set
        End Property

        ''' <summary>
        ''' Holds a single id, so a filter can name at most one sibling routed item.
        ''' </summary>
        <System.ComponentModel.Description("The id of any sibling route that was called")> _
        Public Property SiblingRoutedItemID() As Long
            Get
                Return m_SiblingRoutedItemID
            End Get
            Set(value As Long)
                m_SiblingRoutedItemID = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Direction: a Long surface over a RoutedItemStatus field, with no range
        ''' check in the setter's cast. The default is Active, a specific status rather than an
        ''' unset value, so a fresh filter already names one status.
        ''' </summary>
        <System.ComponentModel.Description("The status of the routed items to find")> _
        Public Property Status() As Long
            Get
                ' A new filter returns the number of RoutedItemStatus.Active here. A caller
                ' comparing the result with a raw number must use that member's value, not 0.
                Return CInt(m_Status)
            End Get
            Set(value As Long)
                ' CType maps the Long onto the enum, so any number the cast accepts is stored, as
                ' with Direction.
                m_Status = CType(value, FBEnumerations.RoutedItemStatus)
            End Set
        End Property

        ''' <summary>
        ''' Starts at DontCare. Setting it to True or False is what narrows the filter by the
        ''' overdue condition.
        ''' </summary>
        <System.ComponentModel.Description("Whether or not to look for overdue or active items")> _
        Public Property Overdue() As FBEnumerations.TriState
            Get
                Return m_Overdue
            End Get
            Set(value As FBEnumerations.TriState)
                m_Overdue = value
            End Set
        End Property

        ''' <summary>
        ''' Per its description, this flag takes RoutedItemID as the item the local tree starts
        ''' from, so it is read together with that property.
        ''' </summary>
        <System.ComponentModel.Description("Find items in local tree starting with route item id")> _
        Public Property LocalTreeOnly() As Boolean
            Get
                Return m_LocalTreeOnly
            End Get
            Set(value As Boolean)
                m_LocalTreeOnly = value
            End Set
        End Property

        ''' <summary>
        ''' QueuedItems is a plain Boolean with no DontCare state, so its only starting state is
        ''' False.
        ''' </summary>
        <System.ComponentModel.Description("Find routed items waiting in a queue step")> _
        Public Property QueuedItems() As Boolean
            Get
                Return m_QueuedItems
            End Get
            Set(value As Boolean)
                m_QueuedItems = value
            End Set
        End Property

        ''' <summary>
        ''' Per the descriptions, Field holds values to match exactly and, for numeric and date
        ''' ranges, the lower bound. FieldTo holds the upper bound for the same field. A range on
        ''' one field therefore needs an entry in both tables, for example the start date in Field
        ''' and the end date in FieldTo under that field.
        ''' </summary>
        <System.ComponentModel.Description("Find all files that match these field values.For range searches (numeric and date) this holds the from value.")> _
        Public Property Field() As Core.Models.Shared.FBHashTable
            Get
                ' The getter hands back the table held in m_Field, which is never Nothing on a new
                ' filter. After a caller assigns Nothing through the setter, it returns Nothing.
                Return m_Field
            End Get
            Set(value As Core.Models.Shared.FBHashTable)
                m_Field = value
            End Set
        End Property

        <System.ComponentModel.Description(" Find all files that have values in these fields are less than these field values. This is only for range search (numeric and date).")> _
        Public Property FieldTo() As Core.Models.Shared.FBHashTable
            Get
                Return m_FieldTo
            End Get
            Set(value As Core.Models.Shared.FBHashTable)
                m_FieldTo = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other members here, this flag describes the user's access, per its
        ''' description, rather than a property of the routed items. It starts False.
        ''' </summary>
        <System.ComponentModel.Description("Flag if user has Assignment Management Access")> _
        Public Property AssignmentManagement() As Boolean
            Get
                Return m_AssignmentManagement
            End Get
            Set(value As Boolean)
                m_AssignmentManagement = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries one criterion, MonitorID, which starts at 0.
    ''' </summary>
    <Serializable()> _
    Public Class MonitorFilter
        Inherits BaseFilter

        Private m_MonitorID As Long
        Public Sub New()
            m_MonitorID = 0
        End Sub
        Public Property MonitorID() As Long
            Get
                Return m_MonitorID
            End Get
            Set(value As Long)
                m_MonitorID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two id criteria, both Long and both starting at 0. Neither is derived from the other.
    ''' </summary>
    <Serializable()> _
    Public Class DocumentRelFilter
        Inherits BaseFilter

        Private m_DocumentID As Long
        Private m_DocumentRelID As Long
        Public Sub New()
            m_DocumentID = 0
            m_DocumentRelID = 0
        End Sub
        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property
        Public Property DocumentRelID() As Long
            Get
                Return m_DocumentRelID
            End Get
            Set(value As Long)
                m_DocumentRelID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Status starts at Active, a specific member, while both ids start at 0.
    ''' </summary>
    <Serializable()> _
    Public Class DocumentSecFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Document and security-entry ids start at 0. Status is a DocumentSecStatus that starts at
        ''' a specific member.
        ''' </summary>
        Private m_DocumentID As Long
        Private m_DocumentSecID As Long
        Private m_Status As FBEnumerations.DocumentSecStatus
        Public Sub New()
            m_DocumentID = 0
            m_DocumentSecID = 0
            m_Status = FBEnumerations.DocumentSecStatus.Active
        End Sub
        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property
        Public Property DocumentSecID() As Long
            Get
                Return m_DocumentSecID
            End Get
            Set(value As Long)
                m_DocumentSecID = value
            End Set
        End Property
        ''' <summary>
        ''' The enum is exposed as itself, so callers assign DocumentSecStatus members directly, and
        ''' a new filter reads Active.
        ''' </summary>
        Public Property Status As FBEnumerations.DocumentSecStatus
            Get
                Return m_Status
            End Get
            Set(value As FBEnumerations.DocumentSecStatus)
                m_Status = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Status and SignatureStatus are separate criteria of different enum types, and both start at
    ''' Unknown. Type starts at the JalneVan signature type rather than an Unknown or All member. The
    ''' DocuSign envelope id and HelloSign request id start empty.
    ''' </summary>
    <Serializable()> _
    Public Class DocumentSigFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Status and SignatureStatus both start at their Unknown members, and Type starts at a
        ''' named type.
        ''' </summary>
        Private m_DocumentID As Long
        Private m_DocumentSigID As Long
        Private m_Status As FBEnumerations.DocumentSigStatus
        ''' <summary>
        ''' False by default. The matching EformFilter description says this flag controls whether
        ''' binary data is populated; OverlayFilter and EformFilter also start it False.
        ''' </summary>
        Private m_PopulateBinary As Boolean
        ''' <summary>
        ''' The two provider id strings start empty and are stored as given. No format check is
        ''' made, and neither is derived from the other.
        ''' </summary>
        Private m_DocuSignEnvelopeID As String
        Private m_HelloSignRequestID As String
        Private m_Type As FBEnumerations.DocumentSigType
        Private m_SignatureStatus As FBEnumerations.DocumentSigSignatureStatus
        Public Sub New()
            m_DocumentID = 0
            m_DocumentSigID = 0
            m_Status = FBEnumerations.DocumentSigStatus.Unknown
            m_PopulateBinary = False
            m_DocuSignEnvelopeID = String.Empty
            m_HelloSignRequestID = String.Empty
            ' Type starts at a specific signature type, not at an unset member, so a new filter
            ' already names one type.
            m_Type = FBEnumerations.DocumentSigType.JalneVan
            m_SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Unknown
        End Sub
        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property
        Public Property DocumentSigID() As Long
            Get
                Return m_DocumentSigID
            End Get
            Set(value As Long)
                m_DocumentSigID = value
            End Set
        End Property
        Public Property Status As FBEnumerations.DocumentSigStatus
            Get
                Return m_Status
            End Get
            Set(value As FBEnumerations.DocumentSigStatus)
                m_Status = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean with no DontCare state. It starts False.
        ''' </summary>
        Public Property PopulateBinary() As Boolean
            Get
                Return m_PopulateBinary
            End Get
            Set(value As Boolean)
                m_PopulateBinary = value
            End Set
        End Property
        Public Property DocuSignEnvelopeID() As String
            Get
                Return m_DocuSignEnvelopeID
            End Get
            Set(value As String)
                m_DocuSignEnvelopeID = value
            End Set
        End Property
        Public Property HelloSignRequestID() As String
            Get
                Return m_HelloSignRequestID
            End Get
            Set(value As String)
                m_HelloSignRequestID = value
            End Set
        End Property
        ''' <summary>
        ''' Takes any DocumentSigType the caller passes and replaces the default type set in the
        ''' constructor.
        ''' </summary>
        Public Property Type() As FBEnumerations.DocumentSigType
            Get
                Return m_Type
            End Get
            Set(value As FBEnumerations.DocumentSigType)
                m_Type = value
            End Set
        End Property
        ''' <summary>
        ''' SignatureStatus is a separate criterion from Status, of a different enum type. Setting
        ''' one does not change the other.
        ''' </summary>
        Public Property SignatureStatus() As FBEnumerations.DocumentSigSignatureStatus
            Get
                Return m_SignatureStatus
            End Get
            Set(value As FBEnumerations.DocumentSigSignatureStatus)
                m_SignatureStatus = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same criteria as EformDataFilter plus Row, which starts at 0 like the ids.
    ''' </summary>
    <Serializable()> _
    Public Class EformDetailFilter
        Inherits BaseFilter

        ''' <summary>
        ''' Both ids and Row start at 0, and both strings start empty. FieldName and FieldValue are
        ''' stored separately, so a caller can set either one without the other.
        ''' </summary>
        Private m_DocumentID As Long
        Private m_EformDetailID As Long
        Private m_FieldName As String
        Private m_FieldValue As String
        ''' <summary>
        ''' Row is a Long like the ids and starts at 0, the same start as the ids.
        ''' </summary>
        Private m_Row As Long

        Public Sub New()
            m_DocumentID = 0
            m_EformDetailID = 0
            m_FieldName = String.Empty
            m_FieldValue = String.Empty
            m_Row = 0
        End Sub

        <System.ComponentModel.Description("Document id to filter on")> _
        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property

        <System.ComponentModel.Description("Formdetail id to filter on")> _
        Public Property EformDetailID() As Long
            Get
                Return m_EformDetailID
            End Get
            Set(value As Long)
                m_EformDetailID = value
            End Set
        End Property

        <System.ComponentModel.Description("Variable (field) name to filter on")> _
        Public Property FieldName() As String
            Get
                Return m_FieldName
            End Get
            Set(value As String)
                m_FieldName = value
            End Set
        End Property
        <System.ComponentModel.Description("Variable (field) value to filter on")> _
        Public Property FieldValue() As String
            Get
                Return m_FieldValue
            End Get
            Set(value As String)
                m_FieldValue = value
            End Set
        End Property
        ''' <summary>
        ''' Row is a plain number criterion. Nothing here ties it to FieldName or checks its range.
        ''' </summary>
        <System.ComponentModel.Description("Row number to filter on")> _
        Public Property Row() As Long
            Get
                Return m_Row
            End Get
            Set(value As Long)
                m_Row = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The same shape as EformDetailFilter without Row. Its id is EformDataID rather than
    ''' EformDetailID.
    ''' </summary>
    <Serializable()> _
    Public Class EformDataFilter
        Inherits BaseFilter

        Private m_DocumentID As Long
        Private m_EformDataID As Long
        Private m_FieldName As String
        Private m_FieldValue As String

        Public Sub New()
            m_DocumentID = 0
            m_EformDataID = 0
            m_FieldName = String.Empty
            m_FieldValue = String.Empty
        End Sub

        <System.ComponentModel.Description("Document id to filter on")> _
        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0, like DocumentID. Both are Long and are stored as given.
        ''' </summary>
        <System.ComponentModel.Description("FormData id to filter on")> _
        Public Property EformDataID() As Long
            Get
                Return m_EformDataID
            End Get
            Set(value As Long)
                m_EformDataID = value
            End Set
        End Property

        ''' <summary>
        ''' Both strings start empty and are stored as given. Nothing here checks that FieldName is
        ''' set when FieldValue is.
        ''' </summary>
        <System.ComponentModel.Description("Variable (field) name to filter on")> _
        Public Property FieldName() As String
            Get
                Return m_FieldName
            End Get
            Set(value As String)
                m_FieldName = value
            End Set
        End Property
        <System.ComponentModel.Description("Variable (field) value to filter on")> _
        Public Property FieldValue() As String
            Get
                Return m_FieldValue
            End Get
            Set(value As String)
                m_FieldValue = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' RouteStepID starts at -999 here, but at 0 in RoutedItemFilter and RouteStepFilter. The
    ''' default for a step id depends on which filter holds it.
    ''' </summary>
    <Serializable()> _
    Public Class RouteStepTaskFilter
        Inherits BaseFilter

        ''' <summary>
        ''' The task id starts at 0 and the step id at -999.
        ''' </summary>
        Private m_RouteStepTaskID As Long
        Private m_RouteStepID As Long
        Public Sub New()
            m_RouteStepTaskID = 0
            m_RouteStepID = -999
        End Sub

        <System.ComponentModel.Description("Route step task id to filter on")> _
        Public Property RouteStepTaskID() As Long
            Get
                Return m_RouteStepTaskID
            End Get
            Set(value As Long)
                m_RouteStepTaskID = value
            End Set
        End Property

        ''' <summary>
        ''' A new filter returns -999 here until a caller assigns a step id.
        ''' </summary>
        <System.ComponentModel.Description("Route step id to filter on")> _
        Public Property RouteStepID() As Long
            Get
                Return m_RouteStepID
            End Get
            Set(value As Long)
                m_RouteStepID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' RouteID starts at -999 and RouteStepID at 0. This is the reverse of RouteStepTaskFilter,
    ''' where the step id carries the -999.
    ''' </summary>
    <Serializable()> _
    Public Class RouteStepFilter
        Inherits BaseFilter

        Private m_RouteID As Long
        Private m_RouteStepID As Long
        ''' <summary>
        ''' IDCode is the only string criterion in this class. It starts empty.
        ''' </summary>
        Private m_IDCode As String
        Private m_ShowHiddenSteps As Boolean

        Public Sub New()
            m_RouteID = -999
            m_RouteStepID = 0
            m_IDCode = String.Empty
            ' ShowHiddenSteps starts False and has no DontCare state.
            m_ShowHiddenSteps = False
        End Sub

        ''' <summary>
        ''' A new filter returns -999 here, while RouteStepID returns 0.
        ''' </summary>
        <System.ComponentModel.Description("Route id to filter on")> _
        Public Property RouteID() As Long
            Get
                Return m_RouteID
            End Get
            Set(value As Long)
                m_RouteID = value
            End Set
        End Property

        <System.ComponentModel.Description("Route step id to filter on")> _
        Public Property RouteStepID() As Long
            Get
                Return m_RouteStepID
            End Get
            Set(value As Long)
                m_RouteStepID = value
            End Set
        End Property

        <System.ComponentModel.Description("Whether or not to show hidden steps to filter on")> _
        Public Property ShowHiddenSteps() As Boolean
            Get
                Return m_ShowHiddenSteps
            End Get
            Set(value As Boolean)
                m_ShowHiddenSteps = value
            End Set
        End Property

        ''' <summary>
        ''' The attribute line has no trailing underscore, which VB accepts for an attribute placed
        ''' on the line before its member.
        ''' </summary>
        <System.ComponentModel.Description("A special id on the route step to filter on")>
        Public Property IDCode As String
            Get
                Return m_IDCode
            End Get
            Set(value As String)
                m_IDCode = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Name and DisplayName are separate text criteria. Both start empty.
    ''' </summary>
    <Serializable()> _
    Public Class RouteFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_RouteID As Long
        Private m_Name As String
        ''' <summary>
        ''' RouteHidden here, while EformFilter's Hidden is a TriState. Hidden criteria of the two
        ''' filters take different enum types.
        ''' </summary>
        Private m_Hidden As FBEnumerations.RouteHidden
        Private m_Type As FBEnumerations.RouteType
        Private m_DisplayName As String

        Public Sub New()
            ' ProjectID starts at -999 here but at 0 in RoutedItemFilter, EformFilter and the
            ' other project-scoped filters. Code shared between filters cannot assume one default
            ' for a project id.
            m_ProjectID = -999
            m_RouteID = 0
            m_Name = String.Empty
            m_Hidden = FBEnumerations.RouteHidden.Unknown
            ' Type starts at AllRoutable and Hidden at Unknown, so neither narrows by default in
            ' the way a specific member would.
            m_Type = FBEnumerations.RouteType.AllRoutable
            m_DisplayName = String.Empty
        End Sub

        ''' <summary>
        ''' A new RouteFilter returns -999 here, not 0.
        ''' </summary>
        <System.ComponentModel.Description("Project id to filter on")> _
        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        <System.ComponentModel.Description("Route id to filter on")> _
        Public Property RouteID() As Long
            Get
                Return m_RouteID
            End Get
            Set(value As Long)
                m_RouteID = value
            End Set
        End Property

        <System.ComponentModel.Description("Route name to filter on")> _
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at RouteHidden.Unknown. A caller assigns another RouteHidden member to filter by
        ''' hidden state.
        ''' </summary>
        <System.ComponentModel.Description("Hidden flag for route to filter on")> _
        Public Property Hidden() As FBEnumerations.RouteHidden
            Get
                Return m_Hidden
            End Get
            Set(value As FBEnumerations.RouteHidden)
                m_Hidden = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at AllRoutable, and any RouteType the caller assigns replaces it.
        ''' </summary>
        <System.ComponentModel.Description("Route type to filter on")> _
        Public Property Type As FBEnumerations.RouteType
            Get
                Return m_Type
            End Get
            Set(value As FBEnumerations.RouteType)
                m_Type = value
            End Set
        End Property

        <System.ComponentModel.Description("Display name to filter on")> _
        Public Property DisplayName As String
            Get
                Return m_DisplayName
            End Get
            Set(value As String)
                m_DisplayName = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The Accepted Values descriptions give each enum member's number. When a member is added or
    ''' renumbered, the matching description text has to change with it.
    ''' </summary>
    <Serializable()> _
    Public Class EformFilter
        Inherits BaseFilter

        ''' <summary>
        ''' ProjectID, EformID and FormCategoryID are Long and start at 0. RelSubmissionFormID and
        ''' RevisionParentID are Integer and start at -1 and -999.
        ''' </summary>
        Private m_ProjectID As Long
        Private m_EformID As Long
        Private m_Extension As String
        ''' <summary>
        ''' Hidden, Portal and Published are TriState criteria, and all three start at DontCare.
        ''' </summary>
        Private m_Hidden As FBEnumerations.TriState
        Private m_PopulateBinary As Boolean
        Private m_Portal As FBEnumerations.TriState
        Private m_UsageType As FBEnumerations.EformUsageType
        Private m_WebLayout As FBEnumerations.EformWebLayout
        Private m_Type As FBEnumerations.EformType
        Private m_SecurityMode As FBEnumerations.PortalSecurityMode
        Private m_RelSubmissionFormID As Integer
        Private m_FormCategoryID As Long
        Private m_EformName As String
        Private m_RevisionParentID As Integer
        ''' <summary>
        ''' Status is an EformStatus that starts at Active.
        ''' </summary>
        Private m_Status As FBEnumerations.EformStatus
        Private m_Published As FBEnumerations.TriState

        ''' <summary>
        ''' Example of the defaults: a filter that sets only Type to Web (1) and Published to True
        ''' (1) still has UsageType, WebLayout and SecurityMode at All (-1), Hidden and Portal at
        ''' DontCare (-999), and Status at Active (1).
        ''' </summary>
        Public Sub New()
            m_ProjectID = 0
            m_EformID = 0
            m_Extension = String.Empty
            m_Hidden = FBEnumerations.TriState.DontCare
            m_PopulateBinary = False
            m_Portal = FBEnumerations.TriState.DontCare
            m_UsageType = FBEnumerations.EformUsageType.All
            m_WebLayout = FBEnumerations.EformWebLayout.All
            m_Type = FBEnumerations.EformType.All
            m_SecurityMode = FBEnumerations.PortalSecurityMode.All
            ' Starts at -1, the number the enum descriptions in this class give for All. That
            ' differs from the 0 used by the other ids here and from the -999 used by
            ' RevisionParentID.
            m_RelSubmissionFormID = -1
            m_FormCategoryID = 0
            m_EformName = String.Empty
            ' The -999 default keeps this apart from 0, which the description gives as "this is a
            ' Parent Form". A search for parent forms therefore has to set RevisionParentID to 0
            ' explicitly.
            m_RevisionParentID = -999
            m_Status = FBEnumerations.EformStatus.Active
            m_Published = FBEnumerations.TriState.DontCare
        End Sub

        ''' <summary>
        ''' Project and form ids start at 0, unlike RouteFilter's -999 project id.
        ''' </summary>
        <System.ComponentModel.Description("Project ID of the EForm")> _
        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        <System.ComponentModel.Description("Form ID of the EForm")> _
        Public Property EformID() As Long
            Get
                Return m_EformID
            End Get
            Set(value As Long)
                m_EformID = value
            End Set
        End Property

        ''' <summary>
        ''' The extension is stored as the caller gives it. No case change and no leading dot is
        ''' added or removed here.
        ''' </summary>
        <System.ComponentModel.Description("File Extension of the EForm (HTML, DOCX, PDF, ...)")> _
        Public Property Extension() As String
            Get
                Return m_Extension
            End Get
            Set(value As String)
                m_Extension = value
            End Set
        End Property

        ''' <summary>
        ''' The TriState criteria in this class start at DontCare (-999, per this description),
        ''' while the enum criteria start at All (-1). The two catch-all defaults therefore carry
        ''' different numbers.
        ''' </summary>
        <System.ComponentModel.Description("A hidden EForm does not show in any lists.  TriState Values: True, 1, False, 0, DontCare, -999")> _
        Public Property Hidden() As FBEnumerations.TriState
            Get
                Return m_Hidden
            End Get
            Set(value As FBEnumerations.TriState)
                m_Hidden = value
            End Set
        End Property

        ''' <summary>
        ''' Starts False, the same as in DocumentSigFilter and OverlayFilter.
        ''' </summary>
        <System.ComponentModel.Description("Whether or not to populate the Binary Data")> _
        Public Property PopulateBinary() As Boolean
            Get
                Return m_PopulateBinary
            End Get
            Set(value As Boolean)
                m_PopulateBinary = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at All (-1). Assigning Submission (1), for example, narrows the filter to that
        ''' usage type.
        ''' </summary>
        <System.ComponentModel.Description("Accepted Values: ViewEdit, 0, Submission, 1, SuccessPage, 2, All, -1")> _
        Public Property UsageType() As FBEnumerations.EformUsageType
            Get
                Return m_UsageType
            End Get
            Set(value As FBEnumerations.EformUsageType)
                m_UsageType = value
            End Set
        End Property

        ''' <summary>
        ''' NotChosenYet has the number 0, so a WebLayout of 0 names that member and is not the
        ''' catch-all, which is All (-1).
        ''' </summary>
        <System.ComponentModel.Description("Accepted Values: NotChosenYet, 0, Responsive, 1, Regular, 2, All, -1")> _
        Public Property WebLayout() As FBEnumerations.EformWebLayout
            Get
                Return m_WebLayout
            End Get
            Set(value As FBEnumerations.EformWebLayout)
                m_WebLayout = value
            End Set
        End Property

        ''' <summary>
        ''' Structured is 0 and Web is 1. The default is All (-1).
        ''' </summary>
        <System.ComponentModel.Description("Accepted Values: Structured, 0, Web, 1, All, -1")> _
        Public Property Type As FBEnumerations.EformType
            Get
                Return m_Type
            End Get
            Set(value As FBEnumerations.EformType)
                m_Type = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at DontCare (-999). True (1) and False (0) each name one portal condition.
        ''' </summary>
        <System.ComponentModel.Description("EForm is for display on the Portal.  TriState Values: True, 1, False, 0, DontCare, -999")> _
        Public Property Portal() As FBEnumerations.TriState
            Get
                Return m_Portal
            End Get
            Set(value As FBEnumerations.TriState)
                m_Portal = value
            End Set
        End Property

        ''' <summary>
        ''' Public is 0, so a SecurityMode of 0 names that member. The catch-all is All (-1).
        ''' </summary>
        <System.ComponentModel.Description("Accepted Values: Public, 0, AccessCode, 1, FBLogin, 2, Anonymous, 3, AnonymousWithPassword, 4, All, -1")> _
        Public Property SecurityMode() As FBEnumerations.PortalSecurityMode
            Get
                Return m_SecurityMode
            End Get
            Set(value As FBEnumerations.PortalSecurityMode)
                m_SecurityMode = value
            End Set
        End Property

        ''' <summary>
        ''' Integer, like RevisionParentID, while the other ids in this class are Long. Assigning a
        ''' Long here is a narrowing conversion.
        ''' </summary>
        <System.ComponentModel.Description("Related submission form id to filter on")> _
        Public Property RelSubmissionFormID() As Integer
            Get
                Return m_RelSubmissionFormID
            End Get
            Set(value As Integer)
                m_RelSubmissionFormID = value
            End Set
        End Property

        ''' <summary>
        ''' Long, starting at 0 like the other Long ids in this class.
        ''' </summary>
        <System.ComponentModel.Description("Form category id to filter on")> _
        Public Property FormCategoryID() As Long
            Get
                Return m_FormCategoryID
            End Get
            Set(value As Long)
                m_FormCategoryID = value
            End Set
        End Property

        ''' <summary>
        ''' Form name as a string. It starts empty and is stored as given.
        ''' </summary>
        <System.ComponentModel.Description("Form name to filter on")> _
        Public Property EformName() As String
            Get
                Return m_EformName
            End Get
            Set(value As String)
                m_EformName = value
            End Set
        End Property

        ''' <summary>
        ''' Example: the default -999 leaves this criterion apart from 0. Setting 0 asks for parent
        ''' forms, and setting a parent's id asks for forms published from that parent.
        ''' </summary>
        <System.ComponentModel.Description("ID of the Parent this Form was Published from.  0 means this is a Parent Form")> _
        Public Property RevisionParentID() As Integer
            Get
                Return m_RevisionParentID
            End Get
            Set(value As Integer)
                m_RevisionParentID = value
            End Set
        End Property

        ''' <summary>
        ''' The listed values include no All member, and the default is Active. A new EformFilter
        ''' therefore names one status, unlike the other enum criteria in this class.
        ''' </summary>
        <System.ComponentModel.Description("Accepted Values: Deleted, 0, Active, 1, Inactive, 2, Revision, -2")> _
        Public Property Status As FBEnumerations.EformStatus
            Get
                ' A caller can assign Revision (-2), Deleted (0) or Inactive (2) to replace the
                ' Active default.
                Return m_Status
            End Get
            Set(value As FBEnumerations.EformStatus)
                m_Status = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at DontCare (-999). True (1) and False (0) each name one published state.
        ''' </summary>
        <System.ComponentModel.Description("Eform is Published.  TriState Values: True, 1, False, 0, DontCare, -999")> _
        Public Property Published() As FBEnumerations.TriState
            Get
                Return m_Published
            End Get
            Set(value As FBEnumerations.TriState)
                m_Published = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Project and location ids, both Long, both starting at 0.
    ''' </summary>
    <Serializable()> _
    Public Class DocLocationFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_DocLocationID As Long
        Public Sub New()
            m_ProjectID = 0
            m_DocLocationID = 0
        End Sub
        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property
        Public Property DocLocationID() As Long
            Get
                Return m_DocLocationID
            End Get
            Set(value As Long)
                m_DocLocationID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Keyed by FileID rather than ProjectID. Both ids start at 0.
    ''' </summary>
    <Serializable()> _
    Public Class ExtraDataFilter
        Inherits BaseFilter

        Private m_FileID As Long
        Private m_ExtraDataID As Long
        Public Sub New()
            m_FileID = 0
            m_ExtraDataID = 0
        End Sub
        Public Property FileID() As Long
            Get
                Return m_FileID
            End Get
            Set(value As Long)
                m_FileID = value
            End Set
        End Property
        Public Property ExtraDataID() As Long
            Get
                Return m_ExtraDataID
            End Get
            Set(value As Long)
                m_ExtraDataID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two Long ids, the file and the label entry, both starting at 0.
    ''' </summary>
    <Serializable()> _
    Public Class FileLabelFilter
        Inherits BaseFilter

        Private m_FileID As Long
        Private m_FileLabelID As Long

        Public Sub New()
            m_FileID = 0
            m_FileLabelID = 0
        End Sub
        Public Property FileID() As Long
            Get
                Return m_FileID
            End Get
            Set(value As Long)
                m_FileID = value
            End Set
        End Property

        Public Property FileLabelID() As Long
            Get
                Return m_FileLabelID
            End Get
            Set(value As Long)
                m_FileLabelID = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Project and reason ids, both starting at 0. Neither is derived from the other.
    ''' </summary>
    <Serializable()> _
    Public Class ReasonFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_ReasonID As Long

        Public Sub New()
            m_ProjectID = 0
            m_ReasonID = 0
        End Sub

        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        Public Property ReasonID() As Long
            Get
                Return m_ReasonID
            End Get
            Set(value As Long)
                m_ReasonID = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' All ids and PageNumber start at 0 and DividerName empty. PopulateBinary starts False, the
    ''' same default as in the other filters that carry it.
    ''' </summary>
    <Serializable()> _
    Public Class OverlayFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_OverlayID As Long
        Private m_DividerName As String
        ''' <summary>
        ''' PageNumber is a Long and starts at 0, like the ids. Nothing here checks its range.
        ''' </summary>
        Private m_PageNumber As Long
        Private m_DocumentID As Long
        Private m_PopulateBinary As Boolean

        Public Sub New()
            m_ProjectID = 0
            m_OverlayID = 0
            m_DividerName = String.Empty
            m_PageNumber = 0
            m_DocumentID = 0
            m_PopulateBinary = False
        End Sub

        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        Public Property OverlayID() As Long
            Get
                Return m_OverlayID
            End Get
            Set(value As Long)
                m_OverlayID = value
            End Set
        End Property

        ''' <summary>
        ''' DividerName is the only string criterion here. It starts empty and is stored as given.
        ''' </summary>
        Public Property DividerName() As String
            Get
                Return m_DividerName
            End Get
            Set(value As String)
                m_DividerName = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0 and takes any Long, including negative numbers, without a check.
        ''' </summary>
        Public Property PageNumber() As Long
            Get
                Return m_PageNumber
            End Get
            Set(value As Long)
                m_PageNumber = value
            End Set
        End Property

        Public Property DocumentID() As Long
            Get
                Return m_DocumentID
            End Get
            Set(value As Long)
                m_DocumentID = value
            End Set
        End Property

        Public Property PopulateBinary() As Boolean
            Get
                Return m_PopulateBinary
            End Get
            Set(value As Boolean)
                m_PopulateBinary = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' LabelName is a text criterion alongside the numeric LabelID. It starts empty.
    ''' </summary>
    <Serializable()> _
    Public Class LabelFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_LabelID As Long
        Private m_LabelName As String

        Public Sub New()
            m_ProjectID = 0
            m_LabelID = 0
            m_LabelName = String.Empty
        End Sub

        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        Public Property LabelID() As Long
            Get
                Return m_LabelID
            End Get
            Set(value As Long)
                m_LabelID = value
            End Set
        End Property

        Public Property LabelName() As String
            Get
                Return m_LabelName
            End Get
            Set(value As String)
                m_LabelName = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' The attribute has no parentheses, which VB treats the same as Serializable().
    ''' </summary>
    <Serializable>
    Public Class ChecklistDefFilter
        Inherits BaseFilter

        Private m_ProjectID As Long
        Private m_ChecklistDefID As Long

        Public Sub New()
            m_ProjectID = 0
            m_ChecklistDefID = 0
        End Sub

        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0, like ProjectID.
        ''' </summary>
        Public Property ChecklistDefID() As Long
            Get
                Return m_ChecklistDefID
            End Get
            Set(value As Long)
                m_ChecklistDefID = value
            End Set
        End Property

    End Class

End Namespace
