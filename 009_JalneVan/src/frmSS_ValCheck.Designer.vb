<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSS_ValCheck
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSS_ValCheck))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.User = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.JalneVanEntitiesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cb_optionToCheck = New System.Windows.Forms.ComboBox()
        Me.cb_evaluator = New System.Windows.Forms.ComboBox()
        Me.gbDescription = New System.Windows.Forms.GroupBox()
        Me.lbDescription = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JalneVanEntitiesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Value, Me.User})
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        '
        'Value
        '
        Me.Value.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Value.FillWeight = 150.0!
        resources.ApplyResources(Me.Value, "Value")
        Me.Value.Name = "Value"
        Me.Value.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'User
        '
        Me.User.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.User.FillWeight = 150.0!
        resources.ApplyResources(Me.User, "User")
        Me.User.Name = "User"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'JalneVanEntitiesBindingSource
        '
        Me.JalneVanEntitiesBindingSource.DataSource = GetType(ObdaTix.JalneVanEntities)
        '
        'cb_optionToCheck
        '
        Me.cb_optionToCheck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_optionToCheck.FormattingEnabled = True
        resources.ApplyResources(Me.cb_optionToCheck, "cb_optionToCheck")
        Me.cb_optionToCheck.Name = "cb_optionToCheck"
        '
        'cb_evaluator
        '
        Me.cb_evaluator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_evaluator.FormattingEnabled = True
        resources.ApplyResources(Me.cb_evaluator, "cb_evaluator")
        Me.cb_evaluator.Name = "cb_evaluator"
        '
        'gbDescription
        '
        Me.gbDescription.Controls.Add(Me.lbDescription)
        resources.ApplyResources(Me.gbDescription, "gbDescription")
        Me.gbDescription.Name = "gbDescription"
        Me.gbDescription.TabStop = False
        '
        'lbDescription
        '
        resources.ApplyResources(Me.lbDescription, "lbDescription")
        Me.lbDescription.Name = "lbDescription"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmSS_ValCheck
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gbDescription)
        Me.Controls.Add(Me.cb_evaluator)
        Me.Controls.Add(Me.cb_optionToCheck)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "frmSS_ValCheck"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JalneVanEntitiesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDescription.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents btCancel As Button
    Friend WithEvents btOK As Button
    Friend WithEvents JalneVanEntitiesBindingSource As BindingSource
    Friend WithEvents Value As DataGridViewTextBoxColumn
    Friend WithEvents User As DataGridViewComboBoxColumn
    Friend WithEvents cb_optionToCheck As ComboBox
    Friend WithEvents cb_evaluator As ComboBox
    Friend WithEvents gbDescription As GroupBox
    Friend WithEvents lbDescription As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
