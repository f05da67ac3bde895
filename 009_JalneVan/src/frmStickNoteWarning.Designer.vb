<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStickNoteWarning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblStickNoteWarning = New System.Windows.Forms.Label()
        Me.chkDontShowMessage = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblStickNoteWarning
        '
        Me.lblStickNoteWarning.AutoSize = True
        Me.lblStickNoteWarning.Location = New System.Drawing.Point(25, 18)
        Me.lblStickNoteWarning.Name = "lblStickNoteWarning"
        Me.lblStickNoteWarning.Size = New System.Drawing.Size(278, 13)
        Me.lblStickNoteWarning.TabIndex = 0
        Me.lblStickNoteWarning.Text = "All annotations, other than Sticky Notes, will be burned in."
        '
        'chkDontShowMessage
        '
        Me.chkDontShowMessage.AutoSize = True
        Me.chkDontShowMessage.Location = New System.Drawing.Point(28, 44)
        Me.chkDontShowMessage.Name = "chkDontShowMessage"
        Me.chkDontShowMessage.Size = New System.Drawing.Size(179, 17)
        Me.chkDontShowMessage.TabIndex = 1
        Me.chkDontShowMessage.Text = "Do not show this message again"
        Me.chkDontShowMessage.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(228, 79)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'frmStickNoteWarning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(329, 114)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkDontShowMessage)
        Me.Controls.Add(Me.lblStickNoteWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStickNoteWarning"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sticky Notes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblStickNoteWarning As System.Windows.Forms.Label
    Friend WithEvents chkDontShowMessage As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As Button
End Class
