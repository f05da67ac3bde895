Namespace Viewers

    ''' <summary>
    ''' Related documents panel (RelatedDocs_DocViewer): for a file, lists the files that the
    ''' project's document relationships (FBDOCRELATION extended properties) connect it to, one
    ''' group per relationship. Double-clicking a related file shows its first page in
    ''' DocumentViewer.
    ''' </summary>
    Public Class ucRelated
        Inherits UserControl

        ''' <summary>
        ''' The viewer that a double-click fills; while it is Nothing, double-clicks do nothing.
        ''' </summary>
        Public Property DocumentViewer As DocumentViewer
        Public Property File As File
        ''' <summary>
        ''' Each item's Tag holds the related File that the row stands for, which
        ''' lvRelated_DoubleClick reads back.
        ''' </summary>
        Private lvRelated As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

        Public Sub New()
            lvRelated.Columns.Add("Related", 220)
            lvRelated.Columns.Add("Project", 160)
            AddHandler lvRelated.DoubleClick, AddressOf lvRelated_DoubleClick
            Me.Controls.Add(lvRelated)
        End Sub

        ''' <summary>
        ''' The list and its groups are cleared first, so a call with any Nothing argument leaves
        ''' the panel empty rather than showing stale rows.
        ''' </summary>
        Public Sub loadRelated(ByVal Biz As Business.Standard, ByVal Project As Project, ByVal File As File)
            Me.File = File
            lvRelated.Items.Clear()
            lvRelated.Groups.Clear()
            If Biz Is Nothing OrElse Project Is Nothing OrElse File Is Nothing Then Exit Sub
            ' Narrows the project's extended properties to relationship entries before Fill loads
            ' them.
            Project.ExtendedProperties.Filter.PropertyKey = "FBDOCRELATION"
            Project.ExtendedProperties.Fill()
            For Each ep As ExtendedProperty In Project.ExtendedProperties
                ' Continuation chunks of a long relationship carry KeyGroup3.
                If Not String.IsNullOrEmpty(ep.KeyGroup3) Then Continue For
                ' Rebuilds the full serialized text by appending, in collection order, each
                ' SECONDARY chunk that shares the head's KeyGroup1 and KeyGroup2; for example, a
                ' head "AB" with chunks "CD" and "EF" gives "ABCDEF".
                Dim Value As String = ep.PropertyValue
                For Each Part As ExtendedProperty In Project.ExtendedProperties
                    If Part.KeyGroup3 = "SECONDARY" AndAlso Part.KeyGroup1 = ep.KeyGroup1 AndAlso Part.KeyGroup2 = ep.KeyGroup2 Then Value &= Part.PropertyValue
                Next
                Dim Connection As DocumentConnection = CType(FBFunctions.DeserializeFromString(Value, GetType(DocumentConnection)), DocumentConnection)
                ' A relationship whose text yields no DocumentConnection is skipped.
                If Connection Is Nothing Then Continue For
                ' The shared Biz.Projects collection is filtered by the related project's name for
                ' each relationship, and only its first match is used.
                Biz.Projects.Filter.Name = Connection.RelProject
                Biz.Projects.Fill()
                If Biz.Projects.Count = 0 Then Continue For
                Dim RelProject As Project = Biz.Projects(0)
                RelProject.Fields.Fill()
                ' Makes 21 slots, indexes 0 to 20, so a field's Number is its slot index; fields
                ' numbered above 20 are left out, and unused slots stay Nothing.
                Dim FieldSlots As New ArrayList
                For x As Integer = 0 To 20
                    FieldSlots.Add(Nothing)
                Next
                For Each Fld As Field In RelProject.Fields
                    If Fld.Number <= 20 Then FieldSlots(Fld.Number) = Fld
                Next
                ' A group is added for every relationship, even one that finds no related files.
                Dim Group As New ListViewGroup(Connection.RelName)
                lvRelated.Groups.Add(Group)
                For Each RelFile As File In CommonFunctions.findRelatedFC(Biz, File, RelProject, Connection, FieldSlots)
                    Dim Item As New ListViewItem(New String() {RelFile.KeyVisualValue, RelProject.Name}, Group)
                    Item.Tag = RelFile
                    lvRelated.Items.Add(Item)
                Next
            Next
        End Sub

        Private Sub lvRelated_DoubleClick(sender As Object, e As System.EventArgs)
            ' Needs a viewer and a selection; when several rows are selected, only the first one
            ' is opened.
            If DocumentViewer Is Nothing OrElse lvRelated.SelectedItems.Count = 0 Then Exit Sub
            Dim RelFile As File = CType(lvRelated.SelectedItems(0).Tag, File)
            RelFile.Documents.Fill()
            ' A related file with no documents opens nothing, and the viewer keeps its current
            ' document.
            If RelFile.Documents.Count = 0 Then Exit Sub
            DocumentViewer.Document = RelFile.Documents(0)
            DocumentViewer.ShowData()
        End Sub

    End Class

End Namespace
