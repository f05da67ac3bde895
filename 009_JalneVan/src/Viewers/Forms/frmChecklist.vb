' A dialog lists each checklist definition of a project with a checkbox, ticking the rows whose
' CheckCode already has an item in the file's checklist. On OK, a ticked row with no matching item
' adds a new item stamped with the current time. An unticked row that has an item gets that item
' flagged for deletion. Project and File must be set before the form loads. Cancel leaves the
' file's checklist unchanged.
Namespace Viewers.Forms
Friend Class frmChecklist

    ''' <summary>
    ''' Load dereferences both fields without a null check, so the caller must assign them first.
    ''' </summary>
    Public Project As Project
    Public File As File

    Private Sub frmChecklist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListView1.Columns.Clear()

        Dim ImageColumn As New ColumnHeader(My.Resources.Forms_Checklist_String1)
        ImageColumn.Text = My.Resources.Forms_Checklist_String1
        ImageColumn.Width = 60
        ListView1.Columns.Add(ImageColumn)

        Dim ID As New ColumnHeader(My.Resources.Forms_Checklist_String2)
        ID.Text = My.Resources.Forms_Checklist_String2
        ' Provisional width taken from the list itself, so a 500-pixel list starts this column at
        ' 400.
        ID.Width = ListView1.Width - 100
        ListView1.Columns.Add(ID)

        ListView1.Items.Clear()

        ' The project's definitions are filled only when not yet filled, while the file's
        ' checklist is filled on every load.
        If Me.Project.Checklist.Filled = False Then
            Me.Project.Checklist.Fill()
        End If
        Me.File.Checklist.Fill()

        For Each CheckItem As ChecklistDef In Me.Project.Checklist

            Dim NewItem As New ListViewItem(CheckItem.CheckCode)
            NewItem.SubItems.Add(CheckItem.Description)

            ' The definition rides in Tag so the OK handler can map each row back to its
            ' CheckCode.
            NewItem.Tag = CheckItem

            If Me.File.Checklist.FindChecklistItem(CheckItem.CheckCode) Is Nothing = False Then
                NewItem.Checked = True
            End If

            ListView1.Items.Add(NewItem)

        Next

        ' Replaces the provisional width set above with the width of the widest description; the
        ' provisional width stays the least, so the header shows even when the list is empty.
        Dim MinWidth As Integer = ID.Width
        ID.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        If ID.Width < MinWidth Then ID.Width = MinWidth

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        For Each myitem As ListViewItem In Me.ListView1.Items

            If TypeOf myitem.Tag Is ChecklistDef Then

                Dim ChklistDef As ChecklistDef = DirectCast(myitem.Tag, ChecklistDef)

                If myitem.Checked = True Then

                    Dim ChecklistItem As ChecklistItem = Me.File.Checklist.FindChecklistItem(ChklistDef.CheckCode)

                    ' An item is added only when none exists, so an item that was already ticked
                    ' keeps its original DateCompleted.
                    If ChecklistItem Is Nothing = True Then

                        ChecklistItem = New ChecklistItem()
                        ChecklistItem.CheckCode = ChklistDef.CheckCode
                        ChecklistItem.DateCompleted = DateTime.Now

                        Me.File.Checklist.Add(ChecklistItem)

                    End If

                Else

                    Dim ChecklistItem As ChecklistItem = Me.File.Checklist.FindChecklistItem(ChklistDef.CheckCode)

                    If ChecklistItem Is Nothing = False Then

                        ' Unticking does not remove the item from the collection; it stays there
                        ' with its SyncFlag set to Delete.
                        ChecklistItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete

                    End If

                End If


            End If

        Next

        ' The changes already sit in File.Checklist when the dialog returns OK; nothing here saves
        ' them.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
End Namespace
