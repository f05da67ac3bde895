''' <summary>
''' Picks one type of routing-rule action from the list it is given. Each type is shown by the
''' ShortDescription and LongDescription of an instance; SelectedType is set on OK.
''' </summary>
Public Class frmARRActionSelect
    Inherits Form

    Public Property SelectedType As Type

    Friend WithEvents lvTypes As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Friend WithEvents pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}

    Public Sub New(ByVal Types As List(Of Type))
        Text = "Select Action"
        Size = New Size(560, 400)
        ShowInTaskbar = False
        lvTypes.Columns.Add("Name", 180)
        lvTypes.Columns.Add("Description", 340)
        lvTypes.SmallImageList = New ImageList
        For Each t As Type In Types
            Dim item As New ListViewItem(t.Name) With {.Tag = t}
            Try
                Dim o As IRoutingRulesBase = CType(Activator.CreateInstance(t), IRoutingRulesBase)
                item.Text = o.ShortDescription
                item.SubItems.Add(o.LongDescription)
                If o.Image16x16 IsNot Nothing Then
                    lvTypes.SmallImageList.Images.Add(o.Image16x16)
                    item.ImageIndex = lvTypes.SmallImageList.Images.Count - 1
                End If
            Catch ex As Exception
                ' A type that cannot describe itself is still offered under its class name.
            End Try
            lvTypes.Items.Add(item)
        Next
        btnOK.Location = New Point(ClientSize.Width - 170, 6)
        btnCancel.Location = New Point(ClientSize.Width - 85, 6)
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.Add(lvTypes)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lvTypes.DoubleClick
        If lvTypes.SelectedItems.Count = 0 Then Return
        SelectedType = CType(lvTypes.SelectedItems(0).Tag, Type)
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>
''' Picks one type of routing-rule condition, like frmARRActionSelect.
''' </summary>
Public Class frmARRConditionSelect
    Inherits frmARRActionSelect

    Public Sub New(ByVal Types As List(Of Type))
        MyBase.New(Types)
        Text = "Select Condition"
    End Sub
End Class
