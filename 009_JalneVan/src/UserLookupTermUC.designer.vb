<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLookupTermUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbotherField1 = New System.Windows.Forms.ComboBox()
        Me.cbVarInput = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lb_varOrUsr = New System.Windows.Forms.Label()
        Me.lab_selectedProj = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbmpField1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbmpField2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbmpField3 = New System.Windows.Forms.ComboBox()
        Me.cbotherField3 = New System.Windows.Forms.ComboBox()
        Me.cbotherField2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(384, 73)
        Me.Label4.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(27, 272)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(392, 54)
        Me.Label2.TabIndex = 59
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(24, 211)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(393, 10)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Location = New System.Drawing.Point(21, 9)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(396, 92)
        Me.GroupBox4.TabIndex = 57
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Description"
        '
        'cbotherField1
        '
        Me.cbotherField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField1.FormattingEnabled = True
        Me.cbotherField1.Location = New System.Drawing.Point(239, 130)
        Me.cbotherField1.Name = "cbotherField1"
        Me.cbotherField1.Size = New System.Drawing.Size(178, 21)
        Me.cbotherField1.TabIndex = 47
        '
        'cbVarInput
        '
        Me.cbVarInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVarInput.FormattingEnabled = True
        Me.cbVarInput.Location = New System.Drawing.Point(239, 244)
        Me.cbVarInput.Name = "cbVarInput"
        Me.cbVarInput.Size = New System.Drawing.Size(177, 21)
        Me.cbVarInput.TabIndex = 55
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(27, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Project Field(s)"
        '
        'lb_varOrUsr
        '
        Me.lb_varOrUsr.AutoSize = True
        Me.lb_varOrUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lb_varOrUsr.Location = New System.Drawing.Point(242, 227)
        Me.lb_varOrUsr.Name = "lb_varOrUsr"
        Me.lb_varOrUsr.Size = New System.Drawing.Size(87, 13)
        Me.lb_varOrUsr.TabIndex = 54
        Me.lb_varOrUsr.Text = "User(s) to Return"
        '
        'lab_selectedProj
        '
        Me.lab_selectedProj.AutoSize = True
        Me.lab_selectedProj.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lab_selectedProj.Location = New System.Drawing.Point(242, 111)
        Me.lab_selectedProj.Name = "lab_selectedProj"
        Me.lab_selectedProj.Size = New System.Drawing.Size(65, 13)
        Me.lab_selectedProj.TabIndex = 43
        Me.lab_selectedProj.Text = "User Field(s)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(208, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "<-->"
        '
        'cbmpField1
        '
        Me.cbmpField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField1.FormattingEnabled = True
        Me.cbmpField1.Location = New System.Drawing.Point(24, 130)
        Me.cbmpField1.Name = "cbmpField1"
        Me.cbmpField1.Size = New System.Drawing.Size(178, 21)
        Me.cbmpField1.TabIndex = 44
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(208, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "<-->"
        '
        'cbmpField2
        '
        Me.cbmpField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField2.FormattingEnabled = True
        Me.cbmpField2.Location = New System.Drawing.Point(24, 157)
        Me.cbmpField2.Name = "cbmpField2"
        Me.cbmpField2.Size = New System.Drawing.Size(178, 21)
        Me.cbmpField2.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(208, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "<-->"
        '
        'cbmpField3
        '
        Me.cbmpField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField3.FormattingEnabled = True
        Me.cbmpField3.Location = New System.Drawing.Point(24, 184)
        Me.cbmpField3.Name = "cbmpField3"
        Me.cbmpField3.Size = New System.Drawing.Size(178, 21)
        Me.cbmpField3.TabIndex = 46
        '
        'cbotherField3
        '
        Me.cbotherField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField3.FormattingEnabled = True
        Me.cbotherField3.Location = New System.Drawing.Point(239, 184)
        Me.cbotherField3.Name = "cbotherField3"
        Me.cbotherField3.Size = New System.Drawing.Size(178, 21)
        Me.cbotherField3.TabIndex = 49
        '
        'cbotherField2
        '
        Me.cbotherField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField2.FormattingEnabled = True
        Me.cbotherField2.Location = New System.Drawing.Point(239, 157)
        Me.cbotherField2.Name = "cbotherField2"
        Me.cbotherField2.Size = New System.Drawing.Size(178, 21)
        Me.cbotherField2.TabIndex = 48
        '
        'UserLookupTermUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cbotherField1)
        Me.Controls.Add(Me.cbVarInput)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lb_varOrUsr)
        Me.Controls.Add(Me.lab_selectedProj)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbmpField1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbmpField2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbmpField3)
        Me.Controls.Add(Me.cbotherField3)
        Me.Controls.Add(Me.cbotherField2)
        Me.Name = "UserLookupTermUC"
        Me.Size = New System.Drawing.Size(441, 340)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbotherField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbVarInput As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_varOrUsr As System.Windows.Forms.Label
    Friend WithEvents lab_selectedProj As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbmpField1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbmpField2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbmpField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbotherField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbotherField2 As System.Windows.Forms.ComboBox
End Class
