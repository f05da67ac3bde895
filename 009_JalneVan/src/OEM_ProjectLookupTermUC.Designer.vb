<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_ProjectLookupTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OEM_ProjectLookupTermUC))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tb_thisProj = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbSelectProject = New System.Windows.Forms.ComboBox()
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
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tb_thisProj
        '
        resources.ApplyResources(Me.tb_thisProj, "tb_thisProj")
        Me.tb_thisProj.Name = "tb_thisProj"
        Me.tb_thisProj.ReadOnly = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'cbSelectProject
        '
        Me.cbSelectProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectProject.FormattingEnabled = True
        resources.ApplyResources(Me.cbSelectProject, "cbSelectProject")
        Me.cbSelectProject.Name = "cbSelectProject"
        '
        'cbotherField1
        '
        Me.cbotherField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotherField1.FormattingEnabled = True
        resources.ApplyResources(Me.cbotherField1, "cbotherField1")
        Me.cbotherField1.Name = "cbotherField1"
        '
        'cbVarInput
        '
        Me.cbVarInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVarInput.FormattingEnabled = True
        resources.ApplyResources(Me.cbVarInput, "cbVarInput")
        Me.cbVarInput.Name = "cbVarInput"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lb_varOrUsr
        '
        resources.ApplyResources(Me.lb_varOrUsr, "lb_varOrUsr")
        Me.lb_varOrUsr.Name = "lb_varOrUsr"
        '
        'lab_selectedProj
        '
        resources.ApplyResources(Me.lab_selectedProj, "lab_selectedProj")
        Me.lab_selectedProj.Name = "lab_selectedProj"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cbmpField1
        '
        Me.cbmpField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField1.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField1, "cbmpField1")
        Me.cbmpField1.Name = "cbmpField1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cbmpField2
        '
        Me.cbmpField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField2.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField2, "cbmpField2")
        Me.cbmpField2.Name = "cbmpField2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cbmpField3
        '
        Me.cbmpField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmpField3.FormattingEnabled = True
        resources.ApplyResources(Me.cbmpField3, "cbmpField3")
        Me.cbmpField3.Name = "cbmpField3"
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
        'OEM_ProjectLookupTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tb_thisProj)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cbSelectProject)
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
        Me.Name = "OEM_ProjectLookupTermUC"
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_thisProj As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbSelectProject As System.Windows.Forms.ComboBox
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
