<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformAndExtraDataActionUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformAndExtraDataActionUC))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.cboApplyTo = New System.Windows.Forms.ComboBox()
        Me.grpApplyTo = New System.Windows.Forms.GroupBox()
        Me.TermUC_Separator = New JalneVan.Conditions.TermUC()
        Me.lblSep = New System.Windows.Forms.Label()
        Me.TermUC_Divider = New JalneVan.Conditions.TermUC()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TermUC_Value = New JalneVan.Conditions.TermUC()
        Me.TermUC_Variable = New JalneVan.Conditions.TermUC()
        Me.grpApplyTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {resources.GetString("cboType.Items"), resources.GetString("cboType.Items1")})
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkOverwrite
        '
        resources.ApplyResources(Me.chkOverwrite, "chkOverwrite")
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'cboApplyTo
        '
        Me.cboApplyTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApplyTo.FormattingEnabled = True
        Me.cboApplyTo.Items.AddRange(New Object() {resources.GetString("cboApplyTo.Items"), resources.GetString("cboApplyTo.Items1"), resources.GetString("cboApplyTo.Items2"), resources.GetString("cboApplyTo.Items3")})
        resources.ApplyResources(Me.cboApplyTo, "cboApplyTo")
        Me.cboApplyTo.Name = "cboApplyTo"
        '
        'grpApplyTo
        '
        Me.grpApplyTo.Controls.Add(Me.TermUC_Separator)
        Me.grpApplyTo.Controls.Add(Me.lblSep)
        Me.grpApplyTo.Controls.Add(Me.TermUC_Divider)
        Me.grpApplyTo.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.grpApplyTo, "grpApplyTo")
        Me.grpApplyTo.Name = "grpApplyTo"
        Me.grpApplyTo.TabStop = False
        '
        'TermUC_Separator
        '
        Me.TermUC_Separator.Context = Nothing
        Me.TermUC_Separator.Debugging = False
        resources.ApplyResources(Me.TermUC_Separator, "TermUC_Separator")
        Me.TermUC_Separator.Name = "TermUC_Separator"
        Me.TermUC_Separator.Term = Nothing
        '
        'lblSep
        '
        resources.ApplyResources(Me.lblSep, "lblSep")
        Me.lblSep.Name = "lblSep"
        '
        'TermUC_Divider
        '
        Me.TermUC_Divider.Context = Nothing
        Me.TermUC_Divider.Debugging = False
        resources.ApplyResources(Me.TermUC_Divider, "TermUC_Divider")
        Me.TermUC_Divider.Name = "TermUC_Divider"
        Me.TermUC_Divider.Term = Nothing
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TermUC_Value
        '
        Me.TermUC_Value.Context = Nothing
        Me.TermUC_Value.Debugging = False
        resources.ApplyResources(Me.TermUC_Value, "TermUC_Value")
        Me.TermUC_Value.Name = "TermUC_Value"
        Me.TermUC_Value.Term = Nothing
        '
        'TermUC_Variable
        '
        Me.TermUC_Variable.Context = Nothing
        Me.TermUC_Variable.Debugging = False
        resources.ApplyResources(Me.TermUC_Variable, "TermUC_Variable")
        Me.TermUC_Variable.Name = "TermUC_Variable"
        Me.TermUC_Variable.Term = Nothing
        '
        'EformAndExtraDataActionUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cboApplyTo)
        Me.Controls.Add(Me.grpApplyTo)
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.TermUC_Value)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TermUC_Variable)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Name = "EformAndExtraDataActionUC"
        Me.grpApplyTo.ResumeLayout(False)
        Me.grpApplyTo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents cboType As Windows.Forms.ComboBox
    Friend WithEvents TermUC_Variable As JalneVan.Conditions.TermUC
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents TermUC_Value As JalneVan.Conditions.TermUC
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents chkOverwrite As Windows.Forms.CheckBox
    Friend WithEvents cboApplyTo As Windows.Forms.ComboBox
    Friend WithEvents grpApplyTo As Windows.Forms.GroupBox
    Friend WithEvents TermUC_Separator As JalneVan.Conditions.TermUC
    Friend WithEvents lblSep As Windows.Forms.Label
    Friend WithEvents TermUC_Divider As JalneVan.Conditions.TermUC
    Friend WithEvents Label4 As Windows.Forms.Label

End Class
