' Hosts the settings pages of viewer plugins: each plugin passed to AddPlugin is listed under its
' category, and selecting it places the plugin itself, as a control, in the right panel. OK checks
' every plugin's settings before saving any of them, so a failed check saves nothing. DefaultItem,
' set before showing, chooses the row selected when the dialog first appears.
Imports JalneVan.Interfaces.Viewers

Public Class frmViewerOptions
    Private m_DefaultItem As iViewerSettings = Nothing
    ''' <summary>
    ''' When the dialog is shown this is matched by PluginName and Category, not by reference.
    ''' </summary>
    Public Property DefaultItem() As iViewerSettings
        Get
            Return Me.m_DefaultItem
        End Get
        Set(value As iViewerSettings)
            Me.m_DefaultItem = value
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        ' The whole check pass ends before any save; the first plugin that fails is selected,
        ' bringing up its page, and its error text is shown.
        For Each li As ListViewItem In Me.lstCategories.Items
            If TypeOf (li.Tag) Is iViewerSettings Then
                Dim t As iViewerSettings = DirectCast(li.Tag, iViewerSettings)
                Dim sError As String = String.Empty
                If t.VerifySettings(sError) = False Then
                    li.Selected = True
                    MessageBox.Show(sError, My.Resources.Forms_Viewer_Options_String1, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
        Next

        Dim liFailed As ListViewItem = Nothing
        ' Every plugin is saved even after one fails; only the first failure is remembered for
        ' selection.
        For Each li As ListViewItem In Me.lstCategories.Items
            If TypeOf (li.Tag) Is iViewerSettings Then
                Dim t As iViewerSettings = DirectCast(li.Tag, iViewerSettings)

                ' A failed save keeps the dialog open with the first failing plugin selected.
                If t.SaveSettings = False Then
                    'errors were encountered
                    If liFailed Is Nothing Then liFailed = li
                End If
            End If
        Next

        If liFailed IsNot Nothing Then
            liFailed.Selected = True
            MessageBox.Show("The settings could not be saved.", My.Resources.Forms_Viewer_Options_String1, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub AddPlugin(ByVal Plugin As iViewerSettings)
        ' Settings are loaded before the plugin is listed so its page opens with current values.
        Plugin.GetSettings()
        Dim i As New ListViewItem(Plugin.Category)
        i.Text = Plugin.PluginName
        ' Groups are keyed by category name, created once per category; later plugins of that
        ' category join the same group.
        If Me.lstCategories.Groups.Item(Plugin.Category) Is Nothing Then
            Me.lstCategories.Groups.Add(Plugin.Category, Plugin.Category)
        End If
        i.Group = Me.lstCategories.Groups(Plugin.Category)
        i.Tag = Plugin
        If Not Plugin.Image Is Nothing Then
            Try
                Me.ImageList1.Images.Add(CType(Plugin.Image, System.Drawing.Image))
                ' The new image is the last in the list, so its index is Count - 1; if adding
                ' throws, the item has no image.
                i.ImageIndex = Me.ImageList1.Images.Count - 1
            Catch Ex As Exception

            End Try
        End If
        Me.lstCategories.Items.Add(i)
    End Sub

    ''' <summary>
    ''' Runs once the AddPlugin calls have filled the list; selecting the row raises
    ''' SelectedIndexChanged, which shows its page.
    ''' </summary>
    Private Sub frmDocumentViewerOptions_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If Me.m_DefaultItem IsNot Nothing Then
            For Each li As ListViewItem In Me.lstCategories.Items
                If TypeOf (li.Tag) Is iViewerSettings Then
                    Dim t As iViewerSettings = DirectCast(li.Tag, iViewerSettings)
                    Dim sError As String = String.Empty
                    If t.PluginName = Me.m_DefaultItem.PluginName And t.Category = Me.m_DefaultItem.Category Then
                        li.Selected = True
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub lstCategories_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstCategories.SelectedIndexChanged
        ' The panel is cleared first so only one page shows at a time, and it stays empty when
        ' nothing is selected; DirectCast to Control throws for a plugin that isn't a control.
        Me.SplitContainer1.Panel2.Controls.Clear()
        If Me.lstCategories.SelectedItems.Count = 0 Then Exit Sub
        If TypeOf (Me.lstCategories.SelectedItems(0).Tag) Is iViewerSettings Then
            Dim vs As iViewerSettings = DirectCast(Me.lstCategories.SelectedItems(0).Tag, iViewerSettings)
            Me.SplitContainer1.Panel2.Controls.Add(DirectCast(vs, Control))
            Me.SplitContainer1.Panel2.Controls(0).Dock = DockStyle.Fill
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.lstCategories.Columns.Add("Name")
        ' One column with a hidden header, so the list shows only the plugin names.
        Me.lstCategories.Columns(0).Width = 175
        Me.lstCategories.HeaderStyle = ColumnHeaderStyle.None
    End Sub
End Class
