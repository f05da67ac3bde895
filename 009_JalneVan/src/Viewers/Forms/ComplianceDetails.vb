Namespace Viewers.Forms

    ''' <summary>
    ''' Compliance details of a page: lock, signature and archive state, and the records it is
    ''' declared in (status and destruction dates).
    ''' </summary>
    Public Class ComplianceDetails
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' When this is left Nothing, the Load handler stops after the five fixed rows and no
        ''' records are looked up.
        ''' </summary>
        Public Property FBBusiness As Business.BaseBusiness
        Public Property DocumentID As Long
        ''' <summary>
        ''' Only compared against zero: any nonzero value shows "Locked" as "Yes".
        ''' </summary>
        Public Property LockedBy As Long
        Public Property Signed As Boolean
        Public Property ArchiveID As Long
        Public Property Project As Project
        Public Property PageName As String = String.Empty
        Public Property DocNode As TreeNode
        Public Property SiteURL As String = String.Empty
        Public Property Connection As String = String.Empty
        Public Property AppliedGroup As Group

        Private lvDetails As New ListView
        Private btnOK As New Button

        Public Sub New()
            Me.Text = "Compliance Details"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.ClientSize = New Size(460, 320)
            ' The list sits 10 pixels from the top and left and is 440 by 266. The button's top,
            ' 286, is 10 + 266 + 10. Its right edge, 375 + 75 = 450, lines up with the list's
            ' right edge. The anchors keep these margins when the form is resized.
            lvDetails.SetBounds(10, 10, 440, 266)
            lvDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            lvDetails.View = View.Details
            lvDetails.Columns.Add("Item", 160)
            lvDetails.Columns.Add("Value", 260)
            btnOK.SetBounds(375, 286, 75, 25)
            btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnOK.Text = "OK"
            ' With this button as AcceptButton, pressing Enter or clicking OK closes a form opened
            ' with ShowDialog and returns OK.
            btnOK.DialogResult = DialogResult.OK
            Me.AcceptButton = btnOK
            Me.Controls.AddRange(New Control() {lvDetails, btnOK})
        End Sub

        Private Sub AddRow(ByVal Item As String, ByVal Value As String)
            lvDetails.Items.Add(New ListViewItem(New String() {Item, Value}))
        End Sub

        ''' <summary>
        ''' Rows are added in a fixed order: the five page rows first, then one row per record, each
        ''' followed by its destruction date when it has one. The properties must be set before the
        ''' form loads, because they are read only here.
        ''' </summary>
        Private Sub ComplianceDetails_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            AddRow("Page", PageName)
            AddRow("Document ID", DocumentID.ToString)
            AddRow("Locked", If(LockedBy <> 0, "Yes", "No"))
            AddRow("Signed", If(Signed, "Yes", "No"))
            AddRow("Archive ID", ArchiveID.ToString)
            If FBBusiness Is Nothing Then Exit Sub
            Dim Records As New RecordCollection
            FBBusiness.WireCollection(Records)
            ' The filter gets a list holding this single document ID, so only records that declare
            ' this page are filled.
            Records.Filter.MultiDocumentID = New ArrayList From {DocumentID}
            Try
                Records.Fill()
            Catch ex As Exception
                AddRow("Records", ex.Message)
                Exit Sub
            End Try
            ' No records gives a single "Not declared" row, and the loop below then adds nothing.
            If Records.Count = 0 Then AddRow("Record", "Not declared")
            For Each Rec As Record In Records
                AddRow("Record " & Rec.RecordID.ToString, Rec.Status.ToString)
                ' Date.MinValue counts as "no destruction date". For example, a record with ID 12
                ' and a date gives two rows: "Record 12" with its status, then "Destruction date".
                If Rec.DestructionDate <> Date.MinValue Then AddRow("Destruction date", Rec.DestructionDate.ToShortDateString)
            Next
        End Sub

    End Class

End Namespace
