Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESignUc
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
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.lblESignDescription = New System.Windows.Forms.Label()
        Me.lblDocusignNotSetUp = New System.Windows.Forms.Label()
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPageOptions = New System.Windows.Forms.TabPage()
        Me.gbWorkflowOptions = New System.Windows.Forms.GroupBox()
        Me.pnlPerformCheck = New System.Windows.Forms.Panel()
        Me.chkBoxMakeImportedDocRoutedDoc = New System.Windows.Forms.CheckBox()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.lblWith = New System.Windows.Forms.Label()
        Me.lblOnServerGroup = New System.Windows.Forms.Label()
        Me.cbPriority = New System.Windows.Forms.ComboBox()
        Me.cbServerGroups = New System.Windows.Forms.ComboBox()
        Me.lblMinutes = New System.Windows.Forms.Label()
        Me.lblHours = New System.Windows.Forms.Label()
        Me.lblDays = New System.Windows.Forms.Label()
        Me.nudMinutes = New System.Windows.Forms.NumericUpDown()
        Me.nudHours = New System.Windows.Forms.NumericUpDown()
        Me.nudDays = New System.Windows.Forms.NumericUpDown()
        Me.lblPerformCheck = New System.Windows.Forms.Label()
        Me.lblEnterpriseService = New System.Windows.Forms.Label()
        Me.rbWaitOnStep = New System.Windows.Forms.RadioButton()
        Me.rbMoveToNextStep = New System.Windows.Forms.RadioButton()
        Me.cbSelectTemplate = New System.Windows.Forms.ComboBox()
        Me.lblSelectTemplate = New System.Windows.Forms.Label()
        Me.tabPageEmailSettings = New System.Windows.Forms.TabPage()
        Me.btnToConfigure = New System.Windows.Forms.Button()
        Me.cbEmailFrom = New System.Windows.Forms.ComboBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.lblBody = New System.Windows.Forms.Label()
        Me.lblIncludedItems = New System.Windows.Forms.Label()
        Me.termUCBody = New JalneVan.Conditions.TermUC()
        Me.termUCSubject = New JalneVan.Conditions.TermUC()
        Me.lvIncludedItems = New System.Windows.Forms.ListView()
        Me.tabControl1.SuspendLayout()
        Me.tabPageOptions.SuspendLayout()
        Me.gbWorkflowOptions.SuspendLayout()
        Me.pnlPerformCheck.SuspendLayout()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageEmailSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(14, 13)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description:"
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(17, 29)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(342, 20)
        Me.tbDescription.TabIndex = 1
        '
        'lblESignDescription
        '
        Me.lblESignDescription.Location = New System.Drawing.Point(14, 52)
        Me.lblESignDescription.Name = "lblESignDescription"
        Me.lblESignDescription.Size = New System.Drawing.Size(335, 31)
        Me.lblESignDescription.TabIndex = 2
        Me.lblESignDescription.Text = "The E-Sign stencil allows a document to be sent to a specified template and user." &
    ""
        '
        'lblDocusignNotSetUp
        '
        Me.lblDocusignNotSetUp.ForeColor = System.Drawing.Color.Red
        Me.lblDocusignNotSetUp.Location = New System.Drawing.Point(19, 163)
        Me.lblDocusignNotSetUp.Name = "lblDocusignNotSetUp"
        Me.lblDocusignNotSetUp.Size = New System.Drawing.Size(336, 50)
        Me.lblDocusignNotSetUp.TabIndex = 3
        Me.lblDocusignNotSetUp.Text = "DocuSign or HelloSign integration has not been set up for this project. Go to mai" &
    "n options and then the integrations tab to set up the DocuSign or HelloSign conn" &
    "ection before configuring this stencil."
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabPageOptions)
        Me.tabControl1.Controls.Add(Me.tabPageEmailSettings)
        Me.tabControl1.Location = New System.Drawing.Point(17, 97)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(342, 325)
        Me.tabControl1.TabIndex = 4
        '
        'tabPageOptions
        '
        Me.tabPageOptions.Controls.Add(Me.gbWorkflowOptions)
        Me.tabPageOptions.Controls.Add(Me.cbSelectTemplate)
        Me.tabPageOptions.Controls.Add(Me.lblSelectTemplate)
        Me.tabPageOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabPageOptions.Name = "tabPageOptions"
        Me.tabPageOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageOptions.Size = New System.Drawing.Size(334, 299)
        Me.tabPageOptions.TabIndex = 0
        Me.tabPageOptions.Text = "Options"
        Me.tabPageOptions.UseVisualStyleBackColor = True
        '
        'gbWorkflowOptions
        '
        Me.gbWorkflowOptions.Controls.Add(Me.pnlPerformCheck)
        Me.gbWorkflowOptions.Controls.Add(Me.lblEnterpriseService)
        Me.gbWorkflowOptions.Controls.Add(Me.rbWaitOnStep)
        Me.gbWorkflowOptions.Controls.Add(Me.rbMoveToNextStep)
        Me.gbWorkflowOptions.Location = New System.Drawing.Point(9, 47)
        Me.gbWorkflowOptions.Name = "gbWorkflowOptions"
        Me.gbWorkflowOptions.Size = New System.Drawing.Size(300, 227)
        Me.gbWorkflowOptions.TabIndex = 2
        Me.gbWorkflowOptions.TabStop = False
        Me.gbWorkflowOptions.Text = "Workflow Options"
        '
        'pnlPerformCheck
        '
        Me.pnlPerformCheck.Controls.Add(Me.chkBoxMakeImportedDocRoutedDoc)
        Me.pnlPerformCheck.Controls.Add(Me.lblPriority)
        Me.pnlPerformCheck.Controls.Add(Me.lblWith)
        Me.pnlPerformCheck.Controls.Add(Me.lblOnServerGroup)
        Me.pnlPerformCheck.Controls.Add(Me.cbPriority)
        Me.pnlPerformCheck.Controls.Add(Me.cbServerGroups)
        Me.pnlPerformCheck.Controls.Add(Me.lblMinutes)
        Me.pnlPerformCheck.Controls.Add(Me.lblHours)
        Me.pnlPerformCheck.Controls.Add(Me.lblDays)
        Me.pnlPerformCheck.Controls.Add(Me.nudMinutes)
        Me.pnlPerformCheck.Controls.Add(Me.nudHours)
        Me.pnlPerformCheck.Controls.Add(Me.nudDays)
        Me.pnlPerformCheck.Controls.Add(Me.lblPerformCheck)
        Me.pnlPerformCheck.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPerformCheck.Enabled = False
        Me.pnlPerformCheck.Location = New System.Drawing.Point(3, 81)
        Me.pnlPerformCheck.Name = "pnlPerformCheck"
        Me.pnlPerformCheck.Size = New System.Drawing.Size(294, 143)
        Me.pnlPerformCheck.TabIndex = 5
        '
        'chkBoxMakeImportedDocRoutedDoc
        '
        Me.chkBoxMakeImportedDocRoutedDoc.AutoSize = True
        Me.chkBoxMakeImportedDocRoutedDoc.Location = New System.Drawing.Point(8, 10)
        Me.chkBoxMakeImportedDocRoutedDoc.Name = "chkBoxMakeImportedDocRoutedDoc"
        Me.chkBoxMakeImportedDocRoutedDoc.Size = New System.Drawing.Size(257, 17)
        Me.chkBoxMakeImportedDocRoutedDoc.TabIndex = 27
        Me.chkBoxMakeImportedDocRoutedDoc.Text = "Make Imported Document the Routed Document"
        Me.chkBoxMakeImportedDocRoutedDoc.UseVisualStyleBackColor = True
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Location = New System.Drawing.Point(252, 111)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(37, 13)
        Me.lblPriority.TabIndex = 26
        Me.lblPriority.Text = "priority"
        '
        'lblWith
        '
        Me.lblWith.AutoSize = True
        Me.lblWith.Location = New System.Drawing.Point(64, 111)
        Me.lblWith.Name = "lblWith"
        Me.lblWith.Size = New System.Drawing.Size(26, 13)
        Me.lblWith.TabIndex = 25
        Me.lblWith.Text = "with"
        '
        'lblOnServerGroup
        '
        Me.lblOnServerGroup.AutoSize = True
        Me.lblOnServerGroup.Location = New System.Drawing.Point(5, 84)
        Me.lblOnServerGroup.Name = "lblOnServerGroup"
        Me.lblOnServerGroup.Size = New System.Drawing.Size(85, 13)
        Me.lblOnServerGroup.TabIndex = 24
        Me.lblOnServerGroup.Text = "on Server Group"
        '
        'cbPriority
        '
        Me.cbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPriority.FormattingEnabled = True
        Me.cbPriority.Location = New System.Drawing.Point(96, 108)
        Me.cbPriority.Name = "cbPriority"
        Me.cbPriority.Size = New System.Drawing.Size(150, 21)
        Me.cbPriority.TabIndex = 23
        '
        'cbServerGroups
        '
        Me.cbServerGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbServerGroups.FormattingEnabled = True
        Me.cbServerGroups.Location = New System.Drawing.Point(96, 81)
        Me.cbServerGroups.Name = "cbServerGroups"
        Me.cbServerGroups.Size = New System.Drawing.Size(150, 21)
        Me.cbServerGroups.TabIndex = 22
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.Location = New System.Drawing.Point(234, 53)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(49, 13)
        Me.lblMinutes.TabIndex = 21
        Me.lblMinutes.Text = "minute(s)"
        '
        'lblHours
        '
        Me.lblHours.AutoSize = True
        Me.lblHours.Location = New System.Drawing.Point(143, 53)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(39, 13)
        Me.lblHours.TabIndex = 20
        Me.lblHours.Text = "hour(s)"
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Location = New System.Drawing.Point(55, 53)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(35, 13)
        Me.lblDays.TabIndex = 19
        Me.lblDays.Text = "day(s)"
        '
        'nudMinutes
        '
        Me.nudMinutes.Location = New System.Drawing.Point(188, 51)
        Me.nudMinutes.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudMinutes.Name = "nudMinutes"
        Me.nudMinutes.Size = New System.Drawing.Size(41, 20)
        Me.nudMinutes.TabIndex = 18
        Me.nudMinutes.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'nudHours
        '
        Me.nudHours.Location = New System.Drawing.Point(96, 51)
        Me.nudHours.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudHours.Name = "nudHours"
        Me.nudHours.Size = New System.Drawing.Size(41, 20)
        Me.nudHours.TabIndex = 17
        '
        'nudDays
        '
        Me.nudDays.Location = New System.Drawing.Point(8, 51)
        Me.nudDays.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudDays.Name = "nudDays"
        Me.nudDays.Size = New System.Drawing.Size(41, 20)
        Me.nudDays.TabIndex = 16
        '
        'lblPerformCheck
        '
        Me.lblPerformCheck.AutoSize = True
        Me.lblPerformCheck.Location = New System.Drawing.Point(5, 30)
        Me.lblPerformCheck.Name = "lblPerformCheck"
        Me.lblPerformCheck.Size = New System.Drawing.Size(159, 13)
        Me.lblPerformCheck.TabIndex = 15
        Me.lblPerformCheck.Text = "Perform signatures check every:"
        '
        'lblEnterpriseService
        '
        Me.lblEnterpriseService.AutoSize = True
        Me.lblEnterpriseService.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterpriseService.Location = New System.Drawing.Point(28, 66)
        Me.lblEnterpriseService.Name = "lblEnterpriseService"
        Me.lblEnterpriseService.Size = New System.Drawing.Size(178, 12)
        Me.lblEnterpriseService.TabIndex = 2
        Me.lblEnterpriseService.Text = "Note: Requires Enterprise Service"
        '
        'rbWaitOnStep
        '
        Me.rbWaitOnStep.Location = New System.Drawing.Point(11, 42)
        Me.rbWaitOnStep.Name = "rbWaitOnStep"
        Me.rbWaitOnStep.Size = New System.Drawing.Size(278, 36)
        Me.rbWaitOnStep.TabIndex = 1
        Me.rbWaitOnStep.TabStop = True
        Me.rbWaitOnStep.Text = "Wait on step until all signatures have been applied"
        Me.rbWaitOnStep.UseVisualStyleBackColor = True
        '
        'rbMoveToNextStep
        '
        Me.rbMoveToNextStep.AutoSize = True
        Me.rbMoveToNextStep.Checked = True
        Me.rbMoveToNextStep.Location = New System.Drawing.Point(11, 23)
        Me.rbMoveToNextStep.Name = "rbMoveToNextStep"
        Me.rbMoveToNextStep.Size = New System.Drawing.Size(270, 17)
        Me.rbMoveToNextStep.TabIndex = 0
        Me.rbMoveToNextStep.TabStop = True
        Me.rbMoveToNextStep.Text = "Move to next step as soon as signature email is sent"
        Me.rbMoveToNextStep.UseVisualStyleBackColor = True
        '
        'cbSelectTemplate
        '
        Me.cbSelectTemplate.DisplayMember = "name"
        Me.cbSelectTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectTemplate.FormattingEnabled = True
        Me.cbSelectTemplate.Location = New System.Drawing.Point(99, 13)
        Me.cbSelectTemplate.Name = "cbSelectTemplate"
        Me.cbSelectTemplate.Size = New System.Drawing.Size(180, 21)
        Me.cbSelectTemplate.TabIndex = 1
        '
        'lblSelectTemplate
        '
        Me.lblSelectTemplate.AutoSize = True
        Me.lblSelectTemplate.Location = New System.Drawing.Point(6, 16)
        Me.lblSelectTemplate.Name = "lblSelectTemplate"
        Me.lblSelectTemplate.Size = New System.Drawing.Size(87, 13)
        Me.lblSelectTemplate.TabIndex = 0
        Me.lblSelectTemplate.Text = "Select Template:"
        '
        'tabPageEmailSettings
        '
        Me.tabPageEmailSettings.Controls.Add(Me.btnToConfigure)
        Me.tabPageEmailSettings.Controls.Add(Me.cbEmailFrom)
        Me.tabPageEmailSettings.Controls.Add(Me.lblFrom)
        Me.tabPageEmailSettings.Controls.Add(Me.lblTo)
        Me.tabPageEmailSettings.Controls.Add(Me.lblSubject)
        Me.tabPageEmailSettings.Controls.Add(Me.lblBody)
        Me.tabPageEmailSettings.Controls.Add(Me.lblIncludedItems)
        Me.tabPageEmailSettings.Controls.Add(Me.termUCBody)
        Me.tabPageEmailSettings.Controls.Add(Me.termUCSubject)
        Me.tabPageEmailSettings.Controls.Add(Me.lvIncludedItems)
        Me.tabPageEmailSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabPageEmailSettings.Name = "tabPageEmailSettings"
        Me.tabPageEmailSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageEmailSettings.Size = New System.Drawing.Size(334, 299)
        Me.tabPageEmailSettings.TabIndex = 1
        Me.tabPageEmailSettings.Text = "E-mail Settings"
        Me.tabPageEmailSettings.UseVisualStyleBackColor = True
        '
        'btnToConfigure
        '
        Me.btnToConfigure.Location = New System.Drawing.Point(93, 46)
        Me.btnToConfigure.Name = "btnToConfigure"
        Me.btnToConfigure.Size = New System.Drawing.Size(225, 23)
        Me.btnToConfigure.TabIndex = 39
        Me.btnToConfigure.Text = "Configure"
        Me.btnToConfigure.UseVisualStyleBackColor = True
        '
        'cbEmailFrom
        '
        Me.cbEmailFrom.DisplayMember = "FBUserName"
        Me.cbEmailFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmailFrom.FormattingEnabled = True
        Me.cbEmailFrom.Location = New System.Drawing.Point(93, 14)
        Me.cbEmailFrom.Name = "cbEmailFrom"
        Me.cbEmailFrom.Size = New System.Drawing.Size(225, 21)
        Me.cbEmailFrom.TabIndex = 38
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFrom.Location = New System.Drawing.Point(54, 17)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 37
        Me.lblFrom.Text = "From:"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTo.Location = New System.Drawing.Point(64, 51)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 29
        Me.lblTo.Text = "To:"
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSubject.Location = New System.Drawing.Point(41, 85)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(46, 13)
        Me.lblSubject.TabIndex = 30
        Me.lblSubject.Text = "Subject:"
        '
        'lblBody
        '
        Me.lblBody.AutoSize = True
        Me.lblBody.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBody.Location = New System.Drawing.Point(53, 119)
        Me.lblBody.Name = "lblBody"
        Me.lblBody.Size = New System.Drawing.Size(34, 13)
        Me.lblBody.TabIndex = 31
        Me.lblBody.Text = "Body:"
        '
        'lblIncludedItems
        '
        Me.lblIncludedItems.AutoSize = True
        Me.lblIncludedItems.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblIncludedItems.Location = New System.Drawing.Point(8, 146)
        Me.lblIncludedItems.Name = "lblIncludedItems"
        Me.lblIncludedItems.Size = New System.Drawing.Size(79, 13)
        Me.lblIncludedItems.TabIndex = 32
        Me.lblIncludedItems.Text = "Included Items:"
        '
        'termUCBody
        '
        Me.termUCBody.Context = Nothing
        Me.termUCBody.Debugging = False
        Me.termUCBody.Location = New System.Drawing.Point(93, 112)
        Me.termUCBody.Name = "termUCBody"
        Me.termUCBody.Size = New System.Drawing.Size(225, 26)
        Me.termUCBody.TabIndex = 36
        Me.termUCBody.Term = Nothing
        '
        'termUCSubject
        '
        Me.termUCSubject.Context = Nothing
        Me.termUCSubject.Debugging = False
        Me.termUCSubject.Location = New System.Drawing.Point(93, 78)
        Me.termUCSubject.Name = "termUCSubject"
        Me.termUCSubject.Size = New System.Drawing.Size(225, 26)
        Me.termUCSubject.TabIndex = 35
        Me.termUCSubject.Term = Nothing
        '
        'lvIncludedItems
        '
        Me.lvIncludedItems.CheckBoxes = True
        Me.lvIncludedItems.HideSelection = False
        Me.lvIncludedItems.Location = New System.Drawing.Point(93, 146)
        Me.lvIncludedItems.Name = "lvIncludedItems"
        Me.lvIncludedItems.Size = New System.Drawing.Size(225, 84)
        Me.lvIncludedItems.TabIndex = 33
        Me.lvIncludedItems.UseCompatibleStateImageBehavior = False
        Me.lvIncludedItems.View = System.Windows.Forms.View.List
        '
        'ESignUc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.lblDocusignNotSetUp)
        Me.Controls.Add(Me.lblESignDescription)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "ESignUc"
        Me.Size = New System.Drawing.Size(371, 450)
        Me.tabControl1.ResumeLayout(False)
        Me.tabPageOptions.ResumeLayout(False)
        Me.tabPageOptions.PerformLayout()
        Me.gbWorkflowOptions.ResumeLayout(False)
        Me.gbWorkflowOptions.PerformLayout()
        Me.pnlPerformCheck.ResumeLayout(False)
        Me.pnlPerformCheck.PerformLayout()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageEmailSettings.ResumeLayout(False)
        Me.tabPageEmailSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescription As Label
    Friend WithEvents tbDescription As TextBox
    Friend WithEvents lblESignDescription As Label
    Friend WithEvents lblDocusignNotSetUp As Label
    Friend WithEvents tabControl1 As TabControl
    Friend WithEvents tabPageOptions As TabPage
    Friend WithEvents cbSelectTemplate As ComboBox
    Friend WithEvents lblSelectTemplate As Label
    Friend WithEvents tabPageEmailSettings As TabPage
    Friend WithEvents gbWorkflowOptions As GroupBox
    Friend WithEvents rbWaitOnStep As RadioButton
    Friend WithEvents rbMoveToNextStep As RadioButton
    Friend WithEvents lblEnterpriseService As Label
    Friend WithEvents cbEmailFrom As ComboBox
    Friend WithEvents lblFrom As Label
    Friend WithEvents lblTo As Label
    Friend WithEvents lblSubject As Label
    Friend WithEvents termUCBody As Conditions.TermUC
    Friend WithEvents lblBody As Label
    Friend WithEvents termUCSubject As Conditions.TermUC
    Friend WithEvents lblIncludedItems As Label
    Friend WithEvents lvIncludedItems As ListView
    Friend WithEvents btnToConfigure As Button
    Friend WithEvents pnlPerformCheck As Panel
    Friend WithEvents lblPriority As Label
    Friend WithEvents lblWith As Label
    Friend WithEvents lblOnServerGroup As Label
    Friend WithEvents cbPriority As ComboBox
    Friend WithEvents cbServerGroups As ComboBox
    Friend WithEvents lblMinutes As Label
    Friend WithEvents lblHours As Label
    Friend WithEvents lblDays As Label
    Friend WithEvents nudMinutes As NumericUpDown
    Friend WithEvents nudHours As NumericUpDown
    Friend WithEvents nudDays As NumericUpDown
    Friend WithEvents lblPerformCheck As Label
    Friend WithEvents chkBoxMakeImportedDocRoutedDoc As CheckBox
End Class
End Namespace
