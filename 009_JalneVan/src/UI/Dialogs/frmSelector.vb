Namespace UI.Forms

    ''' <summary>
    ''' Picks items of SourceControl; on OK, InCollection holds exactly the picked items (items are
    ''' matched by ID, so those already in InCollection start picked).
    ''' </summary>
    Public Class frmSelector
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Holds the Base objects themselves; each row shows the object's ToString text.
        ''' </summary>
        Private lstItems As New ListBox
        ''' <summary>
        ''' btnOK has no DialogResult. The form closes only when btnOK_Click sets DialogResult,
        ''' after InCollection has been updated.
        ''' </summary>
        Private WithEvents btnOK As New Button
        Private btnCancel As New Button

        ''' <summary>
        ''' SourceControl lists what may be picked. InCollection is changed in place on OK, so the
        ''' caller keeps its own reference to it.
        ''' </summary>
        Public Property SourceControl As BaseCollection
        Public Property InCollection As BaseCollection

        Public Sub New()
            Me.Text = "Selector"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.ClientSize = New Size(320, 360)
            lstItems.SetBounds(10, 10, 300, 304)
            lstItems.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            btnOK.SetBounds(154, 324, 75, 25)
            btnOK.Text = "OK"
            btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnCancel.SetBounds(235, 324, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {lstItems, btnOK, btnCancel})
        End Sub

        ''' <summary>
        ''' Sets SelectionMode before PopulateControl on purpose, because PopulateControl marks
        ''' items only under the mode in force.
        ''' </summary>
        Public Sub New(ByVal Source As BaseCollection, ByVal Selected As BaseCollection, ByVal Mode As SelectionMode)
            Me.New()
            SourceControl = Source
            InCollection = Selected
            SelectionMode = Mode
            PopulateControl()
        End Sub

        Public Property SelectionMode As SelectionMode
            Get
                Return lstItems.SelectionMode
            End Get
            Set(value As SelectionMode)
                lstItems.SelectionMode = value
            End Set
        End Property

        ''' <summary>
        ''' Lists SourceControl and marks the items already in InCollection.
        ''' </summary>
        Public Sub PopulateControl()
            ' Clearing first lets a second call, after SourceControl or InCollection changes,
            ' rebuild the list instead of appending to it.
            lstItems.Items.Clear()
            If SourceControl Is Nothing Then Return
            For Each Item As Base In SourceControl
                Dim Index As Integer = lstItems.Items.Add(Item)
                ' SetSelected throws under SelectionMode.None, hence the check. Under One, each
                ' SetSelected replaces the last, so only the last match stays picked.
                If FindByID(InCollection, Item) IsNot Nothing AndAlso lstItems.SelectionMode <> SelectionMode.None Then
                    lstItems.SetSelected(Index, True)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Matches by reference, or by an equal ID other than 0. A copy with ID 7 matches an item
        ''' with ID 7, but an item with ID 0 matches only itself.
        ''' </summary>
        Private Shared Function FindByID(ByVal Coll As BaseCollection, ByVal Item As Base) As Base
            If Coll Is Nothing Then Return Nothing
            For Each Other As Base In Coll
                If Other Is Item OrElse (Other.ID <> 0 AndAlso Other.ID = Item.ID) Then Return Other
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Adds each picked item that InCollection lacks and removes each unpicked one it has.
        ''' Members of InCollection that are not listed from SourceControl are left alone.
        ''' </summary>
        Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
            If InCollection IsNot Nothing Then
                For Each Item As Base In lstItems.Items
                    Dim Found As Base = FindByID(InCollection, Item)
                    If lstItems.SelectedItems.Contains(Item) Then
                        If Found Is Nothing Then InCollection.Add(Item)
                    ElseIf Found IsNot Nothing Then
                        ' Removes Found, not Item, because InCollection may hold a different
                        ' instance with the same ID.
                        InCollection.Remove(Found)
                    End If
                Next
            End If
            ' Cancel never reaches here, so InCollection is left untouched when the user cancels.
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
