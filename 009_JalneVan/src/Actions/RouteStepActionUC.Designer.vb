Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RouteStepActionUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Description", .Location = New Point(4, 4), .Size = New Size(355, 81)}
        Me.lblDescription = New System.Windows.Forms.Label With {.Name = "lblDescription", .Location = New Point(10, 16), .Size = New Size(335, 58)}
        Me.lblStep = New System.Windows.Forms.Label With {.Name = "lblStep", .Text = "Step:", .Location = New Point(10, 99), .AutoSize = True}
        Me.cboRouteSteps = New System.Windows.Forms.ComboBox With {.Name = "cboRouteSteps", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New Point(80, 96), .Size = New Size(275, 21), .TabIndex = 0}
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.lblStep, Me.cboRouteSteps})
        Me.Name = "RouteStepActionUC"
        Me.Size = New Size(362, 128)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents cboRouteSteps As System.Windows.Forms.ComboBox
End Class
End Namespace
