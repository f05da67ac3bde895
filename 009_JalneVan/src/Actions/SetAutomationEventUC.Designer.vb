Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SetAutomationEventUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Description", .Location = New Point(4, 4), .Size = New Size(355, 81)}
        Me.lblDescription = New System.Windows.Forms.Label With {.Name = "lblDescription", .Location = New Point(10, 16), .Size = New Size(335, 58)}
        Me.lblDays = New System.Windows.Forms.Label With {.Name = "lblDays", .Text = "Days:", .Location = New Point(10, 97), .AutoSize = True}
        Me.nudDays = New System.Windows.Forms.NumericUpDown With {.Name = "nudDays", .Maximum = 9999, .Location = New Point(55, 95), .Size = New Size(55, 20)}
        Me.lblHours = New System.Windows.Forms.Label With {.Name = "lblHours", .Text = "Hours:", .Location = New Point(122, 97), .AutoSize = True}
        Me.nudHours = New System.Windows.Forms.NumericUpDown With {.Name = "nudHours", .Maximum = 9999, .Location = New Point(170, 95), .Size = New Size(55, 20)}
        Me.lblMinutes = New System.Windows.Forms.Label With {.Name = "lblMinutes", .Text = "Minutes:", .Location = New Point(237, 97), .AutoSize = True}
        Me.nudMinutes = New System.Windows.Forms.NumericUpDown With {.Name = "nudMinutes", .Maximum = 9999, .Location = New Point(300, 95), .Size = New Size(55, 20)}
        Me.cboTense = New System.Windows.Forms.ComboBox With {.Name = "cboTense", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New Point(10, 123), .Size = New Size(80, 21)}
        Me.cboTense.Items.AddRange(New Object() {Reminder.TenseTrigger.Before, Reminder.TenseTrigger.After})
        Me.cboTrigger = New System.Windows.Forms.ComboBox With {.Name = "cboTrigger", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New Point(100, 123), .Size = New Size(110, 21)}
        Me.cboTrigger.Items.AddRange(New Object() {Reminder.DateTrigger.DueDate, Reminder.DateTrigger.StartDate, Reminder.DateTrigger.Now})
        Me.chkBusinessDays = New System.Windows.Forms.CheckBox With {.Name = "chkBusinessDays", .Text = "Business days", .Location = New Point(225, 124), .AutoSize = True}
        Me.lblServerGroup = New System.Windows.Forms.Label With {.Name = "lblServerGroup", .Text = "Server Group:", .Location = New Point(10, 155), .AutoSize = True}
        Me.cboServerGroup = New System.Windows.Forms.ComboBox With {.Name = "cboServerGroup", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New Point(100, 152), .Size = New Size(255, 21)}
        Me.lblPriority = New System.Windows.Forms.Label With {.Name = "lblPriority", .Text = "Priority:", .Location = New Point(10, 183), .AutoSize = True}
        Me.nudPriority = New System.Windows.Forms.NumericUpDown With {.Name = "nudPriority", .Maximum = 1000, .Location = New Point(100, 181), .Size = New Size(60, 20)}
        Me.lblRuleKey = New System.Windows.Forms.Label With {.Name = "lblRuleKey", .Text = "Rule Key:", .Location = New Point(215, 183), .AutoSize = True}
        Me.nudRuleKey = New System.Windows.Forms.NumericUpDown With {.Name = "nudRuleKey", .Maximum = 9999, .Location = New Point(295, 181), .Size = New Size(60, 20)}
        Me.lblSchedule = New System.Windows.Forms.Label With {.Name = "lblSchedule", .Text = "Schedule (iCalendar):", .Location = New Point(10, 210), .AutoSize = True}
        Me.txtSchedule = New System.Windows.Forms.TextBox With {.Name = "txtSchedule", .Multiline = True, .Location = New Point(10, 227), .Size = New Size(345, 45)}
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.lblDays, Me.nudDays, Me.lblHours, Me.nudHours, Me.lblMinutes, Me.nudMinutes,
            Me.cboTense, Me.cboTrigger, Me.chkBusinessDays, Me.lblServerGroup, Me.cboServerGroup, Me.lblPriority, Me.nudPriority, Me.lblRuleKey, Me.nudRuleKey,
            Me.lblSchedule, Me.txtSchedule})
        Me.Name = "SetAutomationEventUC"
        Me.Size = New Size(362, 280)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents nudDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents nudHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents nudMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboTense As System.Windows.Forms.ComboBox
    Friend WithEvents cboTrigger As System.Windows.Forms.ComboBox
    Friend WithEvents chkBusinessDays As System.Windows.Forms.CheckBox
    Friend WithEvents lblServerGroup As System.Windows.Forms.Label
    Friend WithEvents cboServerGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents nudPriority As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRuleKey As System.Windows.Forms.Label
    Friend WithEvents nudRuleKey As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSchedule As System.Windows.Forms.Label
    Friend WithEvents txtSchedule As System.Windows.Forms.TextBox
End Class
End Namespace
