' A dialog for choosing one of the project's number, date or auto-counter fields and filling a
' grid whose rows hold a from value, a to value and a user picked from a combo column bound to the
' business users. The constructor fills the users if needed, binds the third column, lists the
' eligible fields and attaches context menus to the from/to columns. Those menus write ∞ or -∞
' into the cell the mouse last entered, which CellMouseEnter records. Typing in columns 0 and 1 is
' filtered key by key, and OK keeps the dialog open while no field is chosen or a row is
' incomplete.
Imports vb = Microsoft.VisualBasic

Public Class frmSS_ValRange


    Private WithEvents infinityTSItem As New ToolStripMenuItem
    Private WithEvents neginfTSItem As New ToolStripMenuItem
    Private m_Context As RoutingRuleContext


    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a context menu of symbols allowed in datagridcell to from/to column
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddContextMenu()
        ''''' Getting the symbols ∞ because of the conversion of text to symbol'''
        infinityTSItem.Text = "∞"
        ' Builds "-∞" from the two characters, giving the negative counterpart of the to-column
        ' symbol.
        neginfTSItem.Text = String.Format("{0}{1}", "-"c, "∞"c)
        Dim fromContext As New ContextMenuStrip
        Dim toContext As New ContextMenuStrip
        ' Columns are matched by header text with trailing spaces trimmed and case ignored, so
        ' "From value " still matches; non-text columns are skipped and each matched column gets
        ' its own one-item strip.
        For Each col As DataGridViewColumn In DataGridView1.Columns
            If TypeOf col Is DataGridViewTextBoxColumn Then
                If col.HeaderText.TrimEnd.ToUpper.ToString = "FROM VALUE" Then
                    col.ContextMenuStrip = fromContext
                    col.ContextMenuStrip.Items.Add(neginfTSItem)
                ElseIf col.HeaderText.TrimEnd.ToUpper.ToString = "TO VALUE" Then
                    col.ContextMenuStrip = toContext
                    col.ContextMenuStrip.Items.Add(infinityTSItem)
                End If
            End If
        Next

    End Sub


    Private Sub infinityTSItem_Click(sender As Object, args As EventArgs) Handles infinityTSItem.Click

        ' Does nothing when the mouse has not yet entered a cell or last entered a header (index
        ' -1); otherwise the symbol replaces the whole cell value.
        If mouseLocation Is Nothing OrElse mouseLocation.RowIndex < 0 OrElse mouseLocation.ColumnIndex < 0 Then Exit Sub
        DataGridView1.Rows(mouseLocation.RowIndex).Cells(mouseLocation.ColumnIndex).Value = infinityTSItem.Text.ToString
    End Sub

    Private Sub neginfTSItem_Click(sender As Object, args As EventArgs) Handles neginfTSItem.Click

        If mouseLocation Is Nothing OrElse mouseLocation.RowIndex < 0 OrElse mouseLocation.ColumnIndex < 0 Then Exit Sub
        DataGridView1.Rows(mouseLocation.RowIndex).Cells(mouseLocation.ColumnIndex).Value = neginfTSItem.Text.ToString
    End Sub

    ''' <summary>
    ''' Set on every CellMouseEnter and stays Nothing until the mouse first enters a cell, so both
    ''' menu handlers depend on it.
    ''' </summary>
    Private mouseLocation As DataGridViewCellEventArgs
    Private Sub dataGridView_CellMouseEnter(sender As Object, location As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        mouseLocation = location
    End Sub


    ''' <summary>
    ''' Constructor for the form
    ''' </summary>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal context As RoutingRuleContext)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Context = context
        ' With no context the grid column is left unbound, no fields are listed and no context
        ' menus are attached.
        If m_Context Is Nothing Then Return

        With context
            ' The users list is filled only when it has not been filled before.
            If Not .Business.Users.Filled Then .Business.Users.Fill()
        End With

        ' Column index 2 must be a combo column for this assignment to succeed.
        Dim proCol As DataGridViewComboBoxColumn = DataGridView1.Columns(2)
        proCol.DataSource = context.Business.Users
        proCol.ValueMember = "UserID"
        proCol.DisplayMember = "Name"


        '' Getting Fields in Project
        For Each fld As Field In context.Project.Fields

            If fld.Type = FBEnumerations.FieldType.Number Or
               fld.Type = FBEnumerations.FieldType.DateField Or
               fld.Type = FBEnumerations.FieldType.AutoCounter Then
                cb_optionToCheck.Items.Add(fld)
            End If
        Next
        AddContextMenu()

    End Sub

    ''' <summary>
    ''' Event Handler when mouse clicks on the datagridview cell values
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView1_CellMouseClick(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                                             Handles DataGridView1.CellMouseClick

        ' Header row and header column clicks are ignored.
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        ' Sending F4 to a combo cell with no editor open makes one click open the drop-down
        ' instead of two.
        If DataGridView1(e.ColumnIndex, e.RowIndex).EditType.ToString = "System.Windows.Forms.DataGridViewComboBoxEditingControl" Then
            If DataGridView1.EditingControl Is Nothing Then
                System.Windows.Forms.SendKeys.Send("{F4}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Event Handler when clicking on OK button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btOK_Click(sender As System.Object, e As System.EventArgs) Handles btOK.Click


        ' Rows.Count includes the new-row placeholder, so with 4 rows dgvRows is 3 and the loop
        ' checks rows 0 to 2, leaving out the placeholder at index 3.
        Dim dgvRows As Integer = DataGridView1.Rows.Count - 1


        If cb_optionToCheck.SelectedIndex < 0 Then
            ' Setting None keeps the dialog from closing; the method does not exit, so the row
            ' checks still run and can show more messages.
            DialogResult = Windows.Forms.DialogResult.None
            MessageBox.Show("Please choose a field first.", "Attention!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

        '' This code is for cell values validation
        For i As Integer = 0 To dgvRows - 1
            ' Only a Nothing value counts as missing, and each incomplete row produces its own
            ' message.
            If (DataGridView1(0, i).Value Is Nothing) Or (DataGridView1(1, i).Value Is Nothing) Or (DataGridView1(2, i).Value Is Nothing) Then
                DialogResult = Windows.Forms.DialogResult.None
                MessageBox.Show("Every row(except the final row) must have all cells filled out " & _
                                "row " & CType(i + 1, String) & " is missing information. ",
                                 "Invalid Entries", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Events for DataGridViewCol 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView1_EditingControlShowing(sender As System.Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        ' Only the from and to columns get special editing; a combo there becomes a drop-down
        ' list, so free text cannot be typed.
        If ((DataGridView1.CurrentCell.ColumnIndex = 0) Or (DataGridView1.CurrentCell.ColumnIndex = 1)) And e.Control IsNot Nothing Then
            ' Locate your combobox, if available
            ' Assign it to a local Combobox variable

            If TypeOf (e.Control) Is ComboBox Then
                Dim combo As ComboBox = TryCast(e.Control, ComboBox)
                combo.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                Dim newtxt As TextBox = CType(e.Control, TextBox)
                ' Removing before adding keeps a reused editing TextBox from collecting one extra
                ' KeyPress handler per edit.
                RemoveHandler newtxt.KeyPress, AddressOf TextBox_KeyPress
                AddHandler newtxt.KeyPress, New KeyPressEventHandler(AddressOf TextBox_KeyPress)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Event for restricting Text entered in Textbox to Numbers
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim isAllowed As Boolean

        ' A dot typed into an empty box is rejected, so a value cannot start with ".".
        If CType(sender, TextBox).Text = String.Empty And e.KeyChar = "." Then e.Handled = True : Exit Sub


        ' A second dot is rejected, so "1.5" accepts no further ".".
        If CType(sender, TextBox).Text.Contains(".") And e.KeyChar = "." Then e.Handled = True : Exit Sub

        ' Once ∞ (ChrW(8734)) is present, every key except backspace (ChrW(8)) is refused.
        If CType(sender, TextBox).Text.Contains(ChrW(8734)) And Not e.KeyChar = ChrW(8) Then e.Handled = True : Exit Sub


        ' Allowed keys are digits, control characters, ".", ∞, line feed (Chr(10)), "-" (Chr(45))
        ' and "/" (Chr(47)).
        isAllowed = Char.IsDigit(e.KeyChar) Or _
                    Char.IsControl(e.KeyChar) Or _
                   e.KeyChar = "." Or _
                   e.KeyChar = ChrW(8734) Or _
                   e.KeyChar = Chr(10) Or _
                   e.KeyChar = Chr(45) Or _
                   e.KeyChar = Chr(47)

        ' Marking the key handled drops it before it reaches the TextBox.
        If Not isAllowed Then e.Handled = True


    End Sub

End Class
