Namespace UI.Forms

    ''' <summary>
    ''' Document relationships of a project (Project editor, Relationships tab): lists the
    ''' project's FBDOCRELATION extended properties and adds, edits or deletes them through
    ''' frmConnectionSettings.
    ''' </summary>
    Public Class frmConnections
        Inherits UserControl

        Public Property Project As JalneVan.Project
        ''' <summary>
        ''' Column 0 shows the relationship name and column 1 the related project. Each item's Tag
        ''' carries the data the buttons act on.
        ''' </summary>
        Private lvConnections As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        Private WithEvents btnAdd As New Button With {.Text = "Add"}
        Private WithEvents btnEdit As New Button With {.Text = "Edit"}
        Private WithEvents btnDelete As New Button With {.Text = "Delete"}

        Public Sub New()
            Me.Dock = DockStyle.Fill
            lvConnections.Columns.Add("Relationship", 260)
            lvConnections.Columns.Add("Related project", 200)
            Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
            Buttons.Controls.AddRange(New Control() {btnAdd, btnEdit, btnDelete})
            ' The Fill list is added before the bottom panel, so the panel docks first and the
            ' list takes the remaining space.
            Me.Controls.Add(lvConnections)
            Me.Controls.Add(Buttons)
        End Sub

        Private ReadOnly Property Biz As JalneVan.Business.Standard
            Get
                ' The business object is found by walking up from Project. The cast fails if that
                ' parent is not a Standard business object.
                Return CType(Project.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
            End Get
        End Property

        ''' <summary>
        ''' The primary entries (chunks of long relationships carry KeyGroup3 and are joined in).
        ''' </summary>
        Private Sub FillList()
            lvConnections.Items.Clear()
            If Project Is Nothing Then Exit Sub
            ' The filter is set before Fill, so the collection is reloaded with only the
            ' FBDOCRELATION properties.
            Project.ExtendedProperties.Filter = New JalneVan.Filter.ExtendedPropertyFilter
            Project.ExtendedProperties.Filter.PropertyKey = "FBDOCRELATION"
            Project.ExtendedProperties.Fill()
            For Each ep As ExtendedProperty In Project.ExtendedProperties
                ' Entries with any KeyGroup3 are chunks and are skipped here. A primary's full
                ' text is its own value followed by every SECONDARY chunk with the same KeyGroup1
                ' and KeyGroup2, in collection order. For example, "<A" and "B>" join into "<AB>".
                If Not String.IsNullOrEmpty(ep.KeyGroup3) Then Continue For
                Dim Value As String = ep.PropertyValue
                For Each Part As ExtendedProperty In Project.ExtendedProperties
                    If Part.KeyGroup3 = "SECONDARY" AndAlso Part.KeyGroup1 = ep.KeyGroup1 AndAlso Part.KeyGroup2 = ep.KeyGroup2 Then Value &= Part.PropertyValue
                Next
                Dim DC As DocumentConnection = TryCast(FBFunctions.DeserializeFromString(Value, GetType(DocumentConnection)), DocumentConnection)
                ' Values that don't deserialize into a DocumentConnection are skipped without any
                ' message.
                If DC Is Nothing Then Continue For
                Dim Item As New ListViewItem(New String() {DC.RelName, DC.RelProject})
                ' Index 0 holds the primary property and index 1 the parsed connection. btnEdit
                ' and btnDelete read them by these positions.
                Item.Tag = New Object() {ep, DC}
                lvConnections.Items.Add(Item)
            Next
        End Sub

        Private Sub frmConnections_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            FillList()
        End Sub

        ''' <summary>
        ''' Returns Nothing when the dialog is cancelled. With no connection passed in, the dialog's
        ''' own default is what gets edited.
        ''' </summary>
        Private Function Edit(ByVal DC As DocumentConnection) As DocumentConnection
            Using Dlg As New frmConnectionSettings
                Dlg.Project = Project
                Dlg.Biz = Biz
                If DC IsNot Nothing Then Dlg.DocConnection = DC
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
                Return Dlg.DocConnection
            End Using
        End Function

        Private Sub btnAdd_Click(sender As Object, e As System.EventArgs) Handles btnAdd.Click
            Dim DC As DocumentConnection = Edit(Nothing)
            If DC Is Nothing Then Exit Sub
            Dim ep As New ExtendedProperty
            ' Storing the new property is left to createRelationEP. The list is then refilled from
            ' the stored properties.
            CommonFunctions.createRelationEP(DC, ep, Project, DC.RelName)
            FillList()
        End Sub

        Private Sub btnEdit_Click(sender As Object, e As System.EventArgs) Handles btnEdit.Click
            If lvConnections.SelectedItems.Count = 0 Then Exit Sub
            Dim Pair() As Object = CType(lvConnections.SelectedItems(0).Tag, Object())
            Dim DC As DocumentConnection = Edit(CType(Pair(1), DocumentConnection))
            If DC Is Nothing Then Exit Sub
            ' editRelationEP receives the primary property from the item's Tag, together with the
            ' edited connection.
            CommonFunctions.editRelationEP(DC, CType(Pair(0), ExtendedProperty), Project, DC.RelName)
            FillList()
        End Sub

        Private Sub btnDelete_Click(sender As Object, e As System.EventArgs) Handles btnDelete.Click
            If lvConnections.SelectedItems.Count = 0 Then Exit Sub
            Dim ep As ExtendedProperty = CType(CType(lvConnections.SelectedItems(0).Tag, Object())(0), ExtendedProperty)
            If MessageBox.Show("Delete the relationship """ & lvConnections.SelectedItems(0).Text & """?", "Relationships", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' Every loaded property with the same KeyGroup1 and KeyGroup2 is marked for deletion,
            ' so the primary and its chunks go together in one Sync.
            For Each Part As ExtendedProperty In Project.ExtendedProperties
                If Part.KeyGroup1 = ep.KeyGroup1 AndAlso Part.KeyGroup2 = ep.KeyGroup2 Then Part.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
            Next
            Project.ExtendedProperties.Sync()
            FillList()
        End Sub

    End Class

End Namespace
