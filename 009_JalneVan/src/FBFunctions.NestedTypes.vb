Partial Public Class FBFunctions

    ''' <summary>
    ''' Walks up the m_Parent chain of a business object or collection, starting at its parent, and
    ''' returns the first object that fits ObjType: a wildcard (Any, AnyBase, AnyBaseCollection,
    ''' AnyBase_Or_Business, AnyBaseCollection_Or_Business, AnyJalneVanObject), Business for the
    ''' business object, or an object whose ObjectType is ObjType. Nothing when none fits.
    ''' </summary>
    Public Shared Function FindParent(ByVal Obj As Object, ByVal ObjType As FBEnumerations.ObjectType) As Object
        Dim p As Object = ParentOf(Obj)
        Do While p IsNot Nothing
            Dim isBiz As Boolean = TypeOf p Is Business.BaseBusiness
            Dim isBase As Boolean = TypeOf p Is Base
            Dim isColl As Boolean = TypeOf p Is BaseCollection
            Select Case ObjType
                Case FBEnumerations.ObjectType.Any : Return p
                Case FBEnumerations.ObjectType.AnyBase : If isBase Then Return p
                Case FBEnumerations.ObjectType.AnyBaseCollection : If isColl Then Return p
                Case FBEnumerations.ObjectType.AnyBase_Or_Business : If isBase OrElse isBiz Then Return p
                Case FBEnumerations.ObjectType.AnyBaseCollection_Or_Business : If isColl OrElse isBiz Then Return p
                Case FBEnumerations.ObjectType.AnyJalneVanObject : If isBase OrElse isColl OrElse isBiz Then Return p
                Case FBEnumerations.ObjectType.Business : If isBiz Then Return p
                Case Else
                    If isBase AndAlso CType(p, Base).ObjectType = ObjType Then Return p
                    If isColl AndAlso CType(p, BaseCollection).ObjectType = ObjType Then Return p
            End Select
            p = ParentOf(p)
        Loop
        Return Nothing
    End Function

    Private Shared Function ParentOf(ByVal Obj As Object) As Object
        If TypeOf Obj Is Base Then Return CType(Obj, Base).m_Parent
        If TypeOf Obj Is BaseCollection Then Return CType(Obj, BaseCollection).m_Parent
        Return Nothing
    End Function

    ''' <summary>
    ''' Groups of the document sort: dividers or separators listed in the project first, then names
    ''' not listed, then documents without one.
    ''' </summary>
    Public Enum DocumentSortItemGroup
        Defined = 0
        Adhoc = 1
        Blank = 2
    End Enum

    Public Delegate Sub PackagingPageEventHandler(ByVal Message As String)
    Public Delegate Sub AutoOCRMessageEventHandler(ByVal Message As String, ByVal Retries As Integer)

    ''' <summary>
    ''' The date Days working days (Monday to Friday) after InputDate; Saturdays and Sundays are
    ''' skipped. Zero or fewer days give InputDate itself.
    ''' </summary>
    Public Shared Function CalculateBusinessDaysFromInputDate(ByVal InputDate As Date, ByVal Days As Integer) As Date
        Dim result As Date = InputDate
        Do While Days > 0
            result = result.AddDays(1)
            If result.DayOfWeek <> DayOfWeek.Saturday AndAlso result.DayOfWeek <> DayOfWeek.Sunday Then Days -= 1
        Loop
        Return result
    End Function

    ''' <summary>
    ''' What AddSingleDocument and AddZippedDocuments saved: the first document and, for a
    ''' multi-page TIFF split into pages, its siblings.
    ''' </summary>
    Public Class SavedDocument
        Public FirstDocId As Long = 0
        Public SiblingDocuments As List(Of SiblingDocument)
    End Class

    Public Class SiblingDocument
        Public DocumentId As Long = 0
        Public Name As String = String.Empty
        Public FullText As String = String.Empty
        Public AnnotationText As String = String.Empty
        Public Notes As String = String.Empty
        Public DateUploaded As Date
        Public DateCreated As Date
        Public LastUpdated As Date
    End Class

    ''' <summary>
    ''' Document counts of one file by separator and by divider (GetFileSeparatorDividerCount).
    ''' </summary>
    Public Class FileSeparatorDividerCount
        Public Separators As List(Of KeyValuePair(Of String, Long))
        Public Dividers As List(Of KeyValuePair(Of String, Long))
    End Class

    ''' <summary>
    ''' A web form post to turn into a form document (BaseBusiness.HTML2Eform): where it goes (project,
    ''' form or form process, route, archive, by ID or by name), how the file is matched (MatchOption
    ''' KEY, KEYFIELD, ALL or ANONYMOUSFILEID), the file values, the form data, and attachments with
    ''' their document names, extensions, dividers, separators and routes by position.
    ''' </summary>
    <Serializable()>
    Public Class HTML2EformData
        Public ProjectID As Long = 0
        Public ProjectName As String = String.Empty
        Public EformID As Long = 0
        Public EformName As String = String.Empty
        Public ProcessID As Long = 0
        Public ProcessName As String = String.Empty
        Public RouteID As Long = 0
        Public RouteName As String = String.Empty
        Public WFProcessName As String = String.Empty
        Public ArchiveID As Long = 0
        Public ArchiveName As String = String.Empty
        Public MatchOption As String = String.Empty
        Public UserCreatedOverride As Long = 0
        Public File As File
        Public LineItemList As New FileCollection
        Public EformData As New EformDataCollection
        Public Name As String = String.Empty
        Public Divider As String = String.Empty
        Public Separator As String = String.Empty
        Public DocNotes As String = String.Empty
        Public FileNotes As String = String.Empty
        Public DocumentFullText As String = String.Empty
        Public Attachments As New Dictionary(Of String, Byte())
        Public DocumentName As New Hashtable
        Public DocumentExtension As New Hashtable
        Public DocumentDivider As New Hashtable
        Public DocumentSeparator As New Hashtable
        Public DocumentRoutes As New Hashtable
    End Class

End Class
