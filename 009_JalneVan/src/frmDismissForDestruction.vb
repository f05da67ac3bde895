''' <summary>
''' Dialog for choosing either a timeframe to add, in days, months and years, or a specific date.
''' Each radio button shows only its own input. OK is refused while the added timeframe is zero in
''' all three fields.
''' </summary>
Public Class frmDismissForDestruction

#Region " Events "

    Private Sub rbAddTime_CheckedChanged(sender As Object, e As EventArgs) Handles rbAddTime.CheckedChanged
        pnlAddTime.Visible = True
        dtSpecificDate.Visible = False
    End Sub

    Private Sub rbCurrent_CheckedChanged(sender As Object, e As EventArgs)
        pnlAddTime.Visible = False
        dtSpecificDate.Visible = False
    End Sub


    Private Sub rbSpecificDate_CheckedChanged(sender As Object, e As EventArgs) Handles rbSpecificDate.CheckedChanged
        pnlAddTime.Visible = False
        dtSpecificDate.Visible = True
    End Sub

    Private Sub frmRemoveRecordFromHold_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set default values
        Me.rbAddTime.Checked = True
        Me.pnlAddTime.Visible = True
        Me.dtSpecificDate.Visible = False
    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If rbAddTime.Checked Then
            ' This check applies only to the add-time option, so a specific date is accepted
            ' without any check.
            If ndDays.Value = 0 And ndMonths.Value = 0 And ndYears.Value = 0 Then
                MessageBox.Show("Timeframe cannot be 0.")
                Exit Sub
            End If
        End If

        ' Setting DialogResult closes a dialog opened with ShowDialog and hands OK back to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

#End Region

End Class
