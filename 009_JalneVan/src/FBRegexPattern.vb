''' <summary>
''' A named regular expression of a project, used to find words in documents.
''' </summary>
<Serializable()>
Public Class FBRegexPattern
    Inherits Base

    ''' <summary>
    ''' Fields start at zero, empty strings or False, so a pattern made by AddNew, or left partly
    ''' loaded by Populate, starts with no Nothing strings. Status has no initializer and starts at
    ''' the enum's zero value.
    ''' </summary>
    Private m_ProjectID As Long = 0
    Private m_PatternName As String = String.Empty
    Private m_PatternText As String = String.Empty
    Private m_PatternDescription As String = String.Empty
    Private m_PatternMatchExample As String = String.Empty
    Private m_PatternNonMatchExample As String = String.Empty
    Private m_IsDefaultRegexPattern As Boolean = False
    ''' <summary>
    ''' Both date fields get a fixed start value from a string literal, converted to Date when the
    ''' object is built; Populate replaces it only when the row has the matching column.
    ''' </summary>
    Private m_CreatedDate As Date = "1990/01/01"
    Private m_LastModified As Date = "1990/01/01"
    Private m_CreatedBy As Long = 0
    Private m_ModifiedBy As Long = 0
    Private m_Status As FBEnumerations.RegexPatternEnum
    Private m_PatternType As Integer = 0

    ''' <summary>
    ''' The pattern ID lives in the inherited m_ObjectID rather than in a field of its own, so
    ''' anything reading m_ObjectID on this object gets the pattern ID.
    ''' </summary>
    Public Property PatternID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Every setter in this class keeps the same rule: a NoChange object becomes Edit, and
            ' any other flag value is left as it is. For example, a loaded pattern (NoChange)
            ' whose PatternText is set goes to Edit, and a second set leaves it at Edit. The flag
            ' changes even when the new value equals the old one.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternName() As String
        Get
            Return m_PatternName
        End Get
        Set(ByVal Value As String)
            m_PatternName = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternText() As String
        Get
            Return m_PatternText
        End Get
        Set(ByVal Value As String)
            m_PatternText = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternDescription() As String
        Get
            Return m_PatternDescription
        End Get
        Set(ByVal Value As String)
            m_PatternDescription = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternMatchExample() As String
        Get
            Return m_PatternMatchExample
        End Get
        Set(ByVal Value As String)
            m_PatternMatchExample = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternNonMatchExample() As String
        Get
            Return m_PatternNonMatchExample
        End Get
        Set(ByVal Value As String)
            m_PatternNonMatchExample = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property IsDefaultRegexPattern() As Boolean
        Get
            Return m_IsDefaultRegexPattern
        End Get
        Set(ByVal Value As Boolean)
            m_IsDefaultRegexPattern = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal Value As Date)
            m_CreatedDate = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property LastModified() As Date
        Get
            Return m_LastModified
        End Get
        Set(ByVal Value As Date)
            m_LastModified = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property CreatedBy() As Long
        Get
            Return m_CreatedBy
        End Get
        Set(ByVal Value As Long)
            m_CreatedBy = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ModifiedBy() As Long
        Get
            Return m_ModifiedBy
        End Get
        Set(ByVal Value As Long)
            m_ModifiedBy = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Status() As FBEnumerations.RegexPatternEnum
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.RegexPatternEnum)
            m_Status = Value
            ' Populate reaches this setter with a value cast from an Integer, so any stored number
            ' is accepted, including one that matches no named enum member.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property PatternType() As Integer
        Get
            Return m_PatternType
        End Get
        Set(ByVal Value As Integer)
            m_PatternType = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property


    ''' <summary>
    ''' The body is empty; a pattern holds no child collections.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    ''' <summary>
    ''' Only the object type is set here; every other value comes from the field initializers.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FBRegexPattern
    End Sub

End Class

