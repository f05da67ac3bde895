Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileExportActionUC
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
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.lblCloudWarning = New System.Windows.Forms.Label()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me.radioButtonOther = New System.Windows.Forms.RadioButton()
        Me.radioButtonComma = New System.Windows.Forms.RadioButton()
        Me.radioButtonSpace = New System.Windows.Forms.RadioButton()
        Me.radioButtonSemicolon = New System.Windows.Forms.RadioButton()
        Me.radioButtonTab = New System.Windows.Forms.RadioButton()
        Me.txtBoxOther = New System.Windows.Forms.TextBox()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkOverwriteIfFileExists = New System.Windows.Forms.CheckBox()
        Me.btnChooseFile = New System.Windows.Forms.Button()
        Me.txtExportLocation = New System.Windows.Forms.TextBox()
        Me.lblExportLocation = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeHeaderRow = New System.Windows.Forms.CheckBox()
        Me.cmbCsvName = New System.Windows.Forms.ComboBox()
        Me.cmbExportType = New System.Windows.Forms.ComboBox()
        Me.lblCsvName = New System.Windows.Forms.Label()
        Me.lblExportType = New System.Windows.Forms.Label()
        Me.lblExplanation = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblExportPathWarning = New System.Windows.Forms.Label()
        Me.tabControl1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Location = New System.Drawing.Point(22, 103)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(454, 384)
        Me.tabControl1.TabIndex = 7
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.lblCloudWarning)
        Me.tabPage1.Controls.Add(Me.groupBox4)
        Me.tabPage1.Controls.Add(Me.groupBox2)
        Me.tabPage1.Controls.Add(Me.groupBox1)
        Me.tabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage1.Size = New System.Drawing.Size(446, 358)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "Options"
        Me.tabPage1.UseVisualStyleBackColor = True
        '
        'lblCloudWarning
        '
        Me.lblCloudWarning.ForeColor = System.Drawing.Color.Red
        Me.lblCloudWarning.Location = New System.Drawing.Point(21, 14)
        Me.lblCloudWarning.Name = "lblCloudWarning"
        Me.lblCloudWarning.Size = New System.Drawing.Size(399, 33)
        Me.lblCloudWarning.TabIndex = 4
        Me.lblCloudWarning.Text = "NOTE: In a Cloud environment the Export Stencil must be directly preceeded by an " & _
    "Escalation Step and processed by a locally running Enterprise Service."
        Me.lblCloudWarning.Visible = False
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.radioButtonOther)
        Me.groupBox4.Controls.Add(Me.radioButtonComma)
        Me.groupBox4.Controls.Add(Me.radioButtonSpace)
        Me.groupBox4.Controls.Add(Me.radioButtonSemicolon)
        Me.groupBox4.Controls.Add(Me.radioButtonTab)
        Me.groupBox4.Controls.Add(Me.txtBoxOther)
        Me.groupBox4.Location = New System.Drawing.Point(20, 140)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(400, 73)
        Me.groupBox4.TabIndex = 3
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "Delimiters"
        '
        'radioButtonOther
        '
        Me.radioButtonOther.AutoSize = True
        Me.radioButtonOther.Location = New System.Drawing.Point(258, 20)
        Me.radioButtonOther.Name = "radioButtonOther"
        Me.radioButtonOther.Size = New System.Drawing.Size(51, 17)
        Me.radioButtonOther.TabIndex = 10
        Me.radioButtonOther.Text = "Other"
        Me.radioButtonOther.UseVisualStyleBackColor = True
        '
        'radioButtonComma
        '
        Me.radioButtonComma.AutoSize = True
        Me.radioButtonComma.Location = New System.Drawing.Point(149, 43)
        Me.radioButtonComma.Name = "radioButtonComma"
        Me.radioButtonComma.Size = New System.Drawing.Size(60, 17)
        Me.radioButtonComma.TabIndex = 9
        Me.radioButtonComma.Text = "Comma"
        Me.radioButtonComma.UseVisualStyleBackColor = True
        '
        'radioButtonSpace
        '
        Me.radioButtonSpace.AutoSize = True
        Me.radioButtonSpace.Location = New System.Drawing.Point(31, 43)
        Me.radioButtonSpace.Name = "radioButtonSpace"
        Me.radioButtonSpace.Size = New System.Drawing.Size(56, 17)
        Me.radioButtonSpace.TabIndex = 8
        Me.radioButtonSpace.Text = "Space"
        Me.radioButtonSpace.UseVisualStyleBackColor = True
        '
        'radioButtonSemicolon
        '
        Me.radioButtonSemicolon.AutoSize = True
        Me.radioButtonSemicolon.Location = New System.Drawing.Point(149, 20)
        Me.radioButtonSemicolon.Name = "radioButtonSemicolon"
        Me.radioButtonSemicolon.Size = New System.Drawing.Size(74, 17)
        Me.radioButtonSemicolon.TabIndex = 7
        Me.radioButtonSemicolon.Text = "Semicolon"
        Me.radioButtonSemicolon.UseVisualStyleBackColor = True
        '
        'radioButtonTab
        '
        Me.radioButtonTab.AutoSize = True
        Me.radioButtonTab.Location = New System.Drawing.Point(31, 20)
        Me.radioButtonTab.Name = "radioButtonTab"
        Me.radioButtonTab.Size = New System.Drawing.Size(44, 17)
        Me.radioButtonTab.TabIndex = 6
        Me.radioButtonTab.Text = "Tab"
        Me.radioButtonTab.UseVisualStyleBackColor = True
        '
        'txtBoxOther
        '
        Me.txtBoxOther.Location = New System.Drawing.Point(315, 19)
        Me.txtBoxOther.Name = "txtBoxOther"
        Me.txtBoxOther.Size = New System.Drawing.Size(34, 20)
        Me.txtBoxOther.TabIndex = 5
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.lblExportPathWarning)
        Me.groupBox2.Controls.Add(Me.chkOverwriteIfFileExists)
        Me.groupBox2.Controls.Add(Me.btnChooseFile)
        Me.groupBox2.Controls.Add(Me.txtExportLocation)
        Me.groupBox2.Controls.Add(Me.lblExportLocation)
        Me.groupBox2.Location = New System.Drawing.Point(20, 219)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(400, 105)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Export Location"
        '
        'chkOverwriteIfFileExists
        '
        Me.chkOverwriteIfFileExists.AutoSize = True
        Me.chkOverwriteIfFileExists.Location = New System.Drawing.Point(79, 69)
        Me.chkOverwriteIfFileExists.Name = "chkOverwriteIfFileExists"
        Me.chkOverwriteIfFileExists.Size = New System.Drawing.Size(148, 17)
        Me.chkOverwriteIfFileExists.TabIndex = 3
        Me.chkOverwriteIfFileExists.Text = "Overwrite CSV if file exists"
        Me.chkOverwriteIfFileExists.UseVisualStyleBackColor = True
        '
        'btnChooseFile
        '
        Me.btnChooseFile.Location = New System.Drawing.Point(282, 20)
        Me.btnChooseFile.Name = "btnChooseFile"
        Me.btnChooseFile.Size = New System.Drawing.Size(31, 23)
        Me.btnChooseFile.TabIndex = 2
        Me.btnChooseFile.Text = "..."
        Me.btnChooseFile.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.Location = New System.Drawing.Point(79, 22)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(197, 20)
        Me.txtExportLocation.TabIndex = 1
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.Location = New System.Drawing.Point(22, 25)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblExportLocation.TabIndex = 0
        Me.lblExportLocation.Text = "Location:"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.chkIncludeHeaderRow)
        Me.groupBox1.Controls.Add(Me.cmbCsvName)
        Me.groupBox1.Controls.Add(Me.cmbExportType)
        Me.groupBox1.Controls.Add(Me.lblCsvName)
        Me.groupBox1.Controls.Add(Me.lblExportType)
        Me.groupBox1.Location = New System.Drawing.Point(20, 14)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(400, 120)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Export Settings"
        '
        'chkIncludeHeaderRow
        '
        Me.chkIncludeHeaderRow.AutoSize = True
        Me.chkIncludeHeaderRow.Location = New System.Drawing.Point(84, 89)
        Me.chkIncludeHeaderRow.Name = "chkIncludeHeaderRow"
        Me.chkIncludeHeaderRow.Size = New System.Drawing.Size(154, 17)
        Me.chkIncludeHeaderRow.TabIndex = 4
        Me.chkIncludeHeaderRow.Text = "Include column header row"
        Me.chkIncludeHeaderRow.UseVisualStyleBackColor = True
        '
        'cmbCsvName
        '
        Me.cmbCsvName.FormattingEnabled = True
        Me.cmbCsvName.Location = New System.Drawing.Point(84, 58)
        Me.cmbCsvName.Name = "cmbCsvName"
        Me.cmbCsvName.Size = New System.Drawing.Size(197, 21)
        Me.cmbCsvName.TabIndex = 3
        '
        'cmbExportType
        '
        Me.cmbExportType.FormattingEnabled = True
        Me.cmbExportType.Location = New System.Drawing.Point(84, 27)
        Me.cmbExportType.Name = "cmbExportType"
        Me.cmbExportType.Size = New System.Drawing.Size(197, 21)
        Me.cmbExportType.TabIndex = 2
        '
        'lblCsvName
        '
        Me.lblCsvName.AutoSize = True
        Me.lblCsvName.Location = New System.Drawing.Point(16, 61)
        Me.lblCsvName.Name = "lblCsvName"
        Me.lblCsvName.Size = New System.Drawing.Size(62, 13)
        Me.lblCsvName.TabIndex = 1
        Me.lblCsvName.Text = "CSV Name:"
        '
        'lblExportType
        '
        Me.lblExportType.AutoSize = True
        Me.lblExportType.Location = New System.Drawing.Point(11, 30)
        Me.lblExportType.Name = "lblExportType"
        Me.lblExportType.Size = New System.Drawing.Size(67, 13)
        Me.lblExportType.TabIndex = 0
        Me.lblExportType.Text = "Export Type:"
        '
        'lblExplanation
        '
        Me.lblExplanation.Location = New System.Drawing.Point(19, 68)
        Me.lblExplanation.Name = "lblExplanation"
        Me.lblExplanation.Size = New System.Drawing.Size(325, 32)
        Me.lblExplanation.TabIndex = 6
        Me.lblExplanation.Text = "The Export Stencil exports files and documents to a network folder."
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(22, 41)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(454, 20)
        Me.txtDescription.TabIndex = 5
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(19, 22)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Description:"
        '
        'lblExportPathWarning
        '
        Me.lblExportPathWarning.ForeColor = System.Drawing.Color.Red
        Me.lblExportPathWarning.Location = New System.Drawing.Point(22, 46)
        Me.lblExportPathWarning.Name = "lblExportPathWarning"
        Me.lblExportPathWarning.Size = New System.Drawing.Size(325, 18)
        Me.lblExportPathWarning.TabIndex = 5
        Me.lblExportPathWarning.Text = "NOTE: This path is local to the locally running Enterprise Service."
        Me.lblExportPathWarning.Visible = False
        '
        'FileExportActionUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.lblExplanation)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "FileExportActionUC"
        Me.Size = New System.Drawing.Size(495, 505)
        Me.tabControl1.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents tabControl1 As System.Windows.Forms.TabControl
    Private WithEvents tabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents radioButtonOther As System.Windows.Forms.RadioButton
    Friend WithEvents radioButtonComma As System.Windows.Forms.RadioButton
    Friend WithEvents radioButtonSpace As System.Windows.Forms.RadioButton
    Friend WithEvents radioButtonSemicolon As System.Windows.Forms.RadioButton
    Friend WithEvents radioButtonTab As System.Windows.Forms.RadioButton
    Friend WithEvents txtBoxOther As System.Windows.Forms.TextBox
    Friend WithEvents chkOverwriteIfFileExists As System.Windows.Forms.CheckBox
    Friend WithEvents btnChooseFile As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As System.Windows.Forms.TextBox
    Private WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents cmbCsvName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExportType As System.Windows.Forms.ComboBox
    Private WithEvents lblCsvName As System.Windows.Forms.Label
    Private WithEvents lblExportType As System.Windows.Forms.Label
    Private WithEvents lblExplanation As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents chkIncludeHeaderRow As System.Windows.Forms.CheckBox
    Friend WithEvents lblCloudWarning As Label
    Friend WithEvents groupBox4 As GroupBox
    Friend WithEvents groupBox1 As GroupBox
    Friend WithEvents groupBox2 As GroupBox
    Friend WithEvents lblExportPathWarning As Label
End Class
End Namespace
