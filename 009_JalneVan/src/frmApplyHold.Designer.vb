<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmApplyHold
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApplyHold))
        Me.lblReasonForHold = New System.Windows.Forms.Label()
        Me.txtReasonForHold = New System.Windows.Forms.TextBox()
        Me.ContinueButton = New System.Windows.Forms.Button()
        Me.btnCancelButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblReasonForHold
        '
        resources.ApplyResources(Me.lblReasonForHold, "lblReasonForHold")
        Me.lblReasonForHold.Name = "lblReasonForHold"
        '
        'txtReasonForHold
        '
        resources.ApplyResources(Me.txtReasonForHold, "txtReasonForHold")
        Me.txtReasonForHold.Name = "txtReasonForHold"
        '
        'ContinueButton
        '
        Me.ContinueButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ContinueButton, "ContinueButton")
        Me.ContinueButton.Name = "ContinueButton"
        Me.ContinueButton.UseVisualStyleBackColor = True
        '
        'btnCancelButton
        '
        Me.btnCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancelButton, "btnCancelButton")
        Me.btnCancelButton.Name = "btnCancelButton"
        Me.btnCancelButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Name = "Label4"
        '
        'frmApplyHold
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancelButton)
        Me.Controls.Add(Me.ContinueButton)
        Me.Controls.Add(Me.txtReasonForHold)
        Me.Controls.Add(Me.lblReasonForHold)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApplyHold"
        Me.ShowIcon = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMessage As Label
    Friend WithEvents rbCurrent As RadioButton
    Friend WithEvents rbAddTime As RadioButton
    Friend WithEvents rbSpecificDate As RadioButton
    Friend WithEvents pnlAddTime As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents ndYears As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents ndMonths As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents ndDays As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents dtSpecificDate As DateTimePicker
    Friend WithEvents lblReasonForHold As Label
    Friend WithEvents txtReasonForHold As TextBox
    Friend WithEvents ContinueButton As Button
    Friend WithEvents btnCancelButton As Button
    Friend WithEvents Label4 As Label
End Class
