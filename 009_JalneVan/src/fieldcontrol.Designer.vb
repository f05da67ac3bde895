<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fieldcontrol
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fieldcontrol))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlfield = New System.Windows.Forms.Panel()
        Me.btnArrow = New System.Windows.Forms.Button()
        Me.lblFieldConter = New System.Windows.Forms.Label()
        Me.ddlFieldType = New System.Windows.Forms.ComboBox()
        Me.chkList = New System.Windows.Forms.CheckBox()
        Me.chkRequiredField = New System.Windows.Forms.CheckBox()
        Me.chkUniqueField = New System.Windows.Forms.CheckBox()
        Me.chkDoubleEntry = New System.Windows.Forms.CheckBox()
        Me.chkHome = New System.Windows.Forms.CheckBox()
        Me.txtMaxLen = New System.Windows.Forms.TextBox()
        Me.txtMinLen = New System.Windows.Forms.TextBox()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.pnlRadioKeyField = New System.Windows.Forms.Panel()
        Me.rdbKeyField = New System.Windows.Forms.RadioButton()
        Me.pnlRadioKeyVisualField = New System.Windows.Forms.Panel()
        Me.rdbKeyVisualField = New System.Windows.Forms.RadioButton()
        Me.pnlRadioSortField = New System.Windows.Forms.Panel()
        Me.rdbSortField = New System.Windows.Forms.RadioButton()
        Me.pnlmask = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ddlDateMask = New System.Windows.Forms.ComboBox()
        Me.txtMask = New System.Windows.Forms.TextBox()
        Me.lblDefaultValue = New System.Windows.Forms.Label()
        Me.txtKeyVisualMask = New System.Windows.Forms.TextBox()
        Me.lblKVMask = New System.Windows.Forms.Label()
        Me.txtDefaultValue = New System.Windows.Forms.TextBox()
        Me.pnlProject = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ddlProjectLink = New System.Windows.Forms.ComboBox()
        Me.pnlFieldOption = New System.Windows.Forms.Panel()
        Me.lblFieldOptionInfo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFieldOptions = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlfield.SuspendLayout()
        Me.pnlRadioKeyField.SuspendLayout()
        Me.pnlRadioKeyVisualField.SuspendLayout()
        Me.pnlRadioSortField.SuspendLayout()
        Me.pnlmask.SuspendLayout()
        Me.pnlProject.SuspendLayout()
        Me.pnlFieldOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlfield)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlmask)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlProject)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlFieldOption)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'pnlfield
        '
        Me.pnlfield.Controls.Add(Me.btnArrow)
        Me.pnlfield.Controls.Add(Me.lblFieldConter)
        Me.pnlfield.Controls.Add(Me.ddlFieldType)
        Me.pnlfield.Controls.Add(Me.chkList)
        Me.pnlfield.Controls.Add(Me.chkRequiredField)
        Me.pnlfield.Controls.Add(Me.chkUniqueField)
        Me.pnlfield.Controls.Add(Me.chkDoubleEntry)
        Me.pnlfield.Controls.Add(Me.chkHome)
        Me.pnlfield.Controls.Add(Me.txtMaxLen)
        Me.pnlfield.Controls.Add(Me.txtMinLen)
        Me.pnlfield.Controls.Add(Me.txtFieldName)
        Me.pnlfield.Controls.Add(Me.pnlRadioKeyField)
        Me.pnlfield.Controls.Add(Me.pnlRadioKeyVisualField)
        Me.pnlfield.Controls.Add(Me.pnlRadioSortField)
        resources.ApplyResources(Me.pnlfield, "pnlfield")
        Me.pnlfield.Name = "pnlfield"
        '
        'btnArrow
        '
        Me.btnArrow.BackgroundImage = Global.JalneVan.My.Resources.Resources.FB_edit_161
        resources.ApplyResources(Me.btnArrow, "btnArrow")
        Me.btnArrow.Name = "btnArrow"
        Me.btnArrow.UseVisualStyleBackColor = True
        '
        'lblFieldConter
        '
        resources.ApplyResources(Me.lblFieldConter, "lblFieldConter")
        Me.lblFieldConter.Name = "lblFieldConter"
        '
        'ddlFieldType
        '
        Me.ddlFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFieldType.FormattingEnabled = True
        resources.ApplyResources(Me.ddlFieldType, "ddlFieldType")
        Me.ddlFieldType.Name = "ddlFieldType"
        '
        'chkList
        '
        resources.ApplyResources(Me.chkList, "chkList")
        Me.chkList.Checked = True
        Me.chkList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkList.Name = "chkList"
        Me.chkList.UseVisualStyleBackColor = True
        '
        'chkRequiredField
        '
        resources.ApplyResources(Me.chkRequiredField, "chkRequiredField")
        Me.chkRequiredField.Name = "chkRequiredField"
        Me.chkRequiredField.UseVisualStyleBackColor = True
        '
        'chkUniqueField
        '
        resources.ApplyResources(Me.chkUniqueField, "chkUniqueField")
        Me.chkUniqueField.Name = "chkUniqueField"
        Me.chkUniqueField.UseVisualStyleBackColor = True
        '
        'chkDoubleEntry
        '
        resources.ApplyResources(Me.chkDoubleEntry, "chkDoubleEntry")
        Me.chkDoubleEntry.Name = "chkDoubleEntry"
        Me.chkDoubleEntry.UseVisualStyleBackColor = True
        '
        'chkHome
        '
        resources.ApplyResources(Me.chkHome, "chkHome")
        Me.chkHome.Name = "chkHome"
        Me.chkHome.UseVisualStyleBackColor = True
        '
        'txtMaxLen
        '
        resources.ApplyResources(Me.txtMaxLen, "txtMaxLen")
        Me.txtMaxLen.Name = "txtMaxLen"
        '
        'txtMinLen
        '
        resources.ApplyResources(Me.txtMinLen, "txtMinLen")
        Me.txtMinLen.Name = "txtMinLen"
        '
        'txtFieldName
        '
        resources.ApplyResources(Me.txtFieldName, "txtFieldName")
        Me.txtFieldName.Name = "txtFieldName"
        '
        'pnlRadioKeyField
        '
        Me.pnlRadioKeyField.Controls.Add(Me.rdbKeyField)
        resources.ApplyResources(Me.pnlRadioKeyField, "pnlRadioKeyField")
        Me.pnlRadioKeyField.Name = "pnlRadioKeyField"
        '
        'rdbKeyField
        '
        resources.ApplyResources(Me.rdbKeyField, "rdbKeyField")
        Me.rdbKeyField.Name = "rdbKeyField"
        Me.rdbKeyField.TabStop = True
        Me.rdbKeyField.UseVisualStyleBackColor = False
        '
        'pnlRadioKeyVisualField
        '
        Me.pnlRadioKeyVisualField.Controls.Add(Me.rdbKeyVisualField)
        resources.ApplyResources(Me.pnlRadioKeyVisualField, "pnlRadioKeyVisualField")
        Me.pnlRadioKeyVisualField.Name = "pnlRadioKeyVisualField"
        '
        'rdbKeyVisualField
        '
        resources.ApplyResources(Me.rdbKeyVisualField, "rdbKeyVisualField")
        Me.rdbKeyVisualField.Name = "rdbKeyVisualField"
        Me.rdbKeyVisualField.TabStop = True
        Me.rdbKeyVisualField.UseVisualStyleBackColor = True
        '
        'pnlRadioSortField
        '
        Me.pnlRadioSortField.Controls.Add(Me.rdbSortField)
        resources.ApplyResources(Me.pnlRadioSortField, "pnlRadioSortField")
        Me.pnlRadioSortField.Name = "pnlRadioSortField"
        Me.pnlRadioSortField.TabStop = True
        '
        'rdbSortField
        '
        resources.ApplyResources(Me.rdbSortField, "rdbSortField")
        Me.rdbSortField.Name = "rdbSortField"
        Me.rdbSortField.TabStop = True
        Me.rdbSortField.UseVisualStyleBackColor = True
        '
        'pnlmask
        '
        resources.ApplyResources(Me.pnlmask, "pnlmask")
        Me.pnlmask.Controls.Add(Me.Label1)
        Me.pnlmask.Controls.Add(Me.ddlDateMask)
        Me.pnlmask.Controls.Add(Me.txtMask)
        Me.pnlmask.Controls.Add(Me.lblDefaultValue)
        Me.pnlmask.Controls.Add(Me.txtKeyVisualMask)
        Me.pnlmask.Controls.Add(Me.lblKVMask)
        Me.pnlmask.Controls.Add(Me.txtDefaultValue)
        Me.pnlmask.Name = "pnlmask"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ddlDateMask
        '
        Me.ddlDateMask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDateMask.FormattingEnabled = True
        resources.ApplyResources(Me.ddlDateMask, "ddlDateMask")
        Me.ddlDateMask.Name = "ddlDateMask"
        '
        'txtMask
        '
        resources.ApplyResources(Me.txtMask, "txtMask")
        Me.txtMask.Name = "txtMask"
        '
        'lblDefaultValue
        '
        resources.ApplyResources(Me.lblDefaultValue, "lblDefaultValue")
        Me.lblDefaultValue.Name = "lblDefaultValue"
        '
        'txtKeyVisualMask
        '
        resources.ApplyResources(Me.txtKeyVisualMask, "txtKeyVisualMask")
        Me.txtKeyVisualMask.Name = "txtKeyVisualMask"
        '
        'lblKVMask
        '
        resources.ApplyResources(Me.lblKVMask, "lblKVMask")
        Me.lblKVMask.Name = "lblKVMask"
        '
        'txtDefaultValue
        '
        resources.ApplyResources(Me.txtDefaultValue, "txtDefaultValue")
        Me.txtDefaultValue.Name = "txtDefaultValue"
        '
        'pnlProject
        '
        resources.ApplyResources(Me.pnlProject, "pnlProject")
        Me.pnlProject.Controls.Add(Me.Label4)
        Me.pnlProject.Controls.Add(Me.ddlProjectLink)
        Me.pnlProject.Name = "pnlProject"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'ddlProjectLink
        '
        Me.ddlProjectLink.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlProjectLink.FormattingEnabled = True
        resources.ApplyResources(Me.ddlProjectLink, "ddlProjectLink")
        Me.ddlProjectLink.Name = "ddlProjectLink"
        '
        'pnlFieldOption
        '
        resources.ApplyResources(Me.pnlFieldOption, "pnlFieldOption")
        Me.pnlFieldOption.Controls.Add(Me.lblFieldOptionInfo)
        Me.pnlFieldOption.Controls.Add(Me.Label5)
        Me.pnlFieldOption.Controls.Add(Me.txtFieldOptions)
        Me.pnlFieldOption.Name = "pnlFieldOption"
        '
        'lblFieldOptionInfo
        '
        resources.ApplyResources(Me.lblFieldOptionInfo, "lblFieldOptionInfo")
        Me.lblFieldOptionInfo.Name = "lblFieldOptionInfo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtFieldOptions
        '
        resources.ApplyResources(Me.txtFieldOptions, "txtFieldOptions")
        Me.txtFieldOptions.Name = "txtFieldOptions"
        '
        'fieldcontrol
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "fieldcontrol"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.pnlfield.ResumeLayout(False)
        Me.pnlfield.PerformLayout()
        Me.pnlRadioKeyField.ResumeLayout(False)
        Me.pnlRadioKeyVisualField.ResumeLayout(False)
        Me.pnlRadioSortField.ResumeLayout(False)
        Me.pnlmask.ResumeLayout(False)
        Me.pnlmask.PerformLayout()
        Me.pnlProject.ResumeLayout(False)
        Me.pnlProject.PerformLayout()
        Me.pnlFieldOption.ResumeLayout(False)
        Me.pnlFieldOption.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlfield As System.Windows.Forms.Panel
    Friend WithEvents rdbSortField As System.Windows.Forms.RadioButton
    Friend WithEvents rdbKeyVisualField As System.Windows.Forms.RadioButton
    Friend WithEvents rdbKeyField As System.Windows.Forms.RadioButton
    Friend WithEvents ddlFieldType As System.Windows.Forms.ComboBox
    Friend WithEvents chkRequiredField As System.Windows.Forms.CheckBox
    Friend WithEvents chkUniqueField As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoubleEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chkHome As System.Windows.Forms.CheckBox
    Friend WithEvents txtMaxLen As System.Windows.Forms.TextBox
    Friend WithEvents txtMinLen As System.Windows.Forms.TextBox
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents pnlmask As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMask As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultValue As System.Windows.Forms.Label
    Friend WithEvents txtKeyVisualMask As System.Windows.Forms.TextBox
    Friend WithEvents lblKVMask As System.Windows.Forms.Label
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents pnlProject As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ddlProjectLink As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFieldOption As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFieldOptions As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldConter As System.Windows.Forms.Label
    Friend WithEvents btnArrow As System.Windows.Forms.Button
    Friend WithEvents pnlRadioSortField As System.Windows.Forms.Panel
    Friend WithEvents pnlRadioKeyField As System.Windows.Forms.Panel
    Friend WithEvents pnlRadioKeyVisualField As System.Windows.Forms.Panel
    Friend WithEvents chkList As System.Windows.Forms.CheckBox
    Friend WithEvents ddlDateMask As System.Windows.Forms.ComboBox
    Friend WithEvents lblFieldOptionInfo As System.Windows.Forms.Label

End Class
