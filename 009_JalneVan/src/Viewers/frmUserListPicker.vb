' Shows a dialog of users and groups so the caller can pick recipients for a route step task. The
' caller sets FBBusiness, Project, RouteStepTask and PickListFilter before the dialog loads. When
' the form is shown, a one-shot timer calls GetListOption, which either loads the whole project or
' parses the filter into user and group IDs. FillListView then builds the rows, and
' FillSavedSelection lists the logged-in user's saved selections for this task. OK copies the
' checked rows into PickedList and can store them as an "FB_SavedPickLists" extended property. If
' the filter resolves to a single user, SkipPickList is set and PickedList is filled without
' building the list.
Namespace Viewers
Public Class frmUserListPicker
#Region "Private Variables"

    ''' <summary>
    ''' Comma-separated list: numeric entries are user IDs and "G"-prefixed entries are group IDs.
    ''' Empty means every user and group of m_Project.
    ''' </summary>
    Private m_PickListFilter As String = String.Empty
    Private m_FBBusiness As Business.BaseBusiness 'BaseBusiness
    ''' <summary>
    ''' Set once the list has been built or the "nothing found" message has been shown. The load
    ''' timer skips GetListOption while this is True.
    ''' </summary>
    Private m_ListShown As Boolean
    Private m_CheckboxDrawn As Boolean
    Private m_TempListView As ListView
    ''' <summary>
    ''' Starts as an empty PickList. GetListOption, HasOnlyOneUser and OK fill its Business, Users
    ''' and Groups.
    ''' </summary>
    Private m_PickedList As New PickList

    'Collections
    Private FBUsers As New UserCollection
    Private FBGroups As New GroupCollection

    Private toolTipDelete As New ToolTip
    Private m_Project As Project
    Private m_RouteStepTask As RouteStepTask


#End Region

