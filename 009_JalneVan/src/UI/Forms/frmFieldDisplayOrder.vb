' Lets the user reorder a field collection's display order in a list box, working on cloned fields
' so the caller's collection changes only on OK. PopulateListView re-sorts the working copy,
' renumbers Order from 1 and rebuilds the list plus an index map. The Up and Down buttons swap
' Order between adjacent listed fields and then repopulate. OK copies each Order back by field
' Number and re-sorts the original.
Namespace UI.Forms
Public Class frmFieldDisplayOrder
    ''' <summary>
    ''' Working copy of cloned fields that the buttons edit; m_FieldsSave is the caller's
    ''' collection, written only in btnOK_Click.
    ''' </summary>
    Private m_Fields As FieldCollection
    Private m_FieldsSave As FieldCollection
    ''' <summary>
    ''' Maps each list row to the field's index in m_Fields, because unnamed fields get no row.
    ''' </summary>
    Private m_ListMap As New System.Collections.Generic.List(Of Integer)
    Public Sub New(ByVal Fields As FieldCollection)
        m_FieldsSave = Fields
        m_Fields = New FieldCollection
        For Each oField As Field In Fields
            m_Fields.Add(oField.Clone)
        Next
        InitializeComponent()
    End Sub
    Private Sub frmFieldDisplayOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateListView()
    End Sub
    Private Sub PopulateListView()
        ListBox1.Items.Clear()
        m_ListMap.Clear()
        m_Fields.Sort("Order,Number")
        ' After this, Order equals position plus one, so Order - 1 below is a valid index into
        ' m_Fields.
        ReorderFields()
        For Each oField As Field In m_Fields
            ' For example, with A(1), unnamed B(2) and C(3), the list shows A and C and the map is
            ' [0, 2].
            If oField.Name <> String.Empty Then
                ListBox1.Items.Add(oField.Name)
                m_ListMap.Add(oField.Order - 1)
            End If
        Next
    End Sub
    Private Sub ReorderFields()
        For i As Integer = 0 To m_Fields.Count - 1
            m_Fields.Item(i).Order = i + 1
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each oField As Field In m_Fields
            Dim oTarget As Field = Nothing
            Try
                ' A lookup that throws is treated like no match, and that field's Order is not
                ' copied back.
                oTarget = m_FieldsSave.FindField(oField.Number)
            Catch ex As Exception

            End Try
            If oTarget IsNot Nothing Then
                oTarget.Order = oField.Order
            End If
        Next
        m_FieldsSave.Sort("Order,Number")
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim index As Integer = ListBox1.SelectedIndex
        If ListBox1.SelectedIndex > 0 Then

            ' Swapping Order values and re-sorting moves the field. In the A, B, C example, Up on
            ' C swaps A to 3 and C to 1, so the new order is C, B, A.
            Dim iTempOrder As Integer = m_Fields.Item(m_ListMap(ListBox1.SelectedIndex - 1)).Order
            m_Fields.Item(m_ListMap(ListBox1.SelectedIndex - 1)).Order = m_Fields.Item(m_ListMap(ListBox1.SelectedIndex)).Order
            m_Fields.Item(m_ListMap(ListBox1.SelectedIndex)).Order = iTempOrder
            PopulateListView()
            ListBox1.SelectedIndex = index - 1
            ListBox1.Focus()
        End If


    End Sub


    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim index As Integer = ListBox1.SelectedIndex
        If ListBox1.SelectedIndex >= 0 AndAlso ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then


            Dim iTempOrder As Integer = m_Fields.Item(m_ListMap(ListBox1.SelectedIndex + 1)).Order
            m_Fields.Item(m_ListMap(ListBox1.SelectedIndex + 1)).Order = m_Fields.Item(m_ListMap(ListBox1.SelectedIndex)).Order
            m_Fields.Item(m_ListMap(ListBox1.SelectedIndex)).Order = iTempOrder
            PopulateListView()
            ListBox1.SelectedIndex = index + 1
            ListBox1.Focus()
        End If
    End Sub
End Class
End Namespace
