Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NoSettingsActionUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Description", .Location = New Point(4, 4), .Size = New Size(355, 81)}
        Me.lblDescription = New System.Windows.Forms.Label With {.Name = "lblDescription", .Location = New Point(10, 16), .Size = New Size(335, 58)}
        Me.lblNoSettings = New System.Windows.Forms.Label With {.Name = "lblNoSettings", .Text = "This action has nothing to set.", .Location = New Point(10, 96), .AutoSize = True}
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.lblNoSettings})
        Me.Name = "NoSettingsActionUC"
        Me.Size = New Size(362, 120)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblNoSettings As System.Windows.Forms.Label
End Class
End Namespace
