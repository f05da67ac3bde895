<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformAndExtraDataTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformAndExtraDataTermUC))
        Me.lb_eDPName = New System.Windows.Forms.Label()
        Me.TermUC_Variable = New JalneVan.Conditions.TermUC()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DollarNoteLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lb_eDPName
        '
        resources.ApplyResources(Me.lb_eDPName, "lb_eDPName")
        Me.lb_eDPName.Name = "lb_eDPName"
        '
        'TermUC_Variable
        '
        Me.TermUC_Variable.Context = Nothing
        Me.TermUC_Variable.Debugging = False
        resources.ApplyResources(Me.TermUC_Variable, "TermUC_Variable")
        Me.TermUC_Variable.Name = "TermUC_Variable"
        Me.TermUC_Variable.Term = Nothing
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {resources.GetString("cboType.Items"), resources.GetString("cboType.Items1")})
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'DollarNoteLabel
        '
        resources.ApplyResources(Me.DollarNoteLabel, "DollarNoteLabel")
        Me.DollarNoteLabel.Name = "DollarNoteLabel"
        '
        'EformAndExtraDataTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.DollarNoteLabel)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TermUC_Variable)
        Me.Controls.Add(Me.lb_eDPName)
        Me.Name = "EformAndExtraDataTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_eDPName As System.Windows.Forms.Label
    Friend WithEvents TermUC_Variable As JalneVan.Conditions.TermUC
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DollarNoteLabel As System.Windows.Forms.Label

End Class
