' Holds a collection of Separator objects and the Separator entity itself, which is loaded from a
' DataSet and saved with a per-project unique-name check. The collection follows the divider
' collection's pattern: ItemAdded can cancel an insertion, Populate reads the first table of a
' DataSet, and Fill sets its filter to the nearest Group or Project ancestor. Unlike the divider
' collection, each accepted insertion also sets m_DataSetDirty. Separator tracks edits by moving
' its sync flag from NoChange to Edit in most setters. Outside batch context, its displayed name
' replaces a "$$DATE$$" token with the current server-zone date. Save reloads the project's
' separators and refuses a name that a different separator already uses.
Imports System.Globalization

#Region "Separator Collection"
<Serializable()> Public Class SeparatorCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.SeparatorFilter
    Public Shadows Property Filter() As Filter.SeparatorFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.SeparatorFilter)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' The one-argument form always wires the child, and a caller that has already wired the item
    ''' passes Rewire False to the other overload.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Any object that is not a Separator raises an FBException. A cancelled item is not wired, not
    ''' stored and does not mark the data set as changed.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is Separator Then
            RaiseEvent ItemAdded(CType(NewItem, Separator), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
                ' Records that the list now differs from the data set it was loaded from.
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result before use.
    ''' </summary>
    Public Function AddNew() As Separator
        Dim Cancel As Boolean = False
        Dim NewInstance As Separator = New Separator()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            m_DataSetDirty = True
            Return NewInstance
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' An index past the last element returns Nothing instead of raising an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Separator
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), Separator)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when there is no DataSet, and otherwise returns the number of rows read from its
    ''' first table.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Dim NewSep As New Separator
            ' NewSep holds the reference, so the row's values are written to this separator
            ' directly rather than found by its position in the list.
            Add(NewSep)
            With NewSep
                If FBFunctions.IsValidColumn(dr, "SeparatorID") Then .SeparatorID = CLng(dr("SeparatorID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                ' The name is trimmed here, while AliasName and NormalizedName are stored exactly
                ' as read.
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = dr("Name").ToString.Trim
                If FBFunctions.IsValidColumn(dr, "AliasName") Then .AliasName = CStr(dr("AliasName"))
                If FBFunctions.IsValidColumn(dr, "NormalizedName") Then .NormalizedName = CStr(dr("NormalizedName"))
                If FBFunctions.IsValidColumn(dr, "SortOrder") Then .SortOrder = CLng(dr("SortOrder"))
                If FBFunctions.IsValidColumn(dr, "SepRelation") Then .SepRelation = CStr(dr("SepRelation"))
                If FBFunctions.IsValidColumn(dr, "Required") Then .Required = CBool(dr("Required"))
                If FBFunctions.IsValidColumn(dr, "Default") Then .IsDefault = CBool(dr("Default"))
                If FBFunctions.IsValidColumn(dr, "Access") Then .Access = CType(CInt(dr("Access")), FBEnumerations.AccessRights)
                ' The setters above can move the sync flag to Edit, so it is reset to NoChange
                ' only after every value is assigned, leaving loaded separators unmarked.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function
    Public Function FindSeparator(ByVal SeparatorID As Long) As Separator
        For Each o As Separator In Me
            If o.SeparatorID = SeparatorID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matching ignores case and surrounding spaces. When nothing matches and the text parses as a
    ''' date, the separator stored under the $$DATE$$ token is returned instead.
    ''' </summary>
    Public Function FindSeparator(ByVal Name As String) As Separator
        For Each o As Separator In Me
            If UCase(Trim(o.Name)) = UCase(Trim(Name)) Then Return o
        Next
        If JalneVan.Extensions.Text.IsDate(Name, Nothing) Then
            Dim d As Separator = FindDateSeparator()
            If d IsNot Nothing Then Return d
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Orders by SortOrder first and breaks ties by Name.
    ''' </summary>
    Public Overloads Sub Sort()
        MyBase.Sort("SortOrder,Name")
    End Sub

    ''' <summary>
    ''' A Group ancestor sets the filter's GroupID and a Project ancestor sets its ProjectID. With
    ''' neither, the filter is used unchanged.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Group Then
            Dim g As Group = CType(p, Group)
            m_Filter.GroupID = g.m_ObjectID
        ElseIf TypeOf p Is Project Then
            Dim prj As Project = CType(p, Project)
            m_Filter.ProjectID = prj.m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        ' When ClearOnFill is set, a fresh filter replaces the used one, so the next Fill does not
        ' inherit the old criteria.
        If Filter.ClearOnFill Then Filter = New Filter.SeparatorFilter
        Return c
    End Function

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SeparatorCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Separator
    End Sub

    ''' <summary>
    ''' Returns the first separator in list order whose IsDefault is set, or Nothing if there is
    ''' none.
    ''' </summary>
    Public Function FindDefaultSeparator() As Separator
        For Each o As Separator In Me
            If o.IsDefault Then Return o
        Next
        Return Nothing
    End Function

    Public Function FindDateSeparator() As Separator
        For Each Separator As Separator In Me
            ' Checks the raw stored name against the whole token, ignoring case, and does not use
            ' the date-expanded Name.
            If Separator.OriginalName.ToUpper.Equals("$$DATE$$") Then
                Return Separator
            End If
        Next
        Return Nothing
    End Function

End Class
#End Region

#Region "Separator"
<Serializable()> Public Class Separator
    Inherits Base
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_AliasName As String = String.Empty
    Private m_NormalizedName As String = String.Empty
    Private m_SortOrder As Long = 0
    Private m_SepRelation As String = String.Empty
    Private m_Required As Boolean
    Private m_Default As Boolean = False
    Private m_Access As FBEnumerations.AccessRights = FBEnumerations.AccessRights.NoAccess
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange flag becomes Edit, and any other flag value is left as it is. The
            ' other tracked setters follow the same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectID = Value
        End Set
    End Property
    Public Property SeparatorID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    ''' <summary>
    ''' The displayed name can differ from the stored one, so comparisons that need the stored text
    ''' use OriginalName or GetActualSeparator.
    ''' </summary>
    Public Property Name() As String
        Get

            ' In batch context the stored text is returned unchanged, token included.
            If ViewerContext = Core.Models.Enums.ViewerContextType.Batch Then
                Return m_Name
            Else
                ' The test ignores case and finds the token anywhere in the name. The result is
                ' the whole name in upper case, with the token replaced by the short date string.
                ' For example, "Inv-$$date$$" becomes "INV-" followed by that date.
                If m_Name.ToUpper().Contains("$$DATE$$") Then
                    Dim ShortDatePattern As String = System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.ShortDatePattern
                    Dim BaseBiz As JalneVan.Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
                    ' The date comes from GetDateForServerTimeZone for the current UTC time, using
                    ' the Business ancestor and the invariant short date pattern.
                    Dim serverDate As Date = FBFunctions.GetDateForServerTimeZone(BaseBiz, DateTime.UtcNow, Nothing, False, ShortDatePattern, "")
                    Return m_Name.ToUpper.Replace("$$DATE$$", serverDate.ToShortDateString)
                Else
                    Return m_Name
                End If
            End If
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            ' The stored value passes through CleanupString, which the constructor that takes a
            ' name skips.
            m_Name = CleanupString(Value)
        End Set
    End Property
    Public Property AliasName() As String
        Get
            Return m_AliasName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AliasName = Value
        End Set
    End Property
    Public Property NormalizedName() As String
        Get
            Return m_NormalizedName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_NormalizedName = Value
        End Set
    End Property
    Public Property SortOrder() As Long
        Get
            Return m_SortOrder
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SortOrder = Value
        End Set
    End Property
    Public Property SepRelation() As String
        Get
            Return m_SepRelation
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SepRelation = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, Required and IsDefault do not change the sync flag.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return m_Required
        End Get
        Set(ByVal Value As Boolean)
            m_Required = Value
        End Set
    End Property

    Public Property IsDefault() As Boolean
        Get
            Return m_Default
        End Get
        Set(ByVal Value As Boolean)
            m_Default = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored name with any $$DATE$$ token intact, and the date lookups compare against
    ''' this value.
    ''' </summary>
    Public ReadOnly Property OriginalName() As String
        Get
            Return m_Name
        End Get
    End Property

    Public Property Access() As FBEnumerations.AccessRights
        Get
            Return m_Access
        End Get
        Set(ByVal Value As FBEnumerations.AccessRights)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Access = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Separator
        WireCollections()
    End Sub
    Public Sub New(ByVal Name As String)
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Separator
        ' The name is stored directly, without CleanupString and without touching the sync flag.
        Me.m_Name = Name
        WireCollections()
    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    ''' <summary>
    ''' Needs a Business ancestor and a Project, and throws an FBException if either is missing. It
    ''' checks the name against the project's stored separators before calling the base Save.
    ''' </summary>
    Public Overrides Function Save() As Long
        Dim BBiz As JalneVan.Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
        If BBiz Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), BBiz)
        Dim P As Project
        Try
            ' If the parent search throws, the business object is asked to provide the Project
            ' parent instead.
            P = CType(FindParent(FBEnumerations.ObjectType.Project), Project)
        Catch ex As Exception
            P = CType(BBiz.MakeBaseObjectParent(Me), Project)
        End Try

        If P Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Separator  is not associated with a Project object"), BBiz)
        ' A separate collection is loaded for the project, so the check runs against the
        ' separators the business object returns rather than only those in memory.
        Dim SeparatorCollection As SeparatorCollection = New SeparatorCollection
        BBiz.WireCollection(SeparatorCollection)
        SeparatorCollection.Filter.ProjectID = P.ProjectID
        BBiz.GetCollection(SeparatorCollection)
        ' The lookup uses the displayed Name, so a date token is expanded first, and
        ' FindSeparator's date fallback also applies.
        Dim tsep As Separator = SeparatorCollection.FindSeparator(Name)
        ' For example, saving a separator named "Box" when the project already holds "box " under
        ' ID 5 succeeds only if this separator's ID is also 5. Otherwise
        ' Separator_Name_Already_Exists is thrown.
        If tsep Is Nothing OrElse tsep.SeparatorID = SeparatorID Then Return MyBase.Save() Else Throw New FBException(FBEnumerations.ErrorCodes.Separator_Name_Already_Exists, New Exception(Me.m_Name & " already exists."), BBiz)
    End Function
    Public Overrides Sub UpdateChildIDs()
    End Sub
    ''' <summary>
    ''' Returns the raw stored name, with no date expansion and no trimming.
    ''' </summary>
    Public Function GetActualSeparator() As String
        Return m_Name
    End Function
End Class
#End Region
