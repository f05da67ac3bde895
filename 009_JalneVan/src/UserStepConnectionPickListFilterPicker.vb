''' <summary>
''' Shows and edits the users and groups held in a pick-list filter for a routing rule context. The
''' constructor builds a PickList from the given filter string and the context's Business, then
''' fills two list boxes from it. The add buttons open a selector dialog over the project's groups,
''' or over those groups' active users, passing the filter's own collection as InCollection; on OK
''' the matching list box is rebuilt from that collection. The remove buttons flag matching entries
''' as Delete, then drop the selected items from both the list box and the collection.
''' </summary>
Public Class UserStepConnectionPickListFilterPicker

    Private m_Context As RoutingRuleContext
    Private m_PickListFilter As PickList

    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Property PickListFilter() As PickList
        Get
            Return m_PickListFilter
        End Get
        Set(ByVal value As PickList)
            m_PickListFilter = value
        End Set
    End Property

    Public Sub New(ByVal Context As RoutingRuleContext, ByVal PickListFilter As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Context = Context
        ' Context.Business is read here, so a Nothing context fails before any list is filled.
        m_PickListFilter = New PickList(PickListFilter, Context.Business)

        ' Runs only after m_PickListFilter is set, because it reads the filter through the
        ' PickListFilter property.
        PopulateSavedItemsListBoxes()

    End Sub

    Public Sub PopulateSavedItemsListBoxes()

        ' Unlike UpdatePickedUsers, this adds every entry without clearing, sorting or skipping
        ' Delete-flagged items, so calling it twice lists each entry twice.
        For Each User As User In Me.PickListFilter.Users
            Me.lstUsers.Items.Add(User)
        Next

        For Each Grp As Group In Me.PickListFilter.Groups
            Me.lstGroups.Items.Add(Grp)
        Next

    End Sub

    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUsers.Click

        Dim SelectionMode As SelectionMode = SelectionMode.MultiExtended
        Dim frmUser As New UI.Forms.frmSelector

        Dim AllUsers As New UserCollection

        Try

            ' Users are gathered group by group. A user in several groups is added once, because
            ' FindUser by UserID runs before Add: a user in groups A and B is added from A and
            ' skipped in B.
            Me.Context.Project.Groups.Fill()
            For Each Grp As Group In Me.Context.Project.Groups
                ' Each group's users are limited to active ones before its Fill call.
                Grp.Users.Filter.Active = FBEnumerations.UserActiveType.Active
                Grp.Users.Fill()
                For Each User As User In Grp.Users
                    If AllUsers.FindUser(User.UserID) Is Nothing Then AllUsers.Add(User)
                Next
            Next

        Catch ex As Exception

            ' Any failure while loading groups or users shows the message and returns without
            ' opening the dialog.
            MessageBox.Show(Me, ex.Message, "Selector", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End Try

        With frmUser
            .SourceControl = AllUsers
            .InCollection = Me.PickListFilter.Users
            .SelectionMode = SelectionMode
            .Text = "Selector"

            .PopulateControl()
            If .ShowDialog(Me) = DialogResult.OK Then

                ' The dialog was handed the filter's own Users collection, and this rebuild
                ' rereads that same collection.
                UpdatePickedUsers()

            End If
        End With

    End Sub

    Public Sub UpdatePickedUsers()

        Dim Restriction As String = ""

        Me.lstUsers.Items.Clear()

        ' Sorts by Name, then lists only users not flagged Delete and having a non-empty
        ' DisplayName.
        Me.PickListFilter.Users.Sort("Name")

        For Each User As User In Me.PickListFilter.Users.Items

            If User.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then

                If Not String.IsNullOrEmpty(User.DisplayName) Then

                    Me.lstUsers.Items.Add(User)

                End If

            End If

        Next

    End Sub

    Private Sub btnAddGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGroups.Click

        Dim SelectionMode As SelectionMode = SelectionMode.MultiExtended
        Dim frmGrp As New UI.Forms.frmSelector

        With frmGrp

            ' Groups are filled only when not yet filled, whereas the user picker always calls
            ' Fill.
            If Not Me.Context.Project.Groups.Filled Then Me.Context.Project.Groups.Fill()
            .SourceControl = Me.Context.Project.Groups
            .InCollection = Me.PickListFilter.Groups
            .SelectionMode = SelectionMode
            .Text = "Selector"

            .PopulateControl()
            If .ShowDialog(Me) = DialogResult.OK Then

                UpdatePickedGroups()

            End If
        End With

    End Sub

    Public Sub UpdatePickedGroups()

        Dim Restriction As String = ""

        Me.lstGroups.Items.Clear()

        Me.PickListFilter.Groups.Sort("Name")

        For Each Grp As Group In Me.PickListFilter.Groups.Items

            If Grp.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then

                ' Groups with an empty Name are left out of the list box.
                If Not String.IsNullOrEmpty(Grp.Name) Then

                    Me.lstGroups.Items.Add(Grp)

                End If

            End If

        Next

    End Sub

    Private Sub btnRemoveUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveUsers.Click

        Dim item As Object

        For Each User As User In Me.lstUsers.SelectedItems
            ' Each entry whose ID matches the selected user is flagged Delete. An exception on one
            ' entry is swallowed, so the loop moves on to the rest.
            For i As Integer = Me.PickListFilter.Users.Count - 1 To 0 Step -1
                Try
                    If User.ID = Me.PickListFilter.Users(i).ID Then
                        Me.PickListFilter.Users(i).SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                    End If
                Catch ex As Exception

                End Try
            Next
        Next

        ' Walks SelectedItems from the end, since removing an item from Items also drops it from
        ' SelectedItems. The item is captured first so that object can then be removed from the
        ' collection.
        For i As Integer = Me.lstUsers.SelectedItems.Count - 1 To 0 Step -1
            item = Me.lstUsers.SelectedItems(i)
            Me.lstUsers.Items.Remove(Me.lstUsers.SelectedItems(i))
            Me.PickListFilter.Users.Remove(item)
        Next

    End Sub

    Private Sub btnRemoveGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveGroups.Click

        Dim item As Object

        ' Same steps as the user remove: flag matching IDs as Delete, then remove the selected
        ' items from both places.
        For Each Grp As Group In Me.lstGroups.SelectedItems
            For i As Integer = Me.PickListFilter.Groups.Count - 1 To 0 Step -1
                Try
                    If Grp.ID = Me.PickListFilter.Groups(i).ID Then
                        Me.PickListFilter.Groups(i).SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                    End If
                Catch ex As Exception

                End Try
            Next
        Next

        For i As Integer = Me.lstGroups.SelectedItems.Count - 1 To 0 Step -1
            item = Me.lstGroups.SelectedItems(i)
            Me.lstGroups.Items.Remove(Me.lstGroups.SelectedItems(i))
            Me.PickListFilter.Groups.Remove(item)
        Next

    End Sub

End Class
