Namespace UI.Forms

    ''' <summary>
    ''' Dialog frame for an editor panel (BaseControl.ShowDialog): the panel fills the form under
    ''' its caption; OK writes the panel back (FBObjectUpdate) and closes unless the panel refuses
    ''' (Cancel, Abort or Retry), Cancel closes without writing.
    ''' </summary>
    Public Class frmMain
        Inherits System.Windows.Forms.Form

        Public Property FBBusiness As Business.BaseBusiness
        Private m_Panel As UserControlInterface
        Private pnlButtons As New FlowLayoutPanel
        Private WithEvents btnOK As New Button
        Private btnCancel As New Button

        Public Sub New(ByVal Panel As UserControlInterface)
            m_Panel = Panel
            Me.Text = Panel.FBCaptionTitle
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Dim Ctl As Control = CType(Panel, Control)
            Me.ClientSize = New Size(Math.Max(Ctl.Width, 300), Ctl.Height + 40)
            pnlButtons.Dock = DockStyle.Bottom
            pnlButtons.FlowDirection = FlowDirection.RightToLeft
            pnlButtons.Height = 36
            btnOK.Text = "OK"
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            pnlButtons.Controls.AddRange(New Control() {btnCancel, btnOK})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Ctl.Dock = DockStyle.Fill
            Me.Controls.Add(Ctl)
            Me.Controls.Add(pnlButtons)
        End Sub

        Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
            Select Case m_Panel.FBObjectUpdate()
                Case DialogResult.Cancel, DialogResult.Abort, DialogResult.Retry
                    Exit Sub
            End Select
            Me.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' The panel is handed back to its owner, not disposed with the frame.
        ''' </summary>
        Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            Me.Controls.Remove(CType(m_Panel, Control))
        End Sub

    End Class

End Namespace
