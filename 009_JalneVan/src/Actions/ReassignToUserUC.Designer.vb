Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReassignToUserUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Description", .Location = New Point(4, 4), .Size = New Size(355, 81)}
        Me.lblDescription = New System.Windows.Forms.Label With {.Name = "lblDescription", .Location = New Point(10, 16), .Size = New Size(335, 58)}
        Me.lblUser = New System.Windows.Forms.Label With {.Name = "lblUser", .Text = "User:", .Location = New Point(10, 99), .AutoSize = True}
        Me.cboUsers = New System.Windows.Forms.ComboBox With {.Name = "cboUsers", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New Point(80, 96), .Size = New Size(275, 21), .TabIndex = 0}
        Me.lblComment = New System.Windows.Forms.Label With {.Name = "lblComment", .Text = "Comment:", .Location = New Point(10, 126), .AutoSize = True}
        Me.txtComment = New System.Windows.Forms.TextBox With {.Name = "txtComment", .Location = New Point(80, 123), .Size = New Size(275, 20), .TabIndex = 1}
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.lblUser, Me.cboUsers, Me.lblComment, Me.txtComment})
        Me.Name = "ReassignToUserUC"
        Me.Size = New Size(362, 155)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents cboUsers As System.Windows.Forms.ComboBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
End Class
End Namespace
