' Defines serializable parameter objects, each a subclass of BaseFilter, that hold the criteria
' for one kind of lookup: requests, stamps, groups, separators, dividers, documents and fields.
' Each class is a set of private fields with initial values, plus public properties that read and
' write those fields with no validation, so whatever a caller assigns is stored as is. The initial
' values differ from field to field. Some ids start at 0 and many at -999, strings mostly start at
' String.Empty, and dates start at fixed or extreme values. A caller therefore has to know a
' field's starting value to tell whether it was changed. Because the classes are marked
' Serializable, their field values travel with an instance when it is serialized.
Imports System.ComponentModel
Imports Core.Models.Enums

Namespace Filter
    ''' <summary>
    ''' Serialization that honours this attribute, such as BinaryFormatter, writes the private
    ''' fields directly. A deserialized instance therefore holds the stored values, and its field
    ''' initializers are not rerun.
    ''' </summary>
    <Serializable>
    Public Class RequestFilter
        Inherits BaseFilter
        ''' <summary>
        ''' All four RequestFilter ids start at 0, with no -999 start as in the later classes, so an
        ''' untouched instance has every id equal to 0.
        ''' </summary>
        Private m_RequestID As Int64 = 0
        Private m_ProjectID As Int64 = 0
        Private m_FileID As Int64 = 0
        Private m_UserID As Int64 = 0


        Public Property RequestID() As Int64
            Get
                Return m_RequestID
            End Get
            Set(value As Int64)
                m_RequestID = value
            End Set
        End Property

        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        Public Property FileID() As Int64
            Get
                Return m_FileID
            End Get
            Set(value As Int64)
                m_FileID = value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get
            Set(value As Int64)
                m_UserID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' StampFilter mixes starting values: its id starts at 0, its UserID at -999 and both flags at
    ''' False.
    ''' </summary>
    <Serializable>
    Public Class StampFilter
        Inherits BaseFilter
        Private m_StampID As Int64 = 0
        ''' <summary>
        ''' This field starts at -999 while StampID starts at 0, so in a new StampFilter only this
        ''' id is non-zero. The UserID of the same name in RequestFilter starts at 0 instead, so the
        ''' two classes cannot be treated alike when checking for an untouched UserID.
        ''' </summary>
        Private m_UserID As Int64 = -999
        Private m_IncludeGlobal As Boolean = False
        Private m_PopulateBinary As Boolean = False

        Public Property StampID() As Int64
            Get
                Return m_StampID
            End Get
            Set(value As Int64)
                m_StampID = value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get
            Set(value As Int64)
                m_UserID = value
            End Set
        End Property

        Public Property IncludeGlobal() As Boolean
            Get
                Return m_IncludeGlobal
            End Get
            Set(value As Boolean)
                m_IncludeGlobal = value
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
    ''' Only GroupID and Name start at neutral values (0 and String.Empty). The nine other Int64
    ''' fields all start at -999.
    ''' </summary>
    <Serializable>
    Public Class GroupFilter
        Inherits BaseFilter
        ''' <summary>
        ''' GroupID is the one GroupFilter id that starts at 0, so a caller who leaves it alone and
        ''' a caller who sets it to 0 produce the same instance.
        ''' </summary>
        Private m_GroupID As Int64 = 0
        Private m_UserID As Int64 = -999
        Private m_ProjectID As Int64 = -999
        Private m_PluginID As Int64 = -999
        Private m_EformID As Int64 = -999
        Private m_ReportID As Int64 = -999
        Private m_WidgetID As Int64 = -999
        Private m_FileRelationID As Int64 = -999
        ''' <summary>
        ''' The setter below accepts Nothing, so Name can hold Nothing even though it starts as
        ''' String.Empty. The same holds for every string property in this file.
        ''' </summary>
        Private m_Name As String = String.Empty
        ''' <summary>
        ''' Separator and Divider are Int64 here, while DividerFilter and DocumentFilter hold
        ''' Separator (and DocumentFilter also Divider) as strings. A value cannot be moved between
        ''' these classes without a conversion.
        ''' </summary>
        Private m_Separator As Int64 = -999
        Private m_Divider As Int64 = -999

        ''' <summary>
        ''' The Description attribute from System.ComponentModel attaches this text to the property
        ''' as metadata that reflection or TypeDescriptor can read. It has no effect on the value
        ''' stored.
        ''' </summary>
        <Description("Group id to filter on")>
        Public Property GroupID() As Int64
            Get
                Return m_GroupID
            End Get
            Set(value As Int64)
                m_GroupID = value
            End Set
        End Property

        <Description("User id to filter on")>
        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get
            Set(value As Int64)
                m_UserID = value
            End Set
        End Property

        <Description("Project id to filter one")>
        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        <Description("Plugin id to filter on")>
        Public Property PluginID() As Int64
            Get
                Return m_PluginID
            End Get
            Set(value As Int64)
                m_PluginID = value
            End Set
        End Property

        ''' <summary>
        ''' Long in VB is the same type as Int64, so WidgetID stores the same kind of value as the
        ''' other id properties despite its different spelling.
        ''' </summary>
        <Description("Widget id to filter on")>
        Public Property WidgetID() As Long
            Get
                Return m_WidgetID
            End Get
            Set(value As Long)
                m_WidgetID = value
            End Set
        End Property

        ''' <summary>
        ''' VB identifiers ignore case, so EFormID reading m_EformID involves no mismatch; the two
        ''' names differ only by the m_ prefix.
        ''' </summary>
        <Description("Form id to filter on")>
        Public Property EFormID() As Int64
            Get
                Return m_EformID
            End Get
            Set(value As Int64)
                m_EformID = value
            End Set
        End Property

        <Description("Report id to filter on")>
        Public Property ReportID() As Int64
            Get
                Return m_ReportID
            End Get
            Set(value As Int64)
                m_ReportID = value
            End Set
        End Property


        <Description("File relation id to filter on")>
        Public Property FileRelationID() As Int64
            Get
                Return m_FileRelationID
            End Get
            Set(value As Int64)
                m_FileRelationID = value
            End Set
        End Property

        <Description("Name to filter on")>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        <Description("Separator to filter on")>
        Public Property Separator() As Int64
            Get
                Return m_Separator
            End Get
            Set(value As Int64)
                m_Separator = value
            End Set
        End Property

        <Description("Divider to filter on")>
        Public Property Divider() As Int64
            Get
                Return m_Divider
            End Get
            Set(value As Int64)
                m_Divider = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' SeparatorFilter starts its own SeparatorID at 0, while the ProjectID and GroupID it is
    ''' scoped by start at -999.
    ''' </summary>
    <Serializable>
    Public Class SeparatorFilter
        Inherits BaseFilter
        Private m_ProjectID As Int64 = -999
        Private m_GroupID As Int64 = -999
        Private m_SeparatorID As Int64 = 0
        ''' <summary>
        ''' Name and AliasName both start as String.Empty and are stored as given, with no trimming
        ''' or case change.
        ''' </summary>
        Private m_Name As String = String.Empty
        Private m_AliasName As String = String.Empty

        <Description("Project id to filter on")>
        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        <Description("Group id to filter on")>
        Public Property GroupID() As Int64
            Get
                Return m_GroupID
            End Get
            Set(value As Int64)
                m_GroupID = value
            End Set
        End Property

        <Description("Separator id to filter on")>
        Public Property SeparatorID() As Int64
            Get
                Return m_SeparatorID
            End Get
            Set(value As Int64)
                m_SeparatorID = value
            End Set
        End Property

        <Description("Separator name to filter on")>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        <Description("Alias name to filter on")>
        Public Property AliasName() As String
            Get
                Return m_AliasName
            End Get
            Set(value As String)
                m_AliasName = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' DividerFilter repeats SeparatorFilter's pattern: DividerID starts at 0, ProjectID and
    ''' GroupID at -999, and the text fields at String.Empty.
    ''' </summary>
    <Serializable>
    Public Class DividerFilter
        Inherits BaseFilter
        Private m_ProjectID As Int64 = -999
        Private m_GroupID As Int64 = -999
        Private m_DividerID As Int64 = 0
        ''' <summary>
        ''' Unlike GroupFilter.Separator, this Separator is a String, so it holds a name rather than
        ''' an Int64 id.
        ''' </summary>
        Private m_Separator As String = String.Empty
        Private m_Name As String = String.Empty
        Private m_AliasName As String = String.Empty


        <Description("Project id to filter on")>
        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        <Description("Group id to filter on")>
        Public Property GroupID() As Int64
            Get
                Return m_GroupID
            End Get
            Set(value As Int64)
                m_GroupID = value
            End Set
        End Property


        <Description("Divider id to filter on")>
        Public Property DividerID() As Int64
            Get
                Return m_DividerID
            End Get
            Set(value As Int64)
                m_DividerID = value
            End Set
        End Property

        <Description("Separator name to filter name")>
        Public Property Separator() As String
            Get
                Return m_Separator
            End Get
            Set(value As String)
                m_Separator = value
            End Set
        End Property

        <Description("Divider name to filter on")>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        <Description("Divider alias name to filter on")>
        Public Property AliasName() As String
            Get
                Return m_AliasName
            End Get
            Set(value As String)
                m_AliasName = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' DocumentFilter has the widest set of criteria in this file. It holds single ids, ids kept in
    ''' ArrayLists, From/To pairs for report values and dates, TriState flags and Boolean options,
    ''' each with its own starting value.
    ''' </summary>
    <Serializable>
    Public Class DocumentFilter
        Inherits BaseFilter
        ''' <summary>
        ''' DocumentID starts at -999 while ProjectID, ArchiveID and FileID start at 0, so the
        ''' untouched value differs between these neighbouring ids.
        ''' </summary>
        Private m_DocumentID As Int64 = -999
        ''' <summary>
        ''' Status starts at the named DocumentStatus member ActiveOrArchived, so a new filter
        ''' already carries a status instead of an empty one.
        ''' </summary>
        Private m_Status As FBEnumerations.DocumentStatus = FBEnumerations.DocumentStatus.ActiveOrArchived
        Private m_ProjectID As Int64 = 0
        Private m_ArchiveID As Int64 = 0
        ''' <summary>
        ''' The string literal is converted to a Date each time an instance is constructed. The same
        ''' 1990/01/01 value seeds BatchDate and all six LastView, DateFiled and DateCreated bounds,
        ''' so every one of those From/To pairs starts with From equal to To.
        ''' </summary>
        Private m_BatchDate As Date = "1990/01/01"
        Private m_FileID As Int64 = 0
        Private m_RelProjectID As Int64 = -999
        Private m_Divider As String = String.Empty
        Private m_Separator As String = String.Empty
        Private m_RoutedUserID As Int64 = 0
        Private m_DocumentRevID As Int64 = 0
        Private m_LockedByUserID As Int64 = 0
        Private m_DocPtr As Int64 = 0
        Private m_UserFiled As Int64 = 0
        Private m_UserCreated As Int64 = 0
        Private m_DocSetRole As Int64 = 0
        Private m_DocSetGUID As String = String.Empty
        Private m_ReportText As String = String.Empty
        ''' <summary>
        ''' The report numeric range starts as 0 to 0. Because the type is Single, it keeps about
        ''' seven significant digits: assigning 16777217 stores 16777216.
        ''' </summary>
        Private m_ReportNumericFrom As Single = 0
        Private m_ReportNumericTo As Single = 0
        ''' <summary>
        ''' The report date range starts at the widest span Date can hold, from DateTime.MinValue to
        ''' DateTime.MaxValue. This differs from the other date pairs, which start on a single day.
        ''' </summary>
        Private m_ReportDateFrom As Date = DateTime.MinValue
        Private m_ReportDateTo As Date = DateTime.MaxValue
        ''' <summary>
        ''' The report column bounds are 32-bit Integer, not Int64 like the ids, and both start at
        ''' 0.
        ''' </summary>
        Private m_ReportColumnFrom As Integer = 0
        Private m_ReportColumnTo As Integer = 0
        ''' <summary>
        ''' The literal 0 converts to whichever FieldType member has underlying value zero, or to an
        ''' unnamed value if the enum has no such member.
        ''' </summary>
        Private m_ReportFieldType As FieldType = 0
        Private m_PopulateBinary As Boolean = False
        ''' <summary>
        ''' The integer -999 is converted to TriState, so the field starts at a value that need not
        ''' match any named member of that enum. ChangedSinceLastArchive starts the same way.
        ''' </summary>
        Private m_IsMasterSheet As TriState = -999
        Private m_LastViewFrom As Date = "1990/01/01"
        Private m_LastViewTo As Date = "1990/01/01"
        Private m_DateFiledFrom As Date = "1990/01/01"
        Private m_DateFiledTo As Date = "1990/01/01"
        Private m_DateCreatedFrom As Date = "1990/01/01"
        Private m_DateCreatedTo As Date = "1990/01/01"
        Private m_ChangedSinceLastArchive As TriState = -999
        ''' <summary>
        ''' Each instance creates its own empty ArrayList, so no list is shared between newly built
        ''' filters. The getters hand out the live list, so a caller can Add to it in place. The
        ''' setters replace the list outright, including with Nothing.
        ''' </summary>
        Private m_MultiStatusIDs As New ArrayList
        Private m_MultiUserFiledIDs As New ArrayList
        Private m_MultiUserCreatedIDs As New ArrayList
        Private m_LoggedInUserProjectIDs As New ArrayList
        ''' <summary>
        ''' NotRoutedBy, WithoutEFormID, SubDividerID and LoggedInUserID have no initializer, so
        ''' each starts at the Long default of 0 rather than -999.
        ''' </summary>
        Private m_NotRoutedBy As Long
        Private m_WithoutEFormID As Long
        Private m_PrefetchFullText As Boolean = False
        Private m_SubDividerID As Int64
        Private m_MultiFileIDs As New ArrayList
        Private m_LoggedInUserID As Int64
        ''' <summary>
        ''' Unlike the other string fields, DocumentName has no initializer and starts as Nothing,
        ''' not String.Empty.
        ''' </summary>
        Private m_DocumentName As String

        ''' <summary>
        ''' A property declared without an access modifier, like this one, is Public by default in a
        ''' VB class, the same as the properties below that say Public.
        ''' </summary>
        <Description("Document id to filter on")>
        Property DocumentID() As Int64
            Get
                Return m_DocumentID
            End Get
            Set(value As Int64)
                m_DocumentID = value
            End Set
        End Property

        <Description("Id of the sub divider to filter on")>
        Property SubDividerID() As Int64
            Get
                Return m_SubDividerID
            End Get
            Set(value As Int64)
                m_SubDividerID = value
            End Set
        End Property

        <Description("Status of document to filter on")>
        Property Status() As FBEnumerations.DocumentStatus
            Get
                Return m_Status
            End Get
            Set(value As FBEnumerations.DocumentStatus)
                m_Status = value
            End Set
        End Property

        ''' <summary>
        ''' ArrayList holds Object, so nothing here restricts the elements to status values or to
        ''' one type. When the filter is serialized, every element must itself be serializable.
        ''' </summary>
        <Description("The collection of key values to filter on")>
        Public Property MultiStatusIDs() As ArrayList
            Get
                Return m_MultiStatusIDs
            End Get
            Set(value As ArrayList)
                m_MultiStatusIDs = value
            End Set
        End Property

        <Description("Project id to filter on")>
        Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        <Description("Archive id with which to limit resultant records")>
        Property ArchiveID() As Int64
            Get
                Return m_ArchiveID
            End Get
            Set(value As Int64)
                m_ArchiveID = value
            End Set
        End Property

        <Description("Batch date to filter on")>
        Property BatchDate() As Date
            Get
                Return m_BatchDate
            End Get
            Set(value As Date)
                m_BatchDate = value
            End Set
        End Property


        <Description("File id to filter on")>
        Property FileID() As Int64
            Get
                Return m_FileID
            End Get
            Set(value As Int64)
                m_FileID = value
            End Set
        End Property

        ''' <summary>
        ''' RelProjectID starts at -999 while ProjectID starts at 0, so the two project ids of a new
        ''' filter do not share an untouched value.
        ''' </summary>
        <Description("Id of the related project in which this document is queued up for indexing. This is only used for un-indexed documents.")>
        Property RelProjectID() As Int64
            Get
                Return m_RelProjectID
            End Get
            Set(value As Int64)
                m_RelProjectID = value
            End Set
        End Property


        <Description("Divider to filter on")>
        Property Divider() As String
            Get
                Return m_Divider
            End Get
            Set(value As String)
                m_Divider = value
            End Set
        End Property


        <Description("Separator to filter on")>
        Property Separator() As String
            Get
                Return m_Separator
            End Get
            Set(value As String)
                m_Separator = value
            End Set
        End Property

        <Description("User id of the person to filter on")>
        Property RoutedUserID() As Int64
            Get
                Return m_RoutedUserID
            End Get
            Set(value As Int64)
                m_RoutedUserID = value
            End Set
        End Property

        <Description("Id of the user who has locked the document to filter on")>
        Property LockedByUserID() As Int64
            Get
                Return m_LockedByUserID
            End Get
            Set(value As Int64)
                m_LockedByUserID = value
            End Set
        End Property

        <Description("Document revision id to filter on")>
        Property DocumentRevID() As Int64
            Get
                Return m_DocumentRevID
            End Get
            Set(value As Int64)
                m_DocumentRevID = value
            End Set
        End Property

        <Description("Document as a pointer to filter on")>
        Property DocPtr() As Int64
            Get
                Return m_DocPtr
            End Get
            Set(value As Int64)
                m_DocPtr = value
            End Set
        End Property

        <Description("Id of user who last saved this document to filter on")>
        Property UserFiled() As Int64
            Get
                Return m_UserFiled
            End Get
            Set(value As Int64)
                m_UserFiled = value
            End Set
        End Property

        ''' <summary>
        ''' This list and the single UserFiled id are separate fields; setting one leaves the other
        ''' unchanged, and a filter may carry both at once.
        ''' </summary>
        <Description("Multi user filed ids to filter on")>
        Public Property MultiUserFiledIDs() As ArrayList
            Get
                Return m_MultiUserFiledIDs
            End Get
            Set(value As ArrayList)
                m_MultiUserFiledIDs = value
            End Set
        End Property

        <Description("User created id to filter on")>
        Property UserCreated() As Int64
            Get
                Return m_UserCreated
            End Get
            Set(value As Int64)
                m_UserCreated = value
            End Set
        End Property

        ''' <summary>
        ''' As with MultiUserFiledIDs, this list is independent of the single UserCreated value
        ''' above it.
        ''' </summary>
        <Description("List of ids of user who created this document to filter on")>
        Public Property MultiUserCreatedIDs() As ArrayList
            Get
                Return m_MultiUserCreatedIDs
            End Get
            Set(value As ArrayList)
                m_MultiUserCreatedIDs = value
            End Set
        End Property

        <Description("Logged in user project ids to filter on")>
        Public Property LoggedInUserProjectIDs() As ArrayList
            Get
                Return m_LoggedInUserProjectIDs
            End Get
            Set(value As ArrayList)
                m_LoggedInUserProjectIDs = value
            End Set
        End Property

        <Description("Document set role to filter on")>
        Public Property DocSetRole() As Int64
            Get
                Return m_DocSetRole
            End Get
            Set(value As Int64)
                m_DocSetRole = value
            End Set
        End Property

        <Description("Document set guid to filter on")>
        Public Property DocSetGUID() As String
            Get
                Return m_DocSetGUID
            End Get
            Set(value As String)
                m_DocSetGUID = value
            End Set
        End Property


        <Description("Report text to filter on")>
        Public Property ReportText() As String
            Get
                Return m_ReportText
            End Get
            Set(value As String)
                m_ReportText = value
            End Set
        End Property

        ''' <summary>
        ''' The From and To setters do not compare their values, so a caller can store a From
        ''' greater than its To in any of the range pairs.
        ''' </summary>
        <Description("Report numeric from to filter on")>
        Public Property ReportNumericFrom() As Single
            Get
                Return m_ReportNumericFrom
            End Get
            Set(value As Single)
                m_ReportNumericFrom = value
            End Set
        End Property

        <Description("The numeric to value to filter on")>
        Public Property ReportNumericTo() As Single
            Get
                Return m_ReportNumericTo
            End Get
            Set(value As Single)
                m_ReportNumericTo = value
            End Set
        End Property

        <Description("The report date from to filter on")>
        Public Property ReportDateFrom() As Date
            Get
                Return m_ReportDateFrom
            End Get
            Set(value As Date)
                m_ReportDateFrom = value
            End Set
        End Property

        <Description("Report date to value to filter on")>
        Public Property ReportDateTo() As Date
            Get
                Return m_ReportDateTo
            End Get
            Set(value As Date)
                m_ReportDateTo = value
            End Set
        End Property

        <Description("The report column from to filter on")>
        Public Property ReportColumnFrom() As Integer
            Get
                Return m_ReportColumnFrom
            End Get
            Set(value As Integer)
                m_ReportColumnFrom = value
            End Set
        End Property

        <Description("The report column to to filter on")>
        Public Property ReportColumnTo() As Integer
            Get
                Return m_ReportColumnTo
            End Get
            Set(value As Integer)
                m_ReportColumnTo = value
            End Set
        End Property

        ''' <summary>
        ''' The stored value is any FieldType value the caller assigns. Nothing here ties it to
        ''' which of the text, numeric or date ranges is set.
        ''' </summary>
        <Description("The report field type(text, number or date) to filter on")>
        Public Property ReportFieldType() As FieldType
            Get
                Return m_ReportFieldType
            End Get
            Set(value As FieldType)
                m_ReportFieldType = value
            End Set
        End Property

        <Description("Whether or not to populate the binary data to filter on")>
        Public Property PopulateBinary() As Boolean
            Get
                Return m_PopulateBinary
            End Get
            Set(value As Boolean)
                m_PopulateBinary = value
            End Set
        End Property

        ''' <summary>
        ''' CLSCompliant(False) marks this property as outside the Common Language Specification, so
        ''' compilers may warn when it is used from other .NET languages; the stored value is
        ''' unaffected.
        ''' </summary>
        <Description("Whether or not to include master sheets to filter on")>
        <CLSCompliant(False)>
        Public Property IsMasterSheet() As TriState
            Get
                Return m_IsMasterSheet
            End Get
            Set(value As TriState)
                m_IsMasterSheet = value
            End Set
        End Property

        ''' <summary>
        ''' The last-viewed range, like the filed and created ranges, starts on 1990/01/01 for both
        ''' bounds and has no checks that To falls on or after From.
        ''' </summary>
        <Description("Document last viewed from date to filter on")>
        Public Property LastViewFrom() As Date
            Get
                Return m_LastViewFrom
            End Get
            Set(value As Date)
                m_LastViewFrom = value
            End Set
        End Property

        <Description("Document last view to date to filter on")>
        Public Property LastViewTo() As Date
            Get
                Return m_LastViewTo
            End Get
            Set(value As Date)
                m_LastViewTo = value
            End Set
        End Property

        <Description("Document filed from date to filter on")>
        Public Property DateFiledFrom() As Date
            Get
                Return m_DateFiledFrom
            End Get
            Set(value As Date)
                m_DateFiledFrom = value
            End Set
        End Property

        <Description("Document filed to date to filter on")>
        Public Property DateFiledTo() As Date
            Get
                Return m_DateFiledTo
            End Get
            Set(value As Date)
                m_DateFiledTo = value
            End Set
        End Property

        <Description("Document created from date to filter on")>
        Public Property DateCreatedFrom() As Date
            Get
                Return m_DateCreatedFrom
            End Get
            Set(value As Date)
                m_DateCreatedFrom = value
            End Set
        End Property

        <Description("Document created to date to filter on")>
        Public Property DateCreatedTo() As Date
            Get
                Return m_DateCreatedTo
            End Get
            Set(value As Date)
                m_DateCreatedTo = value
            End Set
        End Property

        <Description("Document Changed since last archived to filter on")>
        <CLSCompliant(False)>
        Public Property ChangedSinceLastArchive() As TriState
            Get
                Return m_ChangedSinceLastArchive
            End Get
            Set(value As TriState)
                m_ChangedSinceLastArchive = value
            End Set
        End Property

        <Description("Not routed by id to filter on.")>
        Public Property NotRoutedBy() As Long
            Get
                Return m_NotRoutedBy
            End Get
            Set(value As Long)
                m_NotRoutedBy = value
            End Set
        End Property

        <Description("EForm id by which the document(s) have not been generated to filter on")>
        Public Property WithoutEFormID() As Long
            Get
                Return m_WithoutEFormID
            End Get
            Set(value As Long)
                m_WithoutEFormID = value
            End Set
        End Property

        ''' <summary>
        ''' PrefetchFullText starts False and is stored independently of PopulateBinary; setting one
        ''' does not change the other.
        ''' </summary>
        <Description("Boolean value to indicate whether to prefetch full text or not to filter on")>
        Public Property PrefetchFullText As Boolean
            Get
                Return m_PrefetchFullText
            End Get
            Set(value As Boolean)
                m_PrefetchFullText = value
            End Set
        End Property

        ''' <summary>
        ''' MultiFileIDs and the single FileID are separate fields, so a filter can hold a FileID of
        ''' 0 and a non-empty list at the same time.
        ''' </summary>
        <Description("List of File ID(s) to filtered on")>
        Public Property MultiFileIDs() As ArrayList
            Get
                Return m_MultiFileIDs
            End Get
            Set(value As ArrayList)
                m_MultiFileIDs = value
            End Set
        End Property

        <Description("LoggedIn User ID to filter on for recycle bin - takes care of admin / nonadmin scenarios")>
        Public Property LoggedInUserID() As Int64
            Get
                Return m_LoggedInUserID
            End Get
            Set(value As Int64)
                m_LoggedInUserID = value
            End Set
        End Property

        ''' <summary>
        ''' The string is stored unsplit; nothing here separates it at semicolons, trims it or
        ''' removes empty entries. A filter that never sets it returns Nothing.
        ''' </summary>
        <Description("Semicolon separated list of document names to filter the document list on")>
        Public Property DocumentName() As String
            Get
                Return m_DocumentName
            End Get
            Set(value As String)
                m_DocumentName = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' FieldFilter's ids all start at 0, Name at String.Empty and the Status flag at True.
    ''' </summary>
    <Serializable>
    Public Class FieldFilter
        Inherits BaseFilter
        Private m_ProjectID As Int64 = 0
        Private m_FieldID As Int64 = 0
        Private m_UserID As Int64 = 0
        Private m_Name As String = String.Empty
        ''' <summary>
        ''' Status is held as a Boolean even though the property below exposes it as a String.
        ''' </summary>
        Private m_Status As Boolean = True

        <Description("Project id to filter on")>
        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get
            Set(value As Int64)
                m_ProjectID = value
            End Set
        End Property

        <Description("Field id to filter on")>
        Public Property FieldID() As Int64
            Get
                Return m_FieldID
            End Get
            Set(value As Int64)
                m_FieldID = value
            End Set
        End Property

        <Description("User id to filter on")>
        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get
            Set(value As Int64)
                m_UserID = value
            End Set
        End Property

        <Description("User name to filter on")>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Reading Status converts the stored Boolean to text, so a new filter returns "True".
        ''' Assigning goes through VB's string-to-Boolean conversion: "False" or "0" stores False,
        ''' "1" stores True, and text that is neither a Boolean nor a number raises an
        ''' InvalidCastException.
        ''' </summary>
        <Description("Status to filter on")>
        Public Property Status() As String
            Get
                Return m_Status
            End Get
            Set(value As String)
                m_Status = value
            End Set
        End Property
    End Class
End Namespace