''' <summary>
''' Holds FBRegexPattern objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class FBRegexPatternCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers get the new item and may set Cancel to True to keep it out of the list; both Add
    ''' and AddNew raise the event before the item is wired or stored.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.FBRegexPatternFilter
    Public Shadows Property Filter() As Filter.FBRegexPatternFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FBRegexPatternFilter)
            m_Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The one-argument form always wires the item.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Items of any other type throw FBException; a cancelled FBRegexPattern is dropped without an
    ''' exception. With Rewire False the item is stored without calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is FBRegexPattern Then
            RaiseEvent ItemAdded(CType(NewItem, FBRegexPattern), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Add, this always wires the new pattern. It returns Nothing when a handler cancels, so
    ''' callers must check the result.
    ''' </summary>
    Public Function AddNew() As FBRegexPattern
        Dim Cancel As Boolean = False
        Dim NewInstance As FBRegexPattern = New FBRegexPattern()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FBRegexPattern
        Get
            ' An index past the end gives Nothing instead of an error; a negative index is not
            ' checked here and goes on to List.
            If index <= List.Count - 1 Then
                Return CType(List(index), FBRegexPattern)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of rows read, or -1 when ds is Nothing; only the first table is used.
    ''' Rows are appended after any items already held, so each new pattern is reached as the last
    ''' item, Item(Me.Count - 1), not through the local row counter.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New FBRegexPattern)
            With Item(Me.Count - 1)

                ' A column is copied only when IsValidColumn accepts it for this row; otherwise
                ' the property keeps its start value, for example an empty PatternText.
                If FBFunctions.IsValidColumn(dr, "PatternID") Then .PatternID = CLng(dr("PatternID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                If FBFunctions.IsValidColumn(dr, "PatternName") Then .PatternName = CStr(dr("PatternName"))
                If FBFunctions.IsValidColumn(dr, "PatternText") Then .PatternText = CStr(dr("PatternText"))
                If FBFunctions.IsValidColumn(dr, "PatternDescription") Then .PatternDescription = CStr(dr("PatternDescription"))
                If FBFunctions.IsValidColumn(dr, "PatternMatchExample") Then .PatternMatchExample = CStr(dr("PatternMatchExample"))
                If FBFunctions.IsValidColumn(dr, "PatternNonMatchExample") Then .PatternNonMatchExample = CStr(dr("PatternNonMatchExample"))
                If FBFunctions.IsValidColumn(dr, "IsDefaultRegexPattern") Then .IsDefaultRegexPattern = CBool(dr("IsDefaultRegexPattern"))
                If FBFunctions.IsValidColumn(dr, "CreatedDate") Then .CreatedDate = CDate(dr("CreatedDate"))
                If FBFunctions.IsValidColumn(dr, "LastModified") Then .LastModified = CDate(dr("LastModified"))
                If FBFunctions.IsValidColumn(dr, "CreatedBy") Then .CreatedBy = CLng(dr("CreatedBy"))
                If FBFunctions.IsValidColumn(dr, "ModifiedBy") Then .ModifiedBy = CLng(dr("ModifiedBy"))
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(CInt(dr("Status")), FBEnumerations.RegexPatternEnum)
                If FBFunctions.IsValidColumn(dr, "PatternType") Then .PatternType = CInt(dr("PatternType"))
                ' The setters above have flagged the pattern as Edit. Resetting the flag to
                ' NoChange last marks the loaded object as unchanged; placed before the copies, it
                ' would leave every loaded pattern flagged as edited.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate gets the same dataset, after all rows have been added.
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' A linear scan that returns the first pattern with this ID, or Nothing if there is none.
    ''' </summary>
    Public Function FindFBRegexPattern(ByVal PatternID As Long) As FBRegexPattern
        For Each o As FBRegexPattern In Me
            If o.PatternID = PatternID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The parent lookup comes before MyBase.Fill. Under a Project, that project's ID is written
    ''' into the filter so the load is limited to it; under any other parent, the filter is used as
    ''' it was set.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Project Then
            m_Filter.ProjectID = CType(p, Project).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        ' With ClearOnFill on, the filter is replaced after loading, so the next Fill starts from
        ' a new filter's values plus any parent project ID set above.
        If Filter.ClearOnFill Then Filter = New Filter.FBRegexPatternFilter
        Return c
    End Function


    ''' <summary>
    ''' Records both the collection's own type and the type of its items.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FBRegexPatternCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FBRegexPattern
    End Sub

End Class