#Region "Public Properties"

    Public Property PickListFilter() As String
        Get
            Return m_PickListFilter
        End Get
        Set(value As String)
            m_PickListFilter = value
        End Set
    End Property

    Public Property FBBusiness() As Business.BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(value As Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property

    Public Property PickedList() As PickList
        Get
            Return m_PickedList
        End Get
        Set(value As PickList)
            m_PickedList = value
        End Set
    End Property

    Public Property Project() As Project
        Get
            Return m_Project
        End Get
        Set(value As Project)
            m_Project = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the list loads. FillListView and OK read its AutoStep, and the
    ''' saved-selection methods key on its ID.
    ''' </summary>
    Public WriteOnly Property RouteStepTask() As RouteStepTask
        Set(value As RouteStepTask)
            m_RouteStepTask = value
        End Set
    End Property

    Public ReadOnly Property Groups() As GroupCollection
        Get
            Return FBGroups
        End Get
    End Property

    Public ReadOnly Property Users() As UserCollection
        Get
            Return FBUsers
        End Get
    End Property

    ''' <summary>
    ''' Set True by GetListOption when HasOnlyOneUser resolves exactly one user; in that case the
    ''' list is never filled.
    ''' </summary>
    Public Property SkipPickList() As Boolean = False

#End Region

#Region "FillListView"
    ''' <summary>
    ''' Rebuilds columns and rows from scratch on every call, including on each search keystroke.
    ''' The ID and Type columns have width 0, so they carry data without being visible. Rows are
    ''' named "U" plus UserID or "G" plus GroupID, and Items.Find on that name keeps each user or
    ''' group to a single row.
    ''' </summary>
    Private Sub FillListView()

        lstUserGroupList.View = View.Details
        lstUserGroupList.Items.Clear()
        lstUserGroupList.Columns.Clear()

        lstUserGroupList.Columns.Add(String.Empty, 45, HorizontalAlignment.Left)
        lstUserGroupList.Columns.Add("ID", 0, HorizontalAlignment.Left)
        lstUserGroupList.Columns.Add("Display Name", 150, HorizontalAlignment.Left)
        lstUserGroupList.Columns.Add("Information", 150, HorizontalAlignment.Left)
        lstUserGroupList.Columns.Add("Type", 0, HorizontalAlignment.Left)

        ' Direct users first: only users who are not hidden and are active get a row.
        For Each FBUser As User In FBUsers
            If FBUser.Hidden = False Then
                If FBUser.Active Then
                    Dim Values(5) As String
                    Values(0) = String.Empty
                    Values(1) = CStr(FBUser.UserID)
                    Values(2) = FBUser.DisplayName
                    Values(3) = FBUser.Email
                    Values(4) = 4 'Type ID can be used on the viewer to perform logic

                    Dim FBUserListViewItem As New ListViewItem(Values)

                    FBUserListViewItem.Name = "U" & CStr(FBUser.UserID)
                    FBUserListViewItem.ImageIndex = 1
                    FBUserListViewItem.Tag = FBUser
                    FBUserListViewItem.ToolTipText = "User"

                    If lstUserGroupList.Items.Find(FBUserListViewItem.Name, False).Count > 0 Then
                        Continue For
                    End If
                    lstUserGroupList.Items.Add(FBUserListViewItem)
                End If
            End If
        Next


        ' Only in MoveWithListMulti mode do the groups themselves become checkable rows; in every
        ' other mode only the groups' members are listed.
        If m_RouteStepTask.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithListMulti Then
            For Each FBGroup As Group In FBGroups

                Dim Values(5) As String

                Values(0) = String.Empty
                Values(1) = CStr(FBGroup.ID)
                Values(2) = FBGroup.Name
                Values(3) = String.Empty
                Values(4) = 3 'Type ID can be used on the viewer to perform logic

                Dim FBGroupListViewItem As New ListViewItem(Values)

                ' The row name uses GroupID, while the hidden ID column holds ID.
                FBGroupListViewItem.Name = "G" & CStr(FBGroup.GroupID)
                FBGroupListViewItem.ImageIndex = 0
                FBGroupListViewItem.Tag = FBGroup
                FBGroupListViewItem.ToolTipText = "User Group"

                If lstUserGroupList.Items.Find(FBGroupListViewItem.Name, False).Count > 0 Then
                    Continue For
                End If
                lstUserGroupList.Items.Add(FBGroupListViewItem)
            Next
            'Add the user's in the group to the list
            For Each FBGroup As Group In FBGroups
                ' Restricts each group's members to visible, active users before Fill. The members
                ' are fetched again every time the list is rebuilt.
                FBGroup.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
                FBGroup.Users.Filter.Active = FBEnumerations.UserActiveType.Active
                FBGroup.Users.Fill()
                If FBGroup.Users.Count > 0 Then
                    For Each FBUser As User In FBGroup.Users
                        If FBUser.Hidden = False Then
                            If FBUser.Active Then
                                ' The member is appended to FBUsers before the duplicate check.
                                ' The ListView still stays unique because of the name check below,
                                ' whatever FBUsers ends up holding.
                                FBUsers.Add(FBUser)
                                Dim Values(5) As String
                                Values(0) = String.Empty
                                Values(1) = CStr(FBUser.UserID)
                                Values(2) = FBUser.DisplayName
                                Values(3) = FBUser.Email
                                Values(4) = 4 'Type ID can be used on the viewer to perform logic

                                Dim FBUserListViewItem As New ListViewItem(Values)

                                FBUserListViewItem.Name = "U" & CStr(FBUser.UserID)
                                FBUserListViewItem.ImageIndex = 1
                                FBUserListViewItem.Tag = FBUser
                                FBUserListViewItem.ToolTipText = "User"

                                ' A user already listed, directly or through another group, skips
                                ' to the next member.
                                If lstUserGroupList.Items.Find(FBUserListViewItem.Name, False).Count > 0 Then
                                    Continue For
                                End If
                                lstUserGroupList.Items.Add(FBUserListViewItem)
                            End If
                        End If
                    Next
                End If
            Next
        Else

            ' Non-multi mode: no group rows, only the visible, active members of each group.
            For Each FBGroup As Group In FBGroups
                FBGroup.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
                FBGroup.Users.Filter.Active = FBEnumerations.UserActiveType.Active
                FBGroup.Users.Fill()
                If FBGroup.Users.Count > 0 Then
                    For Each FBUser As User In FBGroup.Users
                        If FBUser.Hidden = False Then
                            If FBUser.Active Then
                                FBUsers.Add(FBUser)
                                Dim Values(5) As String
                                Values(0) = String.Empty
                                Values(1) = CStr(FBUser.UserID)
                                Values(2) = FBUser.DisplayName
                                Values(3) = FBUser.Email
                                Values(4) = 4 'Type ID can be used on the viewer to perform logic

                                Dim FBUserListViewItem As New ListViewItem(Values)

                                FBUserListViewItem.Name = "U" & CStr(FBUser.UserID)
                                FBUserListViewItem.ImageIndex = 1
                                FBUserListViewItem.Tag = FBUser
                                FBUserListViewItem.ToolTipText = "User"

                                If lstUserGroupList.Items.Find(FBUserListViewItem.Name, False).Count > 0 Then
                                    Continue For
                                End If
                                lstUserGroupList.Items.Add(FBUserListViewItem)
                            End If
                        End If
                    Next
                End If
            Next
        End If

        m_ListShown = True

        ' Sorts by column 2, the display name, so users and groups are interleaved alphabetically.
        lstUserGroupList.ListViewItemSorter = New ListViewItemComparer(2)
        lstUserGroupList.Sort()
    End Sub
#End Region

#Region " Saved Selections"

    ''' <summary>
    ''' Fills the logged-in user's saved pick lists for this task (KeyGroup2 = task ID) and lists
    ''' each one's KeyGroup1, the name it was saved under. Index 0 is a placeholder heading.
    ''' </summary>
    Private Sub FillSavedSelection()
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.PropertyKey = "FB_SavedPickLists"
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup1 = String.Empty
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup2 = m_RouteStepTask.ID.ToString
        m_FBBusiness.LoggedInUser.ExtendedProperties.Fill()

        cmbSavedSelections.Items.Clear()
        cmbSavedSelections.Items.Add("--Saved Selections--")

        For Each FBProperty As ExtendedProperty In m_FBBusiness.LoggedInUser.ExtendedProperties
            cmbSavedSelections.Items.Add(FBProperty.KeyGroup1)
        Next

    End Sub
#End Region

    ''' <summary>
    ''' With no filter, loads every project user and group and builds the list. Otherwise splits the
    ''' filter. For example, "12,G5,7" gives UserIDs {"12","7"} and GroupIDs {"5"}: "G5" fails
    ''' IsNumeric, and TrimStart removes the leading G.
    ''' </summary>
    Public Sub GetListOption(ByVal Filter As String)
        Dim UserIDs As New List(Of String)
        Dim GroupIDs As New List(Of String)

        If String.IsNullOrEmpty(Filter) Then
            m_FBBusiness.Users.Filter.ProjectID = m_Project.ProjectID
            m_FBBusiness.Users.Fill()
            FBUsers = m_FBBusiness.Users
            FBUsers.Sort()

            m_Project.Groups.Fill()
            FBGroups = m_Project.Groups
            FBGroups.Sort()

            FillListView()
        Else
            Dim ListOfUsersGroups() As String = Filter.Split(","c)
            For Each Item As String In ListOfUsersGroups
                If IsNumeric(Item) Then
                    UserIDs.Add(Item)
                Else
                    GroupIDs.Add(Item.TrimStart("G"c))
                End If
            Next

            If UserIDs.Count > 0 Then
                ' The IDs are added to the business-level Users filter, and the filled
                ' m_FBBusiness.Users becomes FBUsers.
                m_FBBusiness.Users.Filter.MultiIDs.AddRange(UserIDs)
                m_FBBusiness.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
                m_FBBusiness.Users.Filter.Active = FBEnumerations.UserActiveType.Active
                m_FBBusiness.Users.Fill()
                FBUsers = m_FBBusiness.Users
                ' Exactly one user replaces m_PickedList with a new PickList holding just that
                ' user.
                If FBUsers.Count = 1 Then
                    m_PickedList = New PickList
                    m_PickedList.Business = m_FBBusiness
                    m_PickedList.Users = FBUsers
                ElseIf FBUsers.Count > 1 Then
                    FBUsers.Sort()
                End If
            End If

            If GroupIDs.Count > 0 Then
                m_FBBusiness.Groups.Filter.MultiIDs.AddRange(GroupIDs)
                m_FBBusiness.Groups.Fill()
                FBGroups = m_FBBusiness.Groups
                ' Exactly one group is added to the existing m_PickedList, so a single user set
                ' just above is kept.
                If FBGroups.Count = 1 Then
                    If m_PickedList Is Nothing Then
                        m_PickedList = New PickList
                    End If
                    m_PickedList.Business = m_FBBusiness
                    m_PickedList.Groups = FBGroups
                ElseIf FBGroups.Count > 1 Then
                    FBGroups.Sort()
                End If
            End If

            ' Nothing matched: shows the message and marks the list as shown, so the timer does
            ' not try again.
            If FBUsers.Count = 0 AndAlso FBGroups.Count = 0 Then
                MessageBox.Show(My.Resources.Document_Viewer_String87,
                                My.Resources.Document_Viewer_String88,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                m_ListShown = True
            Else
                If HasOnlyOneUser() Then
                    'Dialog not needed if only one user
                    SkipPickList = True
                Else
                    ' Builds the list when there is more than one user, or at least one group. For
                    ' example, one user plus one group still shows the list.
                    If FBUsers IsNot Nothing AndAlso FBUsers.Count > 1 Then
                        FillListView()
                    ElseIf FBGroups IsNot Nothing AndAlso FBGroups.Count >= 1 Then
                        FillListView()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' True when the candidates come down to exactly one person. That is either one user and no
    ''' groups, or one group with no users whose visible, active members number exactly one. In the
    ''' second case the member is moved into FBUsers and FBGroups is cleared. For example, filter
    ''' "G5" where group 5 has one active member leaves PickedList with that user and no groups.
    ''' </summary>
    Public Function HasOnlyOneUser() As Boolean
        If (FBGroups.Count = 0 AndAlso FBUsers.Count = 1) Then
            Return True

        ElseIf (FBGroups.Count = 1 AndAlso FBUsers.Count = 0) Then
            'Check if this group has only one assigned user, if so, just use that user and skip the list
            FBGroups(0).Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
            FBGroups(0).Users.Filter.Active = FBEnumerations.UserActiveType.Active
            FBGroups(0).Users.Fill()
            If FBGroups(0).Users.Count = 1 Then
                ' The member is copied out before FBGroups.Clear, because clearing first would
                ' lose FBGroups(0).
                FBUsers.Add(FBGroups(0).Users(0))
                FBGroups.Clear()
                m_PickedList.Groups = FBGroups
                m_PickedList.Users = FBUsers
                Return True


            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Finds the saved selection with this name for the current task and parses its value in the
    ''' same "ID,GID" format as GetListOption. Users and groups are loaded into temporary
    ''' collections wired to the business, so FBUsers and FBGroups are not touched. Matching rows
    ''' are then checked by ID. Rows removed by the search box cannot be checked, and existing
    ''' checks are not cleared here.
    ''' </summary>
    Public Sub GetSavedSelection(ByVal selectionName As String)
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.PropertyKey = "FB_SavedPickLists"
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup1 = selectionName
        m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup2 = CStr(m_RouteStepTask.ID)
        m_FBBusiness.LoggedInUser.ExtendedProperties.Fill()

        Dim Selection As String = String.Empty

        ' Only the first matching property is used. If none matches, nothing is checked.
        If m_FBBusiness.LoggedInUser.ExtendedProperties.Count > 0 Then
            Selection = m_FBBusiness.LoggedInUser.ExtendedProperties(0).PropertyValue.ToString
        Else
            Exit Sub
        End If

        Dim UserIDs As New List(Of String)
        Dim GroupIDs As New List(Of String)

        Dim tempUsers As New UserCollection
        m_FBBusiness.WireCollection(tempUsers)
        Dim tempGroups As New GroupCollection
        m_FBBusiness.WireCollection(tempGroups)

        Dim ListOfUsersGroups() As String = Selection.Split(","c)
        For Each Item As String In ListOfUsersGroups
            If IsNumeric(Item) Then
                UserIDs.Add(Item)
            Else
                GroupIDs.Add(Item.TrimStart("G"c))
            End If
        Next

        If UserIDs.Count > 0 Then
            tempUsers.Filter.MultiIDs.AddRange(UserIDs)
            tempUsers.Filter.Hidden = FBEnumerations.UserVisibility.Visible
            tempUsers.Filter.Active = FBEnumerations.UserActiveType.Active
            tempUsers.Fill()
        End If

        If GroupIDs.Count > 0 Then
            tempGroups.Filter.MultiIDs.AddRange(GroupIDs)
            tempGroups.Fill()
        End If

        ' Compares every row with every loaded user or group; a row is checked when its Tag has
        ' the same ID.
        For Each Item As ListViewItem In lstUserGroupList.Items
            If TypeOf Item.Tag Is User Then
                For Each tempuser As User In tempUsers
                    If tempuser.ID = DirectCast(Item.Tag, User).ID Then
                        Item.Checked = True
                    End If
                Next
            ElseIf TypeOf Item.Tag Is Group Then
                For Each tempgroup As Group In tempGroups
                    If tempgroup.ID = DirectCast(Item.Tag, Group).ID Then
                        Item.Checked = True
                    End If
                Next
            End If
        Next

    End Sub


    Private Sub frmUserListPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' FBUsers and FBGroups here are locals that shadow the fields, so the dialog's candidate
    ''' collections are left unchanged.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim FBUsers As New UserCollection
        Dim FBGroups As New GroupCollection

        ' MoveWithList allows at most one checked row; checking none is rejected in every mode
        ' below.
        If m_RouteStepTask.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithList Then
            If lstUserGroupList.CheckedItems.Count > 1 Then
                MessageBox.Show(My.Resources.Document_Viewer_String127,
                                My.Resources.Document_Viewer_String86,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        If lstUserGroupList.CheckedItems.Count = 0 Then
            MessageBox.Show(My.Resources.Document_Viewer_String128,
                            My.Resources.Document_Viewer_String86)
            Exit Sub
        End If

        ' Each checked Tag is cast to User. If that cast throws, the Tag is treated as a Group.
        For Each u As ListViewItem In lstUserGroupList.CheckedItems
            If u.Tag IsNot Nothing Then
                Try
                    Dim TempUser As User = CType(u.Tag, User)
                    FBUsers.Add(TempUser)
                Catch ex As Exception
                    Dim TempGroup As Group = CType(u.Tag, Group)
                    FBGroups.Add(TempGroup)
                End Try

            End If
        Next

        m_PickedList.Business = FBBusiness
        m_PickedList.Users = FBUsers
        m_PickedList.Groups = FBGroups

        ' If a selection with the same name and task ID already exists, it is overwritten;
        ' otherwise a new property is added. GetSavedSelection later splits PropertyValue on
        ' commas into numeric user IDs and "G"-prefixed group IDs, so PickList.ToString must
        ' produce that format.
        If chkSaveSelection.Checked Then
            Using FBSaveSelectionForm As New frmSaveSelection
                If FBSaveSelectionForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.PropertyKey = "FB_SavedPickLists"
                    m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup1 = FBSaveSelectionForm.SelectionName
                    m_FBBusiness.LoggedInUser.ExtendedProperties.Filter.KeyGroup2 = m_RouteStepTask.ID.ToString
                    m_FBBusiness.LoggedInUser.ExtendedProperties.Fill()

                    With m_FBBusiness.LoggedInUser.ExtendedProperties
                        Dim TempProperty As ExtendedProperty
                        If .Count > 0 Then
                            TempProperty = .Item(0)
                        Else
                            TempProperty = .AddNew
                        End If
                        TempProperty.PropertyKey = "FB_SavedPickLists"
                        TempProperty.KeyGroup1 = FBSaveSelectionForm.SelectionName
                        TempProperty.KeyGroup2 = m_RouteStepTask.ID.ToString
                        TempProperty.PropertyValue = m_PickedList.ToString()
                        .Sync()
                    End With
                End If
            End Using
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' HasUserOrGroup is only set here, after at least one checked row was turned into a user
        ' or group.
        If (FBUsers.Count > 0 OrElse FBGroups.Count > 0) Then
            m_PickedList.HasUserOrGroup = True
        End If

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enabled in the Shown handler. Disabling it first makes it fire only once. The list loads
    ''' only if it was not built already, but saved selections are always refreshed.
    ''' </summary>
    Private Sub tmrLoadUsers_Tick(sender As Object, e As EventArgs) Handles tmrLoadUsers.Tick
        tmrLoadUsers.Enabled = False

        If Not m_ListShown Then
            GetListOption(m_PickListFilter)
        End If

        FillSavedSelection()
    End Sub

    ''' <summary>
    ''' Rebuilds the full list, then removes rows that do not match. Users match on Name or
    ''' DisplayName and groups on Name, as case-insensitive substrings. Checks made before typing
    ''' are lost, because FillListView clears every row.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        FillListView()
        If Not String.IsNullOrEmpty(txtSearch.Text) Then
            For Each u As ListViewItem In lstUserGroupList.Items
                If TypeOf u.Tag Is User Then
                    Dim tmpuser As User = CType(u.Tag, User)
                    If (tmpuser.Name.ToLower.Contains(txtSearch.Text.ToLower)) Or
                       (tmpuser.DisplayName.ToLower.Contains(txtSearch.Text.ToLower)) Then
                        Continue For
                    End If
                    u.Remove()
                End If
                If TypeOf u.Tag Is Group Then
                    Dim tmpgroup As Group = CType(u.Tag, Group)
                    If (tmpgroup.Name.ToLower.Contains(txtSearch.Text.ToLower)) Then
                        Continue For
                    End If
                    u.Remove()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Clears every check, then applies the chosen saved selection. The placeholder text also
    ''' reaches GetSavedSelection, which checks nothing unless a saved property has that name.
    ''' </summary>
    Private Sub cmbSavedSelections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSavedSelections.SelectedIndexChanged
        For Each u As ListViewItem In lstUserGroupList.Items
            u.Checked = False
        Next
        If cmbSavedSelections.SelectedItem IsNot Nothing AndAlso (Not String.IsNullOrEmpty(cmbSavedSelections.SelectedItem.ToString.ToUpper.Trim)) Then
            GetSavedSelection(cmbSavedSelections.SelectedItem.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the first loaded extended property whose name matches, ignoring case and surrounding
    ''' spaces, and whose KeyGroup2 is this task's ID, then syncs. Setting SelectedIndex to -1 fires
    ''' SelectedIndexChanged, which unchecks every row, and the combo is then reloaded.
    ''' </summary>
    Private Sub picDeleteSelections_Click(sender As Object, e As EventArgs) Handles picDeleteSelections.Click
        If cmbSavedSelections.SelectedItem IsNot Nothing AndAlso (Not String.IsNullOrEmpty(cmbSavedSelections.SelectedItem.ToString)) Then
            For Each ext As ExtendedProperty In m_FBBusiness.LoggedInUser.ExtendedProperties
                If (ext.KeyGroup1.ToString.ToUpper.Trim = cmbSavedSelections.SelectedItem.ToString.ToUpper.Trim) AndAlso (ext.KeyGroup2 = m_RouteStepTask.ID.ToString) Then
                    ext.Delete()
                    m_FBBusiness.LoggedInUser.ExtendedProperties.Sync()
                    Exit For
                End If
            Next
        End If
        cmbSavedSelections.SelectedIndex = -1
        FillSavedSelection()

    End Sub

    Private Sub frmUserListPicker_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Panel2.Visible = True
        ' Starts the one-shot load timer once the form is on screen.
        tmrLoadUsers.Enabled = True
        toolTipDelete.SetToolTip(picDeleteSelections, My.Resources.Route_Step_UserList_Delete)
    End Sub

    ''' <summary>
    ''' Clicking a row toggles its checkbox: selecting an unchecked row checks it, and selecting a
    ''' checked row unchecks it. Deselection events change nothing. While Shift is held nothing
    ''' changes, so range selection does not toggle checks.
    ''' </summary>
    Private Sub lstUserGroupList_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstUserGroupList.ItemSelectionChanged
        If Control.ModifierKeys = Keys.Shift Then

        Else
            If Not e.Item.Checked AndAlso e.Item.Selected Then
                e.Item.Checked = e.Item.Selected

                Exit Sub
            ElseIf e.Item.Checked AndAlso e.Item.Selected Then
                e.Item.Checked = Not e.Item.Selected
            Else

            End If
        End If
    End Sub
End Class
End Namespace
