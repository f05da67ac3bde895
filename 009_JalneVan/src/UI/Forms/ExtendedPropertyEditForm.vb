' Lets the user list, add, edit, remove, import and export the extended properties of the object
' held in FBBase. When the form is shown, LoadItems fills the list from the owner's collection,
' and every change reloads the list through LoadItems. Add and edit both go through EditXP, which
' copies a property into the detail dialog and back again on OK. Remove only flags an item, and
' LoadItems hides flagged items. Import appends deserialized items to the owner, while export
' writes clones of the selected items to a file.
Imports JalneVan.Core.Models
Imports JalneVan.Core.Models.Enums
Imports JalneVan.ProjectLink

Namespace UI.Forms
Public Class ExtendedPropertyEditForm

    ''' <summary>
    ''' The owner is typed as Object, so ExtendedProperties, ID and ObjectType are looked up on it
    ''' at run time by late binding.
    ''' </summary>
    Private m_FBBase As Object

    Public Property FBBase() As Object
        Get
            Return m_FBBase
        End Get
        Set(ByVal Value As Object)
            m_FBBase = Value
        End Set
    End Property


    ''' <summary>
    ''' The list is filled only when an owner has been set, and the empty key passed here makes no
    ''' item match, so no item is selected.
    ''' </summary>
    Private Sub ExtendedPropertyEditForm_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        Me.Text = My.Resources.Resources.Ext_Prop_String4
        If Me.m_FBBase IsNot Nothing Then LoadItems(String.Empty)

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the owner's collection, leaving out items flagged DeletedDetached. It
    ''' then selects each item whose key equals SelectedKey and scrolls that item into view.
    ''' </summary>
    Private Sub LoadItems(ByVal SelectedKey As String)

        Dim XP As ExtendedProperty

        Me.lstExtProps.Items.Clear()

        For Each XP In Me.m_FBBase.ExtendedProperties
            If XP.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.DeletedDetached Then
                Me.lstExtProps.Items.Add(XP)
            End If
        Next XP

        Dim iCount As Integer = Me.lstExtProps.Items.Count - 1
        For i As Integer = 0 To iCount
            XP = DirectCast(Me.lstExtProps.Items(i), ExtendedProperty)
            If XP.PropertyKey = SelectedKey Then

                Me.lstExtProps.SelectedIndex = i

                ' The list is assumed to show 19 rows. If TopIndex is 5 and the match is at row
                ' 30, then 30 >= 24, so TopIndex becomes 30 - 19 + 1 = 12 and row 30 is the last
                ' visible row. A match at row 2 sets TopIndex to 2.
                Dim Lines As Long = 19

                If i < Me.lstExtProps.TopIndex Then
                    Me.lstExtProps.TopIndex = i
                ElseIf i >= Me.lstExtProps.TopIndex + Lines Then
                    Me.lstExtProps.TopIndex = i - (Lines) + 1
                End If

            End If
        Next i

    End Sub

    ''' <summary>
    ''' AddNew gets the new item from the owner's collection. The item is stamped with the owner's
    ''' ID and type before it goes through the same dialog as an existing item.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim XP As ExtendedProperty

        XP = DirectCast(Me.m_FBBase.ExtendedProperties.AddNew, ExtendedProperty)
        XP.OwnerID = m_FBBase.ID
        XP.OwnerType = m_FBBase.ObjectType
        EditXP(XP)

    End Sub

    ''' <summary>
    ''' Fills the detail dialog from XP and writes the fields back only on OK, so Cancel leaves XP
    ''' unchanged. Any exception, including a bad reference ID, is shown in a message box and not
    ''' thrown on to the caller.
    ''' </summary>
    Private Sub EditXP(ByVal XP As ExtendedProperty)
        Try
            Using Dlg As New ExtendedPropertyEditFormDetail
            Dlg.XP = XP
            Dlg.txtPropertyKey.Text = XP.PropertyKey
            Dlg.txtPropertyValue.Text = XP.PropertyValue
            Dlg.txtReferenceObjectID.Text = XP.ReferenceObjectID.ToString
            ' The combo's item order is treated as the numeric value of ReferenceObjectType, both
            ' here and when the value is read back. If the value has no matching item, setting
            ' SelectedIndex throws into the Catch.
            Dlg.cboReferenceObjectType.SelectedIndex = XP.ReferenceObjectType
            Dlg.txtKeyGroup1.Text = XP.KeyGroup1
            Dlg.txtKeyGroup2.Text = XP.KeyGroup2
            Dlg.txtKeyGroup3.Text = XP.KeyGroup3
            Dlg.txtKeyGroup4.Text = XP.KeyGroup4
            Dlg.txtKeyGroup5.Text = XP.KeyGroup5
            Dlg.txtKeyGroup6.Text = XP.KeyGroup6
            Dlg.txtKeyGroup7.Text = XP.KeyGroup7
            Dlg.txtKeyGroup8.Text = XP.KeyGroup8
            Dlg.txtKeyGroup9.Text = XP.KeyGroup9
            Dlg.txtKeyGroup10.Text = XP.KeyGroup10


            If Dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A non-numeric ID throws into the Catch below before any field has been
                ' written, so the property keeps all its old values.
                Dim RefID As Long = Long.Parse(Dlg.txtReferenceObjectID.Text)
                XP.PropertyKey = Dlg.txtPropertyKey.Text
                XP.PropertyValue = Dlg.txtPropertyValue.Text
                XP.ReferenceObjectID = RefID
                XP.ReferenceObjectType = Dlg.cboReferenceObjectType.SelectedIndex
                XP.KeyGroup1 = Dlg.txtKeyGroup1.Text
                XP.KeyGroup2 = Dlg.txtKeyGroup2.Text
                XP.KeyGroup3 = Dlg.txtKeyGroup3.Text
                XP.KeyGroup4 = Dlg.txtKeyGroup4.Text
                XP.KeyGroup5 = Dlg.txtKeyGroup5.Text
                XP.KeyGroup6 = Dlg.txtKeyGroup6.Text
                XP.KeyGroup7 = Dlg.txtKeyGroup7.Text
                XP.KeyGroup8 = Dlg.txtKeyGroup8.Text
                XP.KeyGroup9 = Dlg.txtKeyGroup9.Text
                XP.KeyGroup10 = Dlg.txtKeyGroup10.Text

                ' Reloading with the edited key re-selects the item and scrolls it into view, even
                ' when the key has just been changed.
                LoadItems(XP.PropertyKey)
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no item is selected. The selected list item is the same object as the one
    ''' in the owner's collection, so editing it changes the owner directly.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Try
            If Me.lstExtProps.SelectedIndex >= 0 Then
                Dim XP As ExtendedProperty = DirectCast(Me.lstExtProps.Items(Me.lstExtProps.SelectedIndex), ExtendedProperty)
                EditXP(XP)
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation before it removes anything. The item stays in the owner's collection
    ''' with the DeletedDetached flag, and because LoadItems skips that flag, the item stays hidden
    ''' after later reloads.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Try
            If Me.lstExtProps.SelectedIndex >= 0 Then
                If MessageBox.Show(My.Resources.Resources.Ext_Prop_String7, My.Resources.Resources.Ext_Prop_String4, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim XP As ExtendedProperty = DirectCast(Me.lstExtProps.Items(Me.lstExtProps.SelectedIndex), ExtendedProperty)
                    ' XP is read before RemoveAt, because after the removal SelectedIndex no
                    ' longer points at the same item.
                    Me.lstExtProps.Items.RemoveAt(Me.lstExtProps.SelectedIndex)
                    XP.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeletedDetached
                End If
            Else
                MessageBox.Show(My.Resources.Resources.Ext_Prop_String8, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a property file picked by the user and appends its items to the owner, then reloads
    ''' the list with nothing selected.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim fdlg As OpenFileDialog

        Try

            fdlg = New OpenFileDialog
            fdlg.Multiselect = False
            fdlg.Filter = "Extended Properties Files(*.fbxp)|*.fbxp|All Files(*.*)|*.*"

            If fdlg.ShowDialog = DialogResult.OK Then
                Try
                    ' The form is disabled while the work runs, and the Finally block turns it
                    ' back on and resets the cursor even when the work fails.
                    Cursor = Cursors.WaitCursor
                    Me.Enabled = False
                    Dim XPCol As New ExtendedPropertyCollection
                    ' The new collection is created only so that its type can be passed to
                    ' Deserialize, and the call's result then replaces it.
                    XPCol = DirectCast(FBFunctions.Deserialize(fdlg.FileName, XPCol.GetType), ExtendedPropertyCollection)
                    For Each XP As ExtendedProperty In XPCol
                        ' Imported items are re-owned by the current object, so a file saved from
                        ' one object can be attached to another. They are appended, not merged, so
                        ' a key that already exists can appear twice.
                        XP.OwnerID = m_FBBase.ID
                        XP.OwnerType = m_FBBase.ObjectType
                        m_FBBase.ExtendedProperties.Add(XP)
                    Next XP
                    LoadItems(String.Empty)
                    MessageBox.Show(My.Resources.Resources.Ext_Prop_String10, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    Me.Enabled = True
                    Cursor = Cursors.Default
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Exports only the selected items. When nothing is selected, the same message as Remove is
    ''' shown.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        Dim Dlg As SaveFileDialog

        Try

            If Me.lstExtProps.SelectedIndices.Count > 0 Then
                Dlg = New SaveFileDialog
                Dlg.Filter = "Extended Properties Files(*.fbxp)|*.fbxp|All Files(*.*)|*.*"
                If Dlg.ShowDialog = DialogResult.OK Then
                    Try
                        Cursor = Cursors.WaitCursor
                        Me.Enabled = False
                        Dim XPCol As New ExtendedPropertyCollection
                        Dim Xml As String
                        For i As Integer = 0 To Me.lstExtProps.SelectedIndices.Count - 1
                            Dim XP As ExtendedProperty = DirectCast(Me.lstExtProps.Items(Me.lstExtProps.SelectedIndices(i)), ExtendedProperty)
                            ' Clones are put in the export collection, so the serializer works on
                            ' copies and not on the owner's live items.
                            XPCol.Add(XP.Clone)
                        Next i
                        Xml = FBFunctions.SerializeToString(XPCol)
                        Xml = FBFunctions.SerializeToString(XPCol)
                        ' The serialized text is written straight to the chosen path, and any file
                        ' that is already there is replaced.
                        System.IO.File.WriteAllText(Dlg.FileName, Xml)
                        MessageBox.Show(My.Resources.Resources.Ext_Prop_String9, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        Me.Enabled = True
                        Cursor = Cursors.Default
                    End Try
                End If
            Else
                MessageBox.Show(My.Resources.Resources.Ext_Prop_String8, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.Resources.Ext_Prop_String3 & " - " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
End Namespace
