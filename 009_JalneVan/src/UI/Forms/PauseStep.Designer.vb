Namespace UI.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PauseStep
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PauseStep))
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nudDays = New System.Windows.Forms.NumericUpDown()
        Me.cbStartDueDate = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudHours = New System.Windows.Forms.NumericUpDown()
        Me.cbBeforeAfter = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbServerGroup = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tb_DisplayName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbPriority = New System.Windows.Forms.ComboBox()
        Me.nudMinutes = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblDisplayName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'nudDays
        '
        resources.ApplyResources(Me.nudDays, "nudDays")
        Me.nudDays.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudDays.Name = "nudDays"
        '
        'cbStartDueDate
        '
        Me.cbStartDueDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbStartDueDate, "cbStartDueDate")
        Me.cbStartDueDate.FormattingEnabled = True
        Me.cbStartDueDate.Items.AddRange(New Object() {resources.GetString("cbStartDueDate.Items")})
        Me.cbStartDueDate.Name = "cbStartDueDate"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'nudHours
        '
        resources.ApplyResources(Me.nudHours, "nudHours")
        Me.nudHours.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudHours.Name = "nudHours"
        '
        'cbBeforeAfter
        '
        Me.cbBeforeAfter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbBeforeAfter, "cbBeforeAfter")
        Me.cbBeforeAfter.FormattingEnabled = True
        Me.cbBeforeAfter.Items.AddRange(New Object() {resources.GetString("cbBeforeAfter.Items")})
        Me.cbBeforeAfter.Name = "cbBeforeAfter"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cmbServerGroup
        '
        Me.cmbServerGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerGroup.FormattingEnabled = True
        resources.ApplyResources(Me.cmbServerGroup, "cmbServerGroup")
        Me.cmbServerGroup.Name = "cmbServerGroup"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'tb_DisplayName
        '
        resources.ApplyResources(Me.tb_DisplayName, "tb_DisplayName")
        Me.tb_DisplayName.Name = "tb_DisplayName"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cbPriority
        '
        Me.cbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPriority.FormattingEnabled = True
        resources.ApplyResources(Me.cbPriority, "cbPriority")
        Me.cbPriority.Name = "cbPriority"
        '
        'nudMinutes
        '
        resources.ApplyResources(Me.nudMinutes, "nudMinutes")
        Me.nudMinutes.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudMinutes.Name = "nudMinutes"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nudDays)
        Me.GroupBox2.Controls.Add(Me.cbStartDueDate)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.nudHours)
        Me.GroupBox2.Controls.Add(Me.cbBeforeAfter)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.nudMinutes)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblDisplayName
        '
        resources.ApplyResources(Me.lblDisplayName, "lblDisplayName")
        Me.lblDisplayName.Name = "lblDisplayName"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PauseStep
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cmbServerGroup)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tb_DisplayName)
        Me.Controls.Add(Me.cbPriority)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblDisplayName)
        Me.Controls.Add(Me.Label3)
        Me.Name = "PauseStep"
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbStartDueDate As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbBeforeAfter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbServerGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tb_DisplayName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbPriority As System.Windows.Forms.ComboBox
    Friend WithEvents nudMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDisplayName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class

End Namespace
