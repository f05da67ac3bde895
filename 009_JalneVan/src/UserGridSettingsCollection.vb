''' <summary>
''' Holds saved grid settings, key and value pairs tied to a project and user, and loads them from a
''' DataSet. Fill limits the filter to a parent User before the base Fill runs. Populate copies each
''' row of the first table into a new setting and resets its sync flag. Add raises ItemAdded so a
''' handler can keep an item out. The four FindUserGridSetting overloads search by key and project,
''' by project alone or by ID, and the argument types the caller passes decide which one runs.
''' </summary>
<Serializable()>
Public Class UserGridSettingsCollection
    Inherits BaseCollection

#Region "Object Properties"
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.UserGridSettingsFilter
    Public Shadows Property Filter() As Filter.UserGridSettingsFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.UserGridSettingsFilter)
            m_Filter = value
        End Set
    End Property
    Default Public ReadOnly Property Item(ByVal index As Integer) As UserGridSetting
        Get
            ' An index past the end gives Nothing. A negative index is passed on to List.
            If index > List.Count - 1 Then
                Return Nothing
            End If
            Return CType(List(index), UserGridSetting)
        End Get
    End Property
    Public Function AddNew() As UserGridSetting
        Dim Cancel As Boolean = False
        Dim oObject = New UserGridSetting()
        RaiseEvent ItemAdded(CType(oObject, Base), Cancel)
        If Cancel = False Then
            ' WireChild runs only for an accepted item. A cancelled one is returned as Nothing and
            ' never wired.
            WireChild(oObject)
            List.Add(oObject)
            Return oObject
        Else
            Return Nothing
        End If
    End Function
    Public Overrides Function Fill() As Long
        Dim oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        Dim lCount As Long

        If TypeOf oParent Is User Then
            Dim oUser = CType(oParent, User)
            ' A User parent supplies UserID from its m_ObjectID. With any other parent the
            ' filter's UserID stays as it was.
            m_Filter.UserID = oUser.m_ObjectID
        End If

        lCount = MyBase.Fill()
        ' With ClearOnFill the filter is reset after loading, so the next Fill starts without this
        ' UserID.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.UserGridSettingsFilter()
        End If
        Return lCount

    End Function
    Public Overrides Function Populate(ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim lRowCount As Long = 0

        For Each R As DataRow In ds.Tables(0).Rows
            lRowCount = lRowCount + 1 'This allows us to keep track of the number of records processed. Which is used as the "Record Number" in the business object.
            ' The row fills the setting offered to Add; one a handler cancels stays out of the list.
            Dim oSetting As New UserGridSetting
            Me.Add(oSetting)
            With oSetting
                ' UserGridSettingID and UserID are read with CInt and ProjectID with CLng. A value
                ' beyond Int32 range makes CInt throw an OverflowException.
                If FBFunctions.IsValidColumn(R, "UserGridSettingID") Then .UserGridSettingID = CInt(R("UserGridSettingID"))
                If FBFunctions.IsValidColumn(R, "ProjectID") Then .ProjectID = CLng(R("ProjectID"))
                If FBFunctions.IsValidColumn(R, "KeyGroup") Then .KeyGroup = CStr(R("KeyGroup"))
                If FBFunctions.IsValidColumn(R, "UserID") Then .UserID = CInt(R("UserID"))
                If FBFunctions.IsValidColumn(R, "PropertyKey") Then .PropertyKey = CStr(R("PropertyKey"))
                If FBFunctions.IsValidColumn(R, "PropertyValue") Then .PropertyValue = CStr(R("PropertyValue"))
                If FBFunctions.IsValidColumn(R, "CreatedDate") Then .CreatedDate = CDate(R("CreatedDate"))
                If FBFunctions.IsValidColumn(R, "ModifiedDate") Then .ModifiedDate = CDate(R("ModifiedDate"))
                ' Clears the Edit flag the setters raised, so loaded settings count as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None
            End With
        Next
        MyBase.Populate(ds)
        Return lRowCount
    End Function

    ''' <summary>
    ''' Compares keys without regard to case by upper-casing both sides, so 'colwidth' matches
    ''' 'ColWidth'. A Nothing key on either side makes ToUpper throw.
    ''' </summary>
    Public Function FindUserGridSetting(ByVal PropertyKey As String, ByVal ProjectID As Long) As UserGridSetting
        For Each oGridSetting As UserGridSetting In Me
            If oGridSetting.PropertyKey.ToUpper.Equals(PropertyKey.ToUpper) AndAlso oGridSetting.ProjectID = ProjectID Then
                Return oGridSetting
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the first setting for the project, whatever its key. A single Long argument
    ''' selects this overload rather than the one that looks up by ID.
    ''' </summary>
    Public Function FindUserGridSetting(ByVal ProjectID As Long) As UserGridSetting
        For Each oGridSetting As UserGridSetting In Me
            If oGridSetting.ProjectID = ProjectID Then
                Return oGridSetting
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' This overload runs when ProjectID is passed as an Integer. For example, ("ColWidth", 7)
    ''' reaches this exact = comparison, while ("ColWidth", 7L) reaches the case-insensitive
    ''' overload above.
    ''' </summary>
    Public Function FindUserGridSetting(ByVal PropertyKey As String, ByVal ProjectID As Int32) As UserGridSetting
        For Each oGridSetting As UserGridSetting In Me
            If oGridSetting.PropertyKey = PropertyKey AndAlso oGridSetting.ProjectID = ProjectID Then
                Return oGridSetting
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up by ID. An Integer argument, the type of UserGridSettingID, reaches this overload,
    ''' because a Long selects the ProjectID lookup.
    ''' </summary>
    Public Function FindUserGridSetting(ByVal UserGridSettingsID As Int32) As UserGridSetting
        For Each oGridSetting As UserGridSetting In Me
            If oGridSetting.UserGridSettingID = UserGridSettingsID Then
                Return oGridSetting
            End If
        Next
        Return Nothing
    End Function
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.UserGridSettingsCollection
        m_ChildObjectType = FBEnumerations.ObjectType.UserGridSetting
        ' Among the collections shown, only this one switches these two flags off. Their effect is
        ' decided in the base class.
        m_IsData = False
        m_IsTransactional = False
    End Sub
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is UserGridSetting Then
            RaiseEvent ItemAdded(CType(NewItem, UserGridSetting), Cancel)
            If Cancel = False Then
                If Rewire = True Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            ' Throws a plain Exception, not the FBException used by the other collections, so a
            ' handler that catches only FBException will miss it.
            Throw New Exception("Collection does not support this object type")
        End If
    End Sub
    Public Overloads Sub Sort()
        ' Orders the settings by PropertyKey.
        MyBase.Sort("PropertyKey")
    End Sub
#End Region

End Class
