<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectionSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectionSettings))
        Me.chkFaster = New System.Windows.Forms.CheckBox()
        Me.lvGroups = New System.Windows.Forms.ListView()
        Me.tabUnrelatedFilter = New System.Windows.Forms.TabPage()
        Me.cmbThisUnlinkedField1 = New System.Windows.Forms.ComboBox()
        Me.cmbRelUnlinkedField3 = New System.Windows.Forms.ComboBox()
        Me.cmbThisUnlinkedField2 = New System.Windows.Forms.ComboBox()
        Me.cmbThisUnlinkedField3 = New System.Windows.Forms.ComboBox()
        Me.cmbRelUnlinkedField1 = New System.Windows.Forms.ComboBox()
        Me.cmbRelUnlinkedField2 = New System.Windows.Forms.ComboBox()
        Me.chkSecondValues = New System.Windows.Forms.CheckBox()
        Me.btnCreateProject = New System.Windows.Forms.Button()
        Me.txtDateBlankValue = New System.Windows.Forms.TextBox()
        Me.cmbLinkerProject = New System.Windows.Forms.ComboBox()
        Me.tabMany = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radManyToMany = New System.Windows.Forms.RadioButton()
        Me.radManyToOne = New System.Windows.Forms.RadioButton()
        Me.radOneToMany = New System.Windows.Forms.RadioButton()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabDivSep = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbSeparator = New System.Windows.Forms.ComboBox()
        Me.cmbDivider = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tabGroups = New System.Windows.Forms.TabPage()
        Me.tabOther = New System.Windows.Forms.TabPage()
        Me.lblDateBlankValue = New System.Windows.Forms.Label()
        Me.lblNumericBlankValue = New System.Windows.Forms.Label()
        Me.txtNumericBlankValue = New System.Windows.Forms.TextBox()
        Me.chkShowCount = New System.Windows.Forms.CheckBox()
        Me.chkDisableLinking = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtRelationsName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbThisLinkedField1 = New System.Windows.Forms.ComboBox()
        Me.cmbThisLinkedField3 = New System.Windows.Forms.ComboBox()
        Me.cmbRelatedProj = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbThisLinkedField2 = New System.Windows.Forms.ComboBox()
        Me.txtThisProject = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbRelLinkedField3 = New System.Windows.Forms.ComboBox()
        Me.cmbRelLinkedField1 = New System.Windows.Forms.ComboBox()
        Me.cmbRelLinkedField2 = New System.Windows.Forms.ComboBox()
        Me.tabUnrelatedFilter.SuspendLayout()
        Me.tabMany.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabDivSep.SuspendLayout()
        Me.tabGroups.SuspendLayout()
        Me.tabOther.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkFaster
        '
        resources.ApplyResources(Me.chkFaster, "chkFaster")
        Me.chkFaster.Name = "chkFaster"
        Me.chkFaster.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_chkFaster
        Me.chkFaster.UseVisualStyleBackColor = True
        '
        'lvGroups
        '
        Me.lvGroups.CheckBoxes = True
        resources.ApplyResources(Me.lvGroups, "lvGroups")
        Me.lvGroups.Name = "lvGroups"
        Me.lvGroups.UseCompatibleStateImageBehavior = False
        Me.lvGroups.View = System.Windows.Forms.View.List
        '
        'tabUnrelatedFilter
        '
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbThisUnlinkedField1)
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbRelUnlinkedField3)
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbThisUnlinkedField2)
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbThisUnlinkedField3)
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbRelUnlinkedField1)
        Me.tabUnrelatedFilter.Controls.Add(Me.cmbRelUnlinkedField2)
        resources.ApplyResources(Me.tabUnrelatedFilter, "tabUnrelatedFilter")
        Me.tabUnrelatedFilter.Name = "tabUnrelatedFilter"
        Me.tabUnrelatedFilter.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_tabUnrelatedFilter
        Me.tabUnrelatedFilter.UseVisualStyleBackColor = True
        '
        'cmbThisUnlinkedField1
        '
        Me.cmbThisUnlinkedField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisUnlinkedField1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisUnlinkedField1, "cmbThisUnlinkedField1")
        Me.cmbThisUnlinkedField1.Name = "cmbThisUnlinkedField1"
        '
        'cmbRelUnlinkedField3
        '
        Me.cmbRelUnlinkedField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelUnlinkedField3.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelUnlinkedField3, "cmbRelUnlinkedField3")
        Me.cmbRelUnlinkedField3.Name = "cmbRelUnlinkedField3"
        '
        'cmbThisUnlinkedField2
        '
        Me.cmbThisUnlinkedField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisUnlinkedField2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisUnlinkedField2, "cmbThisUnlinkedField2")
        Me.cmbThisUnlinkedField2.Name = "cmbThisUnlinkedField2"
        '
        'cmbThisUnlinkedField3
        '
        Me.cmbThisUnlinkedField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisUnlinkedField3.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisUnlinkedField3, "cmbThisUnlinkedField3")
        Me.cmbThisUnlinkedField3.Name = "cmbThisUnlinkedField3"
        '
        'cmbRelUnlinkedField1
        '
        Me.cmbRelUnlinkedField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelUnlinkedField1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelUnlinkedField1, "cmbRelUnlinkedField1")
        Me.cmbRelUnlinkedField1.Name = "cmbRelUnlinkedField1"
        '
        'cmbRelUnlinkedField2
        '
        Me.cmbRelUnlinkedField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelUnlinkedField2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelUnlinkedField2, "cmbRelUnlinkedField2")
        Me.cmbRelUnlinkedField2.Name = "cmbRelUnlinkedField2"
        '
        'chkSecondValues
        '
        resources.ApplyResources(Me.chkSecondValues, "chkSecondValues")
        Me.chkSecondValues.Name = "chkSecondValues"
        Me.chkSecondValues.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_chkSecondValues
        Me.chkSecondValues.UseVisualStyleBackColor = True
        '
        'btnCreateProject
        '
        resources.ApplyResources(Me.btnCreateProject, "btnCreateProject")
        Me.btnCreateProject.Name = "btnCreateProject"
        Me.btnCreateProject.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_btnCreateProject
        Me.btnCreateProject.UseVisualStyleBackColor = True
        '
        'txtDateBlankValue
        '
        resources.ApplyResources(Me.txtDateBlankValue, "txtDateBlankValue")
        Me.txtDateBlankValue.Name = "txtDateBlankValue"
        '
        'cmbLinkerProject
        '
        Me.cmbLinkerProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLinkerProject.FormattingEnabled = True
        resources.ApplyResources(Me.cmbLinkerProject, "cmbLinkerProject")
        Me.cmbLinkerProject.Name = "cmbLinkerProject"
        '
        'tabMany
        '
        Me.tabMany.Controls.Add(Me.chkFaster)
        Me.tabMany.Controls.Add(Me.chkSecondValues)
        Me.tabMany.Controls.Add(Me.btnCreateProject)
        Me.tabMany.Controls.Add(Me.cmbLinkerProject)
        Me.tabMany.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tabMany, "tabMany")
        Me.tabMany.Name = "tabMany"
        Me.tabMany.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_tabMany
        Me.tabMany.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radManyToMany)
        Me.GroupBox3.Controls.Add(Me.radManyToOne)
        Me.GroupBox3.Controls.Add(Me.radOneToMany)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'radManyToMany
        '
        resources.ApplyResources(Me.radManyToMany, "radManyToMany")
        Me.radManyToMany.Name = "radManyToMany"
        Me.radManyToMany.TabStop = True
        Me.radManyToMany.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_tabMany
        Me.radManyToMany.UseVisualStyleBackColor = True
        '
        'radManyToOne
        '
        resources.ApplyResources(Me.radManyToOne, "radManyToOne")
        Me.radManyToOne.Checked = True
        Me.radManyToOne.Name = "radManyToOne"
        Me.radManyToOne.TabStop = True
        Me.radManyToOne.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_ManyToOne
        Me.radManyToOne.UseVisualStyleBackColor = True
        '
        'radOneToMany
        '
        resources.ApplyResources(Me.radOneToMany, "radOneToMany")
        Me.radOneToMany.Name = "radOneToMany"
        Me.radOneToMany.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_OneToMany
        Me.radOneToMany.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = Global.JalneVan.My.Resources.Resources.Forms_Message_Box_String2
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = Global.JalneVan.My.Resources.Resources.Forms_Message_Box_String1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabDivSep)
        Me.TabControl1.Controls.Add(Me.tabGroups)
        Me.TabControl1.Controls.Add(Me.tabOther)
        Me.TabControl1.Controls.Add(Me.tabMany)
        Me.TabControl1.Controls.Add(Me.tabUnrelatedFilter)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabDivSep
        '
        Me.tabDivSep.Controls.Add(Me.Label3)
        Me.tabDivSep.Controls.Add(Me.Label5)
        Me.tabDivSep.Controls.Add(Me.cmbSeparator)
        Me.tabDivSep.Controls.Add(Me.cmbDivider)
        Me.tabDivSep.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.tabDivSep, "tabDivSep")
        Me.tabDivSep.Name = "tabDivSep"
        Me.tabDivSep.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_tabDivSep
        Me.tabDivSep.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cmbSeparator
        '
        Me.cmbSeparator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeparator.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSeparator, "cmbSeparator")
        Me.cmbSeparator.Name = "cmbSeparator"
        '
        'cmbDivider
        '
        Me.cmbDivider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDivider.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDivider, "cmbDivider")
        Me.cmbDivider.Name = "cmbDivider"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'tabGroups
        '
        Me.tabGroups.Controls.Add(Me.lvGroups)
        resources.ApplyResources(Me.tabGroups, "tabGroups")
        Me.tabGroups.Name = "tabGroups"
        Me.tabGroups.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_Groups
        Me.tabGroups.UseVisualStyleBackColor = True
        '
        'tabOther
        '
        Me.tabOther.Controls.Add(Me.lblDateBlankValue)
        Me.tabOther.Controls.Add(Me.txtDateBlankValue)
        Me.tabOther.Controls.Add(Me.lblNumericBlankValue)
        Me.tabOther.Controls.Add(Me.txtNumericBlankValue)
        Me.tabOther.Controls.Add(Me.chkShowCount)
        Me.tabOther.Controls.Add(Me.chkDisableLinking)
        resources.ApplyResources(Me.tabOther, "tabOther")
        Me.tabOther.Name = "tabOther"
        Me.tabOther.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_tabOther
        Me.tabOther.UseVisualStyleBackColor = True
        '
        'lblDateBlankValue
        '
        resources.ApplyResources(Me.lblDateBlankValue, "lblDateBlankValue")
        Me.lblDateBlankValue.Name = "lblDateBlankValue"
        '
        'lblNumericBlankValue
        '
        resources.ApplyResources(Me.lblNumericBlankValue, "lblNumericBlankValue")
        Me.lblNumericBlankValue.Name = "lblNumericBlankValue"
        '
        'txtNumericBlankValue
        '
        resources.ApplyResources(Me.txtNumericBlankValue, "txtNumericBlankValue")
        Me.txtNumericBlankValue.Name = "txtNumericBlankValue"
        '
        'chkShowCount
        '
        resources.ApplyResources(Me.chkShowCount, "chkShowCount")
        Me.chkShowCount.Name = "chkShowCount"
        Me.chkShowCount.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_chkShowCount
        Me.chkShowCount.UseVisualStyleBackColor = True
        '
        'chkDisableLinking
        '
        resources.ApplyResources(Me.chkDisableLinking, "chkDisableLinking")
        Me.chkDisableLinking.Name = "chkDisableLinking"
        Me.chkDisableLinking.Text = Global.JalneVan.My.Resources.Resources.RelatedDocs_Text_chkDisableLinking
        Me.chkDisableLinking.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'txtRelationsName
        '
        resources.ApplyResources(Me.txtRelationsName, "txtRelationsName")
        Me.txtRelationsName.Name = "txtRelationsName"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cmbThisLinkedField1
        '
        Me.cmbThisLinkedField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisLinkedField1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisLinkedField1, "cmbThisLinkedField1")
        Me.cmbThisLinkedField1.Name = "cmbThisLinkedField1"
        '
        'cmbThisLinkedField3
        '
        Me.cmbThisLinkedField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisLinkedField3.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisLinkedField3, "cmbThisLinkedField3")
        Me.cmbThisLinkedField3.Name = "cmbThisLinkedField3"
        '
        'cmbRelatedProj
        '
        Me.cmbRelatedProj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelatedProj.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelatedProj, "cmbRelatedProj")
        Me.cmbRelatedProj.Name = "cmbRelatedProj"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cmbThisLinkedField2
        '
        Me.cmbThisLinkedField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThisLinkedField2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbThisLinkedField2, "cmbThisLinkedField2")
        Me.cmbThisLinkedField2.Name = "cmbThisLinkedField2"
        '
        'txtThisProject
        '
        resources.ApplyResources(Me.txtThisProject, "txtThisProject")
        Me.txtThisProject.Name = "txtThisProject"
        Me.txtThisProject.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRelationsName)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmbThisLinkedField1)
        Me.GroupBox2.Controls.Add(Me.cmbThisLinkedField3)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbRelatedProj)
        Me.GroupBox2.Controls.Add(Me.cmbThisLinkedField2)
        Me.GroupBox2.Controls.Add(Me.txtThisProject)
        Me.GroupBox2.Controls.Add(Me.cmbRelLinkedField3)
        Me.GroupBox2.Controls.Add(Me.cmbRelLinkedField1)
        Me.GroupBox2.Controls.Add(Me.cmbRelLinkedField2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cmbRelLinkedField3
        '
        Me.cmbRelLinkedField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelLinkedField3.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelLinkedField3, "cmbRelLinkedField3")
        Me.cmbRelLinkedField3.Name = "cmbRelLinkedField3"
        '
        'cmbRelLinkedField1
        '
        Me.cmbRelLinkedField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelLinkedField1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelLinkedField1, "cmbRelLinkedField1")
        Me.cmbRelLinkedField1.Name = "cmbRelLinkedField1"
        '
        'cmbRelLinkedField2
        '
        Me.cmbRelLinkedField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelLinkedField2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRelLinkedField2, "cmbRelLinkedField2")
        Me.cmbRelLinkedField2.Name = "cmbRelLinkedField2"
        '
        'frmConnectionSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmConnectionSettings"
        Me.ShowIcon = False
        Me.tabUnrelatedFilter.ResumeLayout(False)
        Me.tabMany.ResumeLayout(False)
        Me.tabMany.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabDivSep.ResumeLayout(False)
        Me.tabDivSep.PerformLayout()
        Me.tabGroups.ResumeLayout(False)
        Me.tabOther.ResumeLayout(False)
        Me.tabOther.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkFaster As System.Windows.Forms.CheckBox
    Friend WithEvents lvGroups As System.Windows.Forms.ListView
    Friend WithEvents tabUnrelatedFilter As System.Windows.Forms.TabPage
    Friend WithEvents cmbThisUnlinkedField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRelUnlinkedField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbThisUnlinkedField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbThisUnlinkedField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRelUnlinkedField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRelUnlinkedField2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkSecondValues As System.Windows.Forms.CheckBox
    Friend WithEvents btnCreateProject As System.Windows.Forms.Button
    Friend WithEvents txtDateBlankValue As System.Windows.Forms.TextBox
    Friend WithEvents cmbLinkerProject As System.Windows.Forms.ComboBox
    Friend WithEvents tabMany As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents radManyToMany As System.Windows.Forms.RadioButton
    Friend WithEvents radManyToOne As System.Windows.Forms.RadioButton
    Friend WithEvents radOneToMany As System.Windows.Forms.RadioButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabDivSep As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDivider As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tabGroups As System.Windows.Forms.TabPage
    Friend WithEvents tabOther As System.Windows.Forms.TabPage
    Friend WithEvents lblDateBlankValue As System.Windows.Forms.Label
    Friend WithEvents lblNumericBlankValue As System.Windows.Forms.Label
    Friend WithEvents txtNumericBlankValue As System.Windows.Forms.TextBox
    Friend WithEvents chkShowCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisableLinking As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents txtRelationsName As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbThisLinkedField1 As ComboBox
    Friend WithEvents cmbThisLinkedField3 As ComboBox
    Friend WithEvents cmbRelatedProj As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbThisLinkedField2 As ComboBox
    Friend WithEvents txtThisProject As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cmbRelLinkedField3 As ComboBox
    Friend WithEvents cmbRelLinkedField1 As ComboBox
    Friend WithEvents cmbRelLinkedField2 As ComboBox
End Class
