Namespace StencilExtensions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SwitchStencilForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SwitchStencilForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.gvActions = New System.Windows.Forms.DataGridView()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Connection = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDefault = New System.Windows.Forms.ComboBox()
        Me.lblDefault = New System.Windows.Forms.Label()
        Me.lblValueString = New System.Windows.Forms.Label()
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LeftTermUC = New JalneVan.Conditions.TermUC()
        CType(Me.gvActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'gvActions
        '
        Me.gvActions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gvActions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gvActions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Value, Me.Connection})
        resources.ApplyResources(Me.gvActions, "gvActions")
        Me.gvActions.Name = "gvActions"
        '
        'Value
        '
        Me.Value.DataPropertyName = "Value"
        resources.ApplyResources(Me.Value, "Value")
        Me.Value.Name = "Value"
        '
        'Connection
        '
        resources.ApplyResources(Me.Connection, "Connection")
        Me.Connection.Name = "Connection"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboDefault
        '
        Me.cboDefault.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefault.FormattingEnabled = True
        resources.ApplyResources(Me.cboDefault, "cboDefault")
        Me.cboDefault.Name = "cboDefault"
        '
        'lblDefault
        '
        resources.ApplyResources(Me.lblDefault, "lblDefault")
        Me.lblDefault.Name = "lblDefault"
        '
        'lblValueString
        '
        resources.ApplyResources(Me.lblValueString, "lblValueString")
        Me.lblValueString.Name = "lblValueString"
        '
        'cboOperator
        '
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.FormattingEnabled = True
        resources.ApplyResources(Me.cboOperator, "cboOperator")
        Me.cboOperator.Name = "cboOperator"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'LeftTermUC
        '
        Me.LeftTermUC.Context = Nothing
        Me.LeftTermUC.Debugging = False
        resources.ApplyResources(Me.LeftTermUC, "LeftTermUC")
        Me.LeftTermUC.Name = "LeftTermUC"
        Me.LeftTermUC.Term = Nothing
        '
        'SwitchStencilForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LeftTermUC)
        Me.Controls.Add(Me.cboOperator)
        Me.Controls.Add(Me.lblValueString)
        Me.Controls.Add(Me.lblDefault)
        Me.Controls.Add(Me.cboDefault)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.gvActions)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "SwitchStencilForm"
        Me.ShowInTaskbar = False
        CType(Me.gvActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents gvActions As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Connection As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents cboDefault As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefault As System.Windows.Forms.Label
    Friend WithEvents lblValueString As System.Windows.Forms.Label
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents LeftTermUC As JalneVan.Conditions.TermUC
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
