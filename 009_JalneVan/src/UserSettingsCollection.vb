''' <summary>
''' Holds UserSetting objects for a parent object and loads them from a DataSet. Fill narrows the
''' filter to a parent User's ID before the base fill runs. Populate turns each row of the first
''' table into a UserSetting and passes it through Add, so the ItemAdded event and WireChild happen
''' before its fields are copied and it is marked synchronized. The FindUserSetting overloads and
''' FindUserSettingValue then do linear, first-match searches over the loaded items.
''' </summary>
<Serializable()> _
Public Class UserSettingsCollection
    Inherits BaseCollection

#Region "Events"

    ''' <summary>
    ''' AddNew and Add raise this before an item enters the list; a handler that sets Cancel to True
    ''' keeps the item out.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "Member Variables"

    Private m_Filter As New Filter.UserSettingsFilter

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Fill may replace this instance, so a reference held from before a Fill can go stale.
    ''' </summary>
    Public Shadows Property Filter() As Filter.UserSettingsFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.UserSettingsFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As UserSetting
        Get
            ' An index past the end, e.g. 3 on a two-item list, yields Nothing instead of an
            ' exception.
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return CType(List.Item(index), UserSetting)
            End If
        End Get
    End Property

    Public Overloads Function AddNew() As UserSetting
        Dim NewItem As New UserSetting
        Dim Cancel As Boolean = False

        ' Cancel is passed ByRef, so after the event it holds whatever the last handler set.
        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If

    End Function

    Public Overrides Function Fill() As Long
        Dim oParent As Object
        ' The parent is used only when it is a User: its m_ObjectID becomes the filter's UserID.
        ' Any other parent leaves the filter as it was.
        oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf oParent Is JalneVan.User Then
            Dim oUserObject As JalneVan.User
            oUserObject = CType(oParent, JalneVan.User)
            m_Filter.UserID = oUserObject.m_ObjectID
        End If
        Dim lResult As Long
        lResult = MyBase.Fill()
        ' With ClearOnFill set, a fresh filter replaces the used one after the fill, so its
        ' criteria do not carry into the next Fill.
        If Me.Filter.ClearOnFill = True Then
            Me.Filter = New JalneVan.Filter.UserSettingsFilter
        End If
        Return lResult
    End Function

    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long

        Dim oRow As DataRow
        Dim lRowCount As Long

        If ds Is Nothing Then
            Return -1
        End If

        lRowCount = 0
        ' Only the first table is read. Each row is counted before its add, so the return value is
        ' the row count even when a handler cancels some adds.
        For Each oRow In ds.Tables(0).Rows

            lRowCount = lRowCount + 1

            Dim oNewItem As New UserSetting
            Me.Add(oNewItem)

            ' Works on the item just created, so a cancelled add leaves the list untouched.
            With oNewItem

                ' A value is copied only when FBFunctions.IsValidColumn accepts that column for
                ' this row; otherwise the constructor default stays, such as String.Empty for
                ' PropertyKey.
                If FBFunctions.IsValidColumn(oRow, "UserSettingID") Then .UserSettingID = CType(oRow("UserSettingID"), Integer)
                If FBFunctions.IsValidColumn(oRow, "UserID") Then .UserID = CType(oRow("UserID"), Long)
                If FBFunctions.IsValidColumn(oRow, "ReferenceObjectType") Then .ReferenceObjectType = CType(oRow("ReferenceObjectType"), Integer)
                If FBFunctions.IsValidColumn(oRow, "ReferenceObjectID") Then .ReferenceObjectID = CType(oRow("ReferenceObjectID"), Integer)
                If FBFunctions.IsValidColumn(oRow, "PropertyKey") Then .PropertyKey = CType(oRow("PropertyKey"), String)
                If FBFunctions.IsValidColumn(oRow, "PropertyValue") Then .PropertyValue = CType(oRow("PropertyValue"), String)
                If FBFunctions.IsValidColumn(oRow, "CreatedBy") Then .CreatedBy = CType(oRow("CreatedBy"), Long)
                If FBFunctions.IsValidColumn(oRow, "CreatedDate") Then .CreatedDate = CType(oRow("CreatedDate"), Date)
                If FBFunctions.IsValidColumn(oRow, "ModifiedBy") Then .ModifiedBy = CType(oRow("ModifiedBy"), Long)
                If FBFunctions.IsValidColumn(oRow, "ModifiedDate") Then .ModifiedDate = CType(oRow("ModifiedDate"), Date)
                ' This is set after all fields because the PropertyValue setter moves a
                ' Synchronized item to Edit when the value changes. Marking the item last means
                ' later edits flag it, but the load does not.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.Synchronized

            End With

        Next

        MyBase.Populate(ds)

        Return lRowCount

    End Function

    Public Function FindUserSetting(ByVal PropertyKey As String, ByVal UserID As Integer) As UserSetting

        Dim oUserSetting As UserSetting

        For Each oUserSetting In Me
            ' Keys match regardless of case, e.g. "theme" finds "THEME". The first item in list
            ' order that also has the given UserID is returned.
            If oUserSetting.PropertyKey.ToUpper.Equals(PropertyKey.ToUpper) Then
                If oUserSetting.UserID = UserID Then
                    Return oUserSetting
                End If
            End If
        Next

        Return Nothing

    End Function

    Public Function FindUserSetting(ByVal PropertyKey As String) As UserSetting

        Dim oUserSetting As UserSetting

        For Each oUserSetting In Me
            If oUserSetting.PropertyKey.ToUpper.Equals(PropertyKey.ToUpper) Then
                Return oUserSetting
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' A call with an Integer, such as FindUserSetting(5), resolves to this UserID search. A
    ''' UserSettingID lookup needs a Long argument such as 5L.
    ''' </summary>
    Public Function FindUserSetting(ByVal UserID As Integer) As UserSetting

        Dim oUserSetting As UserSetting

        For Each oUserSetting In Me
            If oUserSetting.UserID = UserID Then
                Return oUserSetting
            End If
        Next

        Return Nothing

    End Function

    Public Function FindUserSetting(ByVal UserSettingsID As Long) As UserSetting

        Dim oUserSetting As UserSetting

        For Each oUserSetting In Me
            If oUserSetting.UserSettingID = UserSettingsID Then
                Return oUserSetting
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns String.Empty both when no key matches and when the matching setting holds an
    ''' empty value.
    ''' </summary>
    Public Function FindUserSettingValue(ByVal PropertyKey As String) As String

        Dim oUserSetting As UserSetting

        For Each oUserSetting In Me
            If oUserSetting.PropertyKey.ToUpper.Equals(PropertyKey.ToUpper) Then
                Return oUserSetting.PropertyValue
            End If
        Next

        Return String.Empty

    End Function

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.UserSettingsCollection
        m_ChildObjectType = FBEnumerations.ObjectType.UserSetting
        m_IsData = False
        m_IsTransactional = False
    End Sub

#End Region

#Region "Shadow Methods"

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' When Rewire is False, WireChild is skipped. Any type other than UserSetting throws before
    ''' the event is raised.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is UserSetting Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New Exception("Collection does not support this object type")
        End If
    End Sub

    Public Overloads Sub Sort()
        ' With no argument, items are ordered by PropertyKey.
        Sort("PropertyKey")
    End Sub

#End Region

#End Region

End Class
