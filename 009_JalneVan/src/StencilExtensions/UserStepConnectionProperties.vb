''' <summary>
''' Properties of a connection leaving a user step (a task button): its label, icon, how the next
''' user is picked (ConnectionType and the user pick-list filter), the prompt and notes request,
''' and the checklist the user must complete. SetChecklistTempForConnection writes the checklist
''' back to the connection.
''' </summary>
<CLSCompliant(False)>
Public Class UserStepConnectionProperties
    Inherits Form

    ''' <summary>
    ''' The context is kept only to pass on to the user pick-list filter picker.
    ''' </summary>
    Private ReadOnly m_Context As RoutingRuleContext

    Friend WithEvents lblLabel As New System.Windows.Forms.Label With {.Text = "Label", .Location = New Point(8, 11), .AutoSize = True}
    Friend WithEvents txtConnectionLabelText As New TextBox With {.Location = New Point(110, 8), .Width = 330}
    Friend WithEvents lblIcon As New System.Windows.Forms.Label With {.Text = "Icon", .Location = New Point(8, 39), .AutoSize = True}
    ''' <summary>
    ''' Icon numbers can range from 0 to 999, because Minimum stays at its default of 0.
    ''' </summary>
    Friend WithEvents nudIcon As New NumericUpDown With {.Location = New Point(110, 36), .Width = 60, .Maximum = 999}
    Friend WithEvents picIcon As New PictureBox With {.Location = New Point(180, 36), .Size = New Size(24, 24)}
    Friend WithEvents lblType As New System.Windows.Forms.Label With {.Text = "Next user", .Location = New Point(8, 69), .AutoSize = True}
    Friend WithEvents cboConnectionType As New ComboBox With {.Location = New Point(110, 66), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents btnPickList As New Button With {.Text = "Users...", .Location = New Point(320, 65), .Width = 120}
    Friend WithEvents lblPrompt As New System.Windows.Forms.Label With {.Text = "Prompt", .Location = New Point(8, 99), .AutoSize = True}
    Friend WithEvents txtPrompt As New TextBox With {.Location = New Point(110, 96), .Width = 330}
    Friend WithEvents chkPromptForNotes As New CheckBox With {.Text = "Ask for notes", .Location = New Point(110, 124), .AutoSize = True}
    Friend WithEvents gvChecklist As New DataGridView With {.Location = New Point(8, 150), .Size = New Size(432, 140)}
    ''' <summary>
    ''' OK and Cancel both carry a DialogResult, so either one closes the dialog without a handler.
    ''' After OK, the caller reads the properties and calls SetChecklistTempForConnection.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(284, 300)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(365, 300)}

    ''' <summary>
    ''' Starts as the connection's filter. It is replaced only when the picker closes with OK.
    ''' </summary>
    Public Property UserPickListFilter As String

    Public Sub New(ByVal conn As DiagramDesigner.Connection, ByVal Context As RoutingRuleContext)
        m_Context = Context
        Text = "Connection Properties"
        ClientSize = New Size(450, 335)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ShowInTaskbar = False
        For Each v As DiagramDesigner.ConnectionType In [Enum].GetValues(GetType(DiagramDesigner.ConnectionType))
            cboConnectionType.Items.Add(v)
        Next
        ' The checklist is edited in a separate DataTable copy, so changes in the grid reach the
        ' connection only through SetChecklistTempForConnection.
        Dim checklist As New DataTable
        checklist.Columns.Add("Name", GetType(String))
        checklist.Columns.Add("Description", GetType(String))
        checklist.Columns.Add("Order", GetType(Integer))
        checklist.Columns.Add("Required", GetType(Boolean))
        If conn.Checklist IsNot Nothing Then
            For Each c As DiagramDesigner.ChecklistTemp In conn.Checklist
                checklist.Rows.Add(c.Name, c.Description, c.Order, c.Required)
            Next
        End If
        gvChecklist.DataSource = checklist
        txtConnectionLabelText.Text = conn.LabelText
        ' Math.Max raises a negative TaskIconNumber to 0. Without it, a value below the control's
        ' minimum of 0 would throw.
        nudIcon.Value = Math.Max(0, conn.TaskIconNumber)
        ' The items are boxed ConnectionType values, so the connection's current type is selected
        ' by value.
        cboConnectionType.SelectedItem = conn.ConnectionType
        UserPickListFilter = conn.UserPickListFilter
        txtPrompt.Text = conn.Prompt
        chkPromptForNotes.Checked = conn.PromptForNotes
        Controls.AddRange(New Control() {lblLabel, txtConnectionLabelText, lblIcon, nudIcon, picIcon, lblType, cboConnectionType, btnPickList, lblPrompt, txtPrompt, chkPromptForNotes, gvChecklist, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public ReadOnly Property IconNumber As Integer
        Get
            Return CInt(nudIcon.Value)
        End Get
    End Property

    Public ReadOnly Property ConnectionType As DiagramDesigner.ConnectionType
        Get
            ' With no selection, the next-user type falls back to Move.
            Return If(cboConnectionType.SelectedItem Is Nothing, DiagramDesigner.ConnectionType.Move, CType(cboConnectionType.SelectedItem, DiagramDesigner.ConnectionType))
        End Get
    End Property

    Public ReadOnly Property Prompt As String
        Get
            Return txtPrompt.Text
        End Get
    End Property

    Public ReadOnly Property PromptForNotes As Boolean
        Get
            Return chkPromptForNotes.Checked
        End Get
    End Property

    Private Sub nudIcon_ValueChanged(sender As Object, e As EventArgs) Handles nudIcon.ValueChanged
        ' The preview image is reloaded each time the icon number changes.
        picIcon.Image = FBFunctions.GetIconBMP(IconNumber)
    End Sub

    Private Sub btnPickList_Click(sender As Object, e As EventArgs) Handles btnPickList.Click
        Dim frm As New UserStepConnectionPickListFilterPicker(m_Context, UserPickListFilter)
        ' The filter is stored as text through ToString. Cancelling the picker keeps the previous
        ' filter.
        If frm.ShowDialog(Me) = DialogResult.OK Then UserPickListFilter = frm.PickListFilter.ToString
    End Sub

    ''' <summary>
    ''' Replaces the connection's checklist with the rows of the grid (rows without a name are
    ''' left out).
    ''' </summary>
    Public Sub SetChecklistTempForConnection(ByVal conn As DiagramDesigner.Connection)
        ' The list is cleared first, so the grid replaces the checklist rather than merging into
        ' it.
        conn.Checklist.Clear()
        For Each row As DataRow In CType(gvChecklist.DataSource, DataTable).Rows
            ' Deleted rows are skipped because reading their fields throws. Rows whose Name is
            ' null or empty are also skipped. For example, rows "Sign" and "" produce one item,
            ' "Sign".
            If row.RowState = DataRowState.Deleted OrElse IsDBNull(row("Name")) OrElse CStr(row("Name")) = "" Then Continue For
            ' Null cells become defaults: Description becomes "", Order becomes 0, and Required
            ' becomes False.
            conn.Checklist.Add(New DiagramDesigner.ChecklistTemp With {.Name = CStr(row("Name")), .Description = If(IsDBNull(row("Description")), "", CStr(row("Description"))),
                               .Order = If(IsDBNull(row("Order")), 0, CInt(row("Order"))), .Required = Not IsDBNull(row("Required")) AndAlso CBool(row("Required"))})
        Next
    End Sub
End Class
