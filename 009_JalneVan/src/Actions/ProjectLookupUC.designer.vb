Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectLookupUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectLookupUC))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbSelectProject = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbotherField3 = New System.Windows.Forms.ComboBox()
        Me.cbotherField2 = New System.Windows.Forms.ComboBox()
        Me.cbotherField1 = New System.Windows.Forms.ComboBox()
        Me.cbmpField3 = New System.Windows.Forms.ComboBox()
        Me.cbmpField2 = New System.Windows.Forms.ComboBox()
        Me.cbmpField1 = New System.Windows.Forms.ComboBox()
        Me.lab_selectedProj = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbVarInput = New System.Windows.Forms.ComboBox()
        Me.lb_varOrUsr = New System.Windows.Forms.Label()
        Me.tb_Variable = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tb_thisProj = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tab_Mapping = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbUsrContain = New System.Windows.Forms.ComboBox()
        Me.lbContains = New System.Windows.Forms.Label()
        Me.rbUser = New System.Windows.Forms.RadioButton()
        Me.rbValue = New System.Windows.Forms.RadioButton()
        Me.tab_Variable = New System.Windows.Forms.TabPage()
        Me.cbScope = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tab_Mapping.SuspendLayout()
        Me.tab_Variable.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cbSelectProject
        '
        Me.cbSelectProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectProject.FormattingEnabled = True
        resources.ApplyResources(Me.cbSelectProject, "cbSelectProject")
        Me.cbSelectProject.Name = "cbSelectProject"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cbotherField3
        '
        Me.cbotherField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField3.FormattingEnabled = True
        resources.ApplyResources(Me.cbotherField3, "cbotherField3")
        Me.cbotherField3.Name = "cbotherField3"
        '
        'cbotherField2
        '
        Me.cbotherField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField2.FormattingEnabled = True
        resources.ApplyResources(Me.cbotherField2, "cbotherField2")
        Me.cbotherField2.Name = "cbotherField2"
        '
        'cbotherField1
        '
        Me.cbotherField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField1.FormattingEnabled = True
        resources.ApplyResources(Me.cbotherField1, "cbotherField1")
        Me.cbotherField1.Name = "cbotherField1"
        '
        'cbmpField3
        '
        Me.cbmpField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField3.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField3, "cbmpField3")
        Me.cbmpField3.Name = "cbmpField3"
        '
        'cbmpField2
        '
        Me.cbmpField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField2.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField2, "cbmpField2")
        Me.cbmpField2.Name = "cbmpField2"
        '
        'cbmpField1
        '
        Me.cbmpField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField1.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField1, "cbmpField1")
        Me.cbmpField1.Name = "cbmpField1"
        '
        'lab_selectedProj
        '
        resources.ApplyResources(Me.lab_selectedProj, "lab_selectedProj")
        Me.lab_selectedProj.Name = "lab_selectedProj"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbVarInput
        '
        Me.cbVarInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVarInput.FormattingEnabled = True
        resources.ApplyResources(Me.cbVarInput, "cbVarInput")
        Me.cbVarInput.Name = "cbVarInput"
        '
        'lb_varOrUsr
        '
        resources.ApplyResources(Me.lb_varOrUsr, "lb_varOrUsr")
        Me.lb_varOrUsr.Name = "lb_varOrUsr"
        '
        'tb_Variable
        '
        resources.ApplyResources(Me.tb_Variable, "tb_Variable")
        Me.tb_Variable.Name = "tb_Variable"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'tb_thisProj
        '
        resources.ApplyResources(Me.tb_thisProj, "tb_thisProj")
        Me.tb_thisProj.Name = "tb_thisProj"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_Mapping)
        Me.TabControl1.Controls.Add(Me.tab_Variable)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tab_Mapping
        '
        Me.tab_Mapping.Controls.Add(Me.GroupBox1)
        Me.tab_Mapping.Controls.Add(Me.cbUsrContain)
        Me.tab_Mapping.Controls.Add(Me.lbContains)
        Me.tab_Mapping.Controls.Add(Me.rbUser)
        Me.tab_Mapping.Controls.Add(Me.rbValue)
        Me.tab_Mapping.Controls.Add(Me.tb_thisProj)
        Me.tab_Mapping.Controls.Add(Me.GroupBox4)
        Me.tab_Mapping.Controls.Add(Me.cbSelectProject)
        Me.tab_Mapping.Controls.Add(Me.cbotherField1)
        Me.tab_Mapping.Controls.Add(Me.cbVarInput)
        Me.tab_Mapping.Controls.Add(Me.Label1)
        Me.tab_Mapping.Controls.Add(Me.lb_varOrUsr)
        Me.tab_Mapping.Controls.Add(Me.lab_selectedProj)
        Me.tab_Mapping.Controls.Add(Me.Label6)
        Me.tab_Mapping.Controls.Add(Me.cbmpField1)
        Me.tab_Mapping.Controls.Add(Me.Label5)
        Me.tab_Mapping.Controls.Add(Me.cbmpField2)
        Me.tab_Mapping.Controls.Add(Me.Label3)
        Me.tab_Mapping.Controls.Add(Me.cbmpField3)
        Me.tab_Mapping.Controls.Add(Me.cbotherField3)
        Me.tab_Mapping.Controls.Add(Me.cbotherField2)
        resources.ApplyResources(Me.tab_Mapping, "tab_Mapping")
        Me.tab_Mapping.Name = "tab_Mapping"
        Me.tab_Mapping.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cbUsrContain
        '
        Me.cbUsrContain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUsrContain.FormattingEnabled = True
        Me.cbUsrContain.Items.AddRange(New Object() {resources.GetString("cbUsrContain.Items"), resources.GetString("cbUsrContain.Items1")})
        resources.ApplyResources(Me.cbUsrContain, "cbUsrContain")
        Me.cbUsrContain.Name = "cbUsrContain"
        '
        'lbContains
        '
        resources.ApplyResources(Me.lbContains, "lbContains")
        Me.lbContains.Name = "lbContains"
        '
        'rbUser
        '
        resources.ApplyResources(Me.rbUser, "rbUser")
        Me.rbUser.Name = "rbUser"
        Me.rbUser.UseVisualStyleBackColor = True
        '
        'rbValue
        '
        resources.ApplyResources(Me.rbValue, "rbValue")
        Me.rbValue.Checked = True
        Me.rbValue.Name = "rbValue"
        Me.rbValue.TabStop = True
        Me.rbValue.UseVisualStyleBackColor = True
        '
        'tab_Variable
        '
        Me.tab_Variable.Controls.Add(Me.cbScope)
        Me.tab_Variable.Controls.Add(Me.Label2)
        Me.tab_Variable.Controls.Add(Me.tb_Variable)
        Me.tab_Variable.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tab_Variable, "tab_Variable")
        Me.tab_Variable.Name = "tab_Variable"
        Me.tab_Variable.UseVisualStyleBackColor = True
        '
        'cbScope
        '
        Me.cbScope.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbScope.FormattingEnabled = True
        Me.cbScope.Items.AddRange(New Object() {resources.GetString("cbScope.Items"), resources.GetString("cbScope.Items1"), resources.GetString("cbScope.Items2"), resources.GetString("cbScope.Items3"), resources.GetString("cbScope.Items4")})
        resources.ApplyResources(Me.cbScope, "cbScope")
        Me.cbScope.Name = "cbScope"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ProjectLookupUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ProjectLookupUC"
        Me.GroupBox4.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tab_Mapping.ResumeLayout(False)
        Me.tab_Mapping.PerformLayout()
        Me.tab_Variable.ResumeLayout(False)
        Me.tab_Variable.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbSelectProject As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbotherField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbotherField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbotherField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbmpField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbmpField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbmpField1 As System.Windows.Forms.ComboBox
    Friend WithEvents lab_selectedProj As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_Variable As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbVarInput As System.Windows.Forms.ComboBox
    Friend WithEvents lb_varOrUsr As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_thisProj As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tab_Mapping As System.Windows.Forms.TabPage
    Friend WithEvents tab_Variable As System.Windows.Forms.TabPage
    Friend WithEvents cbUsrContain As System.Windows.Forms.ComboBox
    Friend WithEvents lbContains As System.Windows.Forms.Label
    Friend WithEvents rbUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbValue As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbScope As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
