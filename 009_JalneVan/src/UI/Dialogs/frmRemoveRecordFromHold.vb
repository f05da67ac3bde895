''' <summary>
''' Asks how a record released from hold returns to its destruction schedule: the current one,
''' added time (days, months, years) or a specific date.
''' </summary>
Public Class frmRemoveRecordFromHold
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields are public because the caller fills lblMessage before ShowDialog. Afterwards it
    ''' reads the checked radio button and the matching day, month and year values or the date.
    ''' </summary>
    Public lblMessage As New System.Windows.Forms.Label
    ''' <summary>
    ''' The three radio buttons share one container, the form, so checking one clears the others.
    ''' rbCurrent starts checked, so OK with no change keeps the current schedule.
    ''' </summary>
    Public rbCurrent As New RadioButton
    Public rbAddTime As New RadioButton
    Public rbSpecificDate As New RadioButton
    Public ndDays As New NumericUpDown
    Public ndMonths As New NumericUpDown
    Public ndYears As New NumericUpDown
    Public dtSpecificDate As New DateTimePicker
    Private btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Me.Text = "Remove From Hold"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(420, 220)
        lblMessage.SetBounds(12, 8, 396, 48)
        rbCurrent.SetBounds(12, 60, 300, 22)
        rbCurrent.Text = "Keep the current destruction schedule"
        rbCurrent.Checked = True
        rbAddTime.SetBounds(12, 88, 90, 22)
        rbAddTime.Text = "Add time:"
        ' x is each spinner's left edge: 104, 204, then 304. Each unit label is placed 52 pixels
        ' to its right (156, 256, 356) and 3 pixels lower, so its text lines up with the box.
        Dim x As Integer = 104
        For Each nd As NumericUpDown In New NumericUpDown() {ndDays, ndMonths, ndYears}
            nd.SetBounds(x, 88, 50, 22)
            ' Only Maximum is raised; Minimum and Value stay at the NumericUpDown default of 0, so
            ' a spinner left alone adds no time.
            nd.Maximum = 9999
            x += 100
        Next
        ' The unit labels are locals; once the form is built they can be reached only through
        ' Controls.
        Dim lblUnits As New System.Windows.Forms.Label
        lblUnits.SetBounds(156, 91, 44, 18) : lblUnits.Text = "days"
        Dim lblMonths As New System.Windows.Forms.Label
        lblMonths.SetBounds(256, 91, 44, 18) : lblMonths.Text = "months"
        Dim lblYears As New System.Windows.Forms.Label
        lblYears.SetBounds(356, 91, 44, 18) : lblYears.Text = "years"
        rbSpecificDate.SetBounds(12, 118, 120, 22)
        rbSpecificDate.Text = "Specific date:"
        dtSpecificDate.SetBounds(134, 118, 200, 22)
        btnOK.SetBounds(252, 184, 75, 25)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.SetBounds(333, 184, 75, 25)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        ' The spinners and the date picker stay enabled whichever option is checked, so the caller
        ' must choose which values to read from the radio buttons.
        Me.Controls.AddRange(New Control() {lblMessage, rbCurrent, rbAddTime, ndDays, lblUnits, ndMonths, lblMonths, ndYears, lblYears, rbSpecificDate, dtSpecificDate, btnOK, btnCancel})
    End Sub

End Class
