' Edits one server group and its server membership in a form built on BaseControl. InitData must
' run first: it binds or creates the group object and reads the logged-in user from MyBiz, so
' MyBiz has to be set before that. Add and remove work on the group's Servers collection through
' each entry's SyncFlag, and refreshServerList rebuilds the list box from that collection while
' hiding entries flagged Delete. FBObjectUpdate checks the name and then hands the save to the
' base class.
Namespace UI.Forms
Public Class ServerGroup
    Inherits BaseControl

    ''' <summary>
    ''' Group being edited. It is set only in InitData, which every handler depends on.
    ''' </summary>
    Private MyControl As JalneVan.ServerGroup
    Private m_Biz As Business.Standard
    Public Property MyBiz() As Business.Standard
        Get
            Return m_Biz
        End Get
        Set(ByVal value As Business.Standard)
            m_Biz = value
        End Set
    End Property
    Private Property m_Username As String = String.Empty
    Public Property UserName As String
        Get
            Return m_Username
        End Get
        Set(ByVal value As String)
            m_Username = value
        End Set
    End Property

    ''' <summary>
    ''' Reuses the existing m_FBObject cast to a server group, or creates a new group and stores it
    ''' in both fields.
    ''' </summary>
    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.ServerGroup
            m_FBObject = MyControl
        Else
            MyControl = CType(m_FBObject, JalneVan.ServerGroup)
        End If

        m_CaptionTitle = My.Resources.ServerGroup_String1
        Dim strUser As String = m_Biz.LoggedInUser.ToString
        ' The match ignores case. For other users the buttons are hidden only when the group runs
        ' OnDemand; otherwise they keep their designer visibility.
        If strUser.ToUpper.Equals("ESUSER") Then
            Me.btnAdd.Visible = True
            Me.btnRemove.Visible = True
        Else
            If MyControl.RunAt = FBEnumerations.ServerGroupRunAt.OnDemand Then
                Me.btnAdd.Visible = False
                Me.btnRemove.Visible = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads the base properties first, then rebuilds the server list from the group's Servers.
    ''' </summary>
    Protected Overrides Sub GetProperties()
        Dim Temp As JalneVan.ServerGroup = MyControl
        MyBase.GetProperties()
        Temp = Nothing
        refreshServerList()

    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult

        ' A name that is empty after trimming is rejected before any other check.
        If Me.ServerGroupName.Text.Trim.Length = 0 Then
            HandleError(Me.ServerGroupName, My.Resources.Group_String2)
            Return DialogResult.Cancel
        End If

        ' The reserved name is checked only while the field is editable. The check trims and
        ' ignores case, so " default server group " is also refused.
        If Me.ServerGroupName.Enabled Then
            If Me.ServerGroupName.Text.Trim.ToUpper = "DEFAULT SERVER GROUP" Then
                HandleError(Me.ServerGroupName, My.Resources.Group_String4)
                Return DialogResult.Cancel
            End If
        End If
        ' Clears any earlier error mark, so only a failure in the base update can still cancel.
        ErrorProvider1.SetError(Me.ServerGroupName, String.Empty)
        ' Errors from the base update are reported, and Cancel is returned.
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError("Automation Server Group", ex)
            Return DialogResult.Cancel
        End Try
        Return DialogResult.OK

    End Function
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim SvrColl As New CollSelectionDialog
        SvrColl.Text = "Servers"
        For Each item As JalneVan.Server In m_Biz.Servers
            ' A server counts as already in the group only through a matching ServerID entry not
            ' flagged Delete. Servers removed in this session are offered again.
            Dim InGroup As Boolean = False
            For Each mySvr As JalneVan.Server In MyControl.Servers
                If mySvr.ServerID = item.ServerID AndAlso Not mySvr.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete Then
                    InGroup = True

                    Exit For
                End If
            Next
            If Not InGroup Then
                SvrColl.ListBox1.Items.Add(item)
            End If
        Next
        If SvrColl.ShowDialog() = DialogResult.OK Then
            For Each SelectedServer As JalneVan.Server In SvrColl.ListBox1.SelectedItems
                ' reference the default group and update so that once the update servers collection we won't pick up any 
                ' 3 flags from the defaults
                SelectedServer.ServerGroups.Fill()

                ' Applies only when the server's sole group has ID 1. On Yes, its entry there is
                ' flagged Delete and synced now at click time, whether or not this form is later
                ' saved.
                If SelectedServer.ServerGroups.Count = 1 AndAlso
                    SelectedServer.ServerGroups(0).ServerGroupID = 1 Then
                    If MessageBox.Show(String.Format("Do you want to remove {0} from the Default Server Group?", SelectedServer.Name), "Server",
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        SelectedServer.ServerGroups(0).Servers.Fill()
                        Dim defaultserver As JalneVan.Server = SelectedServer.ServerGroups(0).Servers.FindServer(SelectedServer.ID)
                        defaultserver.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                        SelectedServer.ServerGroups(0).Servers.Sync()
                    End If
                End If

                ' Looks for an entry for the same ServerID that is not flagged Delete. If one is
                ' found, its flag is reset to None; otherwise the selected server is appended.
                Dim ForServerSyncFlag As JalneVan.Server = Nothing
                For Each GroupServer As JalneVan.Server In MyControl.Servers
                    If GroupServer.ServerID = SelectedServer.ServerID AndAlso
                        Not GroupServer.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete Then
                        ForServerSyncFlag = GroupServer
                        Exit For
                    End If

                Next
                If ForServerSyncFlag IsNot Nothing Then
                    ForServerSyncFlag.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None
                Else
                    MyControl.Servers.Add(SelectedServer)
                End If

            Next
            refreshServerList()
        End If

    End Sub
    ''' <summary>
    ''' With nothing selected it does nothing. Otherwise the server is flagged Delete rather than
    ''' taken out of the collection, so the group keeps the entry and the list simply hides it.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim ar As JalneVan.Server = ServerListBox.SelectedItem
        If ar Is Nothing Then Exit Sub
        ar.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
        ServerListBox.Items.Remove(ar)
        refreshServerList()
    End Sub
    ''' <summary>
    ''' Each call rebuilds the list from scratch, skipping every entry flagged Delete.
    ''' </summary>
    Private Sub refreshServerList()
        ServerListBox.Items.Clear()
        For Each item As JalneVan.Server In MyControl.Servers
            If Not item.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete Then
                ServerListBox.Items.Add(item)
            End If
        Next

    End Sub


    Private Sub ServerGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = ServerGroupName
        ' Starting the selection at the text's end puts the caret after the last character with
        ' nothing selected.
        ServerGroupName.Select(ServerGroupName.TextLength, ServerGroupName.TextLength)
    End Sub

End Class
End Namespace
