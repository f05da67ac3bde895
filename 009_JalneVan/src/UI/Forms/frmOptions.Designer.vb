Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.pnlDefaultSeparatorDivider = New System.Windows.Forms.Panel()
        Me.cmbDefaultDividers = New System.Windows.Forms.ComboBox()
        Me.cmdDefaultSeparators = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDefaultSeparator = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnlDefaultSeparatorDivider.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDefaultSeparatorDivider
        '
        Me.pnlDefaultSeparatorDivider.Controls.Add(Me.cmbDefaultDividers)
        Me.pnlDefaultSeparatorDivider.Controls.Add(Me.cmdDefaultSeparators)
        Me.pnlDefaultSeparatorDivider.Controls.Add(Me.Label1)
        Me.pnlDefaultSeparatorDivider.Controls.Add(Me.lblDefaultSeparator)
        resources.ApplyResources(Me.pnlDefaultSeparatorDivider, "pnlDefaultSeparatorDivider")
        Me.pnlDefaultSeparatorDivider.Name = "pnlDefaultSeparatorDivider"
        '
        'cmbDefaultDividers
        '
        Me.cmbDefaultDividers.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDefaultDividers, "cmbDefaultDividers")
        Me.cmbDefaultDividers.Name = "cmbDefaultDividers"
        '
        'cmdDefaultSeparators
        '
        Me.cmdDefaultSeparators.FormattingEnabled = True
        resources.ApplyResources(Me.cmdDefaultSeparators, "cmdDefaultSeparators")
        Me.cmdDefaultSeparators.Name = "cmdDefaultSeparators"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblDefaultSeparator
        '
        resources.ApplyResources(Me.lblDefaultSeparator, "lblDefaultSeparator")
        Me.lblDefaultSeparator.Name = "lblDefaultSeparator"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOk)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlDefaultSeparatorDivider)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pnlDefaultSeparatorDivider.ResumeLayout(False)
        Me.pnlDefaultSeparatorDivider.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlDefaultSeparatorDivider As Panel
    Public WithEvents cmbDefaultDividers As ComboBox
    Public WithEvents cmdDefaultSeparators As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblDefaultSeparator As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
End Class
End Namespace
