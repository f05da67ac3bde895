' Collects ad hoc options in a modal dialog, with an optional due date. OK and Cancel set
' DialogResult and close the form. On load, the due date picker is limited to dates from today
' through the end of 2100, and its enabled state follows the due-date checkbox.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic

Public Class frmAdhocOptions
    Inherits System.Windows.Forms.Form
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    'Enables the due date picker only when a due date is requested
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles chkDueDate.CheckedChanged
        DateTimePicker1.Enabled = chkDueDate.Checked
    End Sub
    'Added for processing initial variables
    Private Sub frmAdhocOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Value is later set to the current date and time, which is never earlier than today's
        ' midnight, so it always falls inside this range.
        DateTimePicker1.MinDate = Now.Date
        DateTimePicker1.MaxDate = Date.Parse("2100-12-31")
        DateTimePicker1.Value = Date.Now
        ' The picker starts enabled only if the checkbox was already checked before load, matching
        ' what the checkbox handler does afterwards.
        DateTimePicker1.Enabled = chkDueDate.Checked
    End Sub
End Class
