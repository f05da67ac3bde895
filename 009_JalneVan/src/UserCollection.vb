' A typed collection of User objects built on BaseCollection. Items enter through Add or AddNew,
' which raise ItemAdded so a handler can veto them, then wire the child to the collection and
' append it. Populate turns each row of a DataSet's first table into a User, copying only the
' columns present, then hands the DataSet to the base Populate. Fill picks its source from the
' parent object: a RouteStep parent delegates to a special fill, and any other parent runs Search
' with the user filter. The lookup methods scan the list in order and return the first match or
' Nothing.
Imports System.ComponentModel
Imports Core.Models

<Serializable()>
Partial Public Class UserCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Raised before an item is stored. Cancel is ByRef, so a handler that sets it to True keeps
    ''' the item out of the list.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)


    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The one-argument form always rewires the child before adding it.
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Any object that is not a User throws. A cancelled item leaves both the list and the dirty
    ''' flag unchanged, and with Rewire False the item is appended without WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim bCancel As Boolean = False
        If TypeOf NewItem Is User Then
            RaiseEvent ItemAdded(CType(NewItem, User), bCancel)
            If Not bCancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                ' The dirty flag is set only when an item was actually appended.
                m_DataSetDirty = True 'dirty our list
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels. Unlike Add, this method always wires the new user
    ''' and does not set m_DataSetDirty.
    ''' </summary>
    Public Function AddNew() As User
        Dim bCancel As Boolean = False
        Dim newuser As New User
        RaiseEvent ItemAdded(newuser, bCancel)
        If Not bCancel Then
            MyBase.WireChild(newuser)
            List.Add(newuser)
            AddNew = newuser
        Else
            AddNew = Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As User
        Get
            ' An index past the end returns Nothing instead of throwing. For example, index 5 in a
            ' list of 5 items fails 5 <= 4.
            If index <= List.Count - 1 Then 'we're less than the amount of items in the collection
                Return CType(List(index), User)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when ds is Nothing. Otherwise it returns the number of rows read from Tables(0),
    ''' and any other tables are ignored.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim lTotal As Long
        If ds Is Nothing Then 'there's no data...nothing to do
            Return -1
        End If
        'for each dataset in the data table...create a new record in our collection
        lTotal = 0
        For Each dr As DataRow In ds.Tables(0).Rows()
            lTotal += 1
            ' Each row goes through Add, so ItemAdded fires and the child is wired, and then the
            ' last item is filled from the row.
            Add(New User())
            With Me.Item(Me.Count - 1)
                ' Each field is copied only when IsValidColumn accepts the column, so a missing
                ' column leaves that property at the User's default.
                If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = dr("UserID")
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = dr("Name")
                If FBFunctions.IsValidColumn(dr, "DisplayName") Then .DisplayName = dr("DisplayName")
                If FBFunctions.IsValidColumn(dr, "Email") Then .Email = dr("Email")
                If FBFunctions.IsValidColumn(dr, "DocumentSecurityID") Then .DocumentSecurityID = CLng(dr("DocumentSecurityID"))
                If FBFunctions.IsValidColumn(dr, "Address1") Then .Address1 = dr("Address1")
                If FBFunctions.IsValidColumn(dr, "Address2") Then .Address2 = dr("Address2")
                If FBFunctions.IsValidColumn(dr, "City") Then .City = dr("City")
                If FBFunctions.IsValidColumn(dr, "State") Then .State = dr("State")
                If FBFunctions.IsValidColumn(dr, "Zip") Then .Zip = dr("Zip")
                If FBFunctions.IsValidColumn(dr, "Phone") Then .Phone = dr("Phone")
                If FBFunctions.IsValidColumn(dr, "Fax") Then .Fax = dr("Fax")
                If FBFunctions.IsValidColumn(dr, "Website") Then .Website = dr("Website")
                If FBFunctions.IsValidColumn(dr, "ForcePassword") Then .ForcePassword = dr("ForcePassword")
                If FBFunctions.IsValidColumn(dr, "Admin") Then .Admin = dr("Admin")
                If FBFunctions.IsValidColumn(dr, "AccessAdmin") Then .AccessAdmin = dr("AccessAdmin")
                If FBFunctions.IsValidColumn(dr, "Hidden") Then .Hidden = dr("Hidden")
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = dr("Status")
                If FBFunctions.IsValidColumn(dr, "ClipboardOnly") Then .ClipboardOnly = dr("ClipboardOnly")
                If FBFunctions.IsValidColumn(dr, "FormsOnly") Then .FormsOnly = dr("FormsOnly")
                If FBFunctions.IsValidColumn(dr, "OutOfOffice") Then .OutOfOffice = dr("OutOfOffice")
                If FBFunctions.IsValidColumn(dr, "PasswordDate") Then .PasswordDate = dr("PasswordDate")
                If FBFunctions.IsValidColumn(dr, "PasswordExpires") Then .PasswordExpires = dr("PasswordExpires")
                If FBFunctions.IsValidColumn(dr, "TimeZone") Then .TimeZone = dr("TimeZone")
                If FBFunctions.IsValidColumn(dr, "Location") Then .Location = dr("Location")
                If FBFunctions.IsValidColumn(dr, "FBGUID") Then .FBGUID = dr("FBGUID")
                If FBFunctions.IsValidColumn(dr, "CustomURL") Then .CustomURL = dr("CustomURL")
                If FBFunctions.IsValidColumn(dr, "StartScreen") Then .StartScreen = dr("StartScreen")
                If FBFunctions.IsValidColumn(dr, "RMRights") Then
                    ' A DBNull RMRights becomes UnKnown, and any other value is converted to Int32
                    ' before assignment.
                    If IsDBNull(dr("RMRights")) Then
                        .RecordManagementRights = FBEnumerations.RecordManagementRights.UnKnown
                    Else
                        .RecordManagementRights = Convert.ToInt32(dr("RMRights"))
                    End If
                End If

                If FBFunctions.IsValidColumn(dr, "GroupAdmin") Then .GroupAdmin = dr("GroupAdmin")

                If FBFunctions.IsValidColumn(dr, "Custom1") Then .Custom1 = dr("Custom1")
                If FBFunctions.IsValidColumn(dr, "Custom2") Then .Custom2 = dr("Custom2")
                If FBFunctions.IsValidColumn(dr, "Custom3") Then .Custom3 = dr("Custom3")
                If FBFunctions.IsValidColumn(dr, "Custom4") Then .Custom4 = dr("Custom4")
                If FBFunctions.IsValidColumn(dr, "Custom5") Then .Custom5 = dr("Custom5")
                If FBFunctions.IsValidColumn(dr, "Custom6") Then .Custom6 = dr("Custom6")

                If FBFunctions.IsValidColumn(dr, "DelegateUserID") Then .DelegateUserID = dr("DelegateUserID")

                ' Set after all the fields are copied, so a freshly loaded user starts with the
                ' None sync flag.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None

                ' The password is read only when the table has a Password column. A failed
                ' conversion, such as CStr on DBNull, is swallowed and leaves m_Password
                ' unchanged.
                If ds.Tables(0).Columns.IndexOf("Password") >= 0 Then 'prevents exceptions during searching
                    Try
                        .m_Password = CStr(dr.Item("Password"))
                    Catch ex As Exception
                    End Try
                End If
            End With
        Next 'end each datarow in first datatable

        ' The base Populate runs once, after all rows are added. lTotal counts rows read, not
        ' items kept.
        MyBase.Populate(ds)
        Return lTotal
    End Function

    Public Function FindUser(ByVal UserName As String) As User
		' For each user, DisplayName is tested before Name, and both sides are trimmed and
		' upper-cased. For example, " jsmith " matches a Name of "JSmith" when no earlier user's
		' DisplayName matches.
		For Each TempUser As User In Me
			If UCase(Trim(TempUser.DisplayName)) = UCase(Trim(UserName)) Then 'we found the user
				Return TempUser
			ElseIf UCase(Trim(TempUser.Name)) = UCase(Trim(UserName)) Then 'we found the user
				Return TempUser
			End If
		Next
        Return Nothing
	End Function

	''' <summary>
	''' Find a User in the UserCollection based on UserID
	''' </summary>
	Public Function FindUser(ByVal UserID As Long) As User
		For Each TempUser As User In Me
			' Exact numeric comparison, and the first user in list order wins.
			If TempUser.UserID = UserID Then 'we found the user
				Return TempUser
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Find a User in the UserCollection based on Email
	''' </summary>
	Public Function FindUser(ByVal Email As String, ByVal LoggedInUser As User) As User
		For Each TempUser As User In Me
			' Looks for a different user with the same email. It returns Nothing whenever
			' LoggedInUser is Nothing, and it skips the logged-in user's own record.
			If UCase(Trim(TempUser.Email)) = UCase(Trim(Email)) AndAlso LoggedInUser IsNot Nothing AndAlso LoggedInUser.UserID <> TempUser.UserID Then 'we found the user
				Return TempUser
			End If
		Next
		Return Nothing
	End Function

	Public Function FindUserByEmail(ByVal Email As String) As User
		For Each TempUser As User In Me
			' Trimmed, upper-cased comparison with no exclusion, so the first user with a matching
			' email is returned.
			If UCase(Trim(TempUser.Email)) = UCase(Trim(Email)) Then 'we found the user
				Return TempUser
			End If
		Next
		Return Nothing

	End Function
	Public Overloads Sub Sort()
		' Name is the default sort key.
		Sort("Name")
	End Sub

    Public Overrides Function Fill() As Long
        ' With a Group parent, the filter's GroupID is set to the group's id before searching.
        ' With a RouteStep parent, the special fill's result is returned and Search is skipped. On
        ' the Search path no value is assigned, so Fill returns 0.
        Dim oOBJ = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        'first handle all special cases
        If TypeOf oOBJ Is Group Then
            With CType(oOBJ, Group)
                m_Filter.GroupID = .m_ObjectID
            End With
        ElseIf TypeOf oOBJ Is RouteStep Then
            Dim lbz = FindParent(FBEnumerations.ObjectType.Business)
            Return FBFunctions.UserListFill_WithSpecialUsers(lbz, CType(oOBJ, RouteStep), -2, Nothing, 0, 0, 0)
        End If
        Search(Me)
        ' With ClearOnFill set, the filter is replaced by a fresh UserFilter after the search, so
        ' later fills start unfiltered.
        If Filter.ClearOnFill Then Filter = New Filter.UserFilter

    End Function
    Sub New()

		' The filter must exist before Fill or Search reads it. Both object types are User, since
		' the children are users.
		m_Filter = New Filter.UserFilter
		With Me
			.m_ObjectType = FBEnumerations.ObjectType.User
			.m_ChildObjectType = FBEnumerations.ObjectType.User
		End With
	End Sub


    Private m_Filter As Filter.UserFilter
    ''' <summary>
    ''' Shadows hides the base Filter, so callers of this class get the UserFilter stored in
    ''' m_Filter.
    ''' </summary>
    Public Shadows Property Filter As Filter.UserFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.UserFilter)
            m_Filter = value
        End Set
    End Property


End Class
