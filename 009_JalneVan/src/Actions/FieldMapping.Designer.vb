Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldMapping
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FieldMapping))
        Me.cmbDestinationField = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.cmbSourceField = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbDestinationField
        '
        Me.cmbDestinationField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDestinationField.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDestinationField, "cmbDestinationField")
        Me.cmbDestinationField.Name = "cmbDestinationField"
        '
        'label2
        '
        resources.ApplyResources(Me.label2, "label2")
        Me.label2.Name = "label2"
        '
        'cmbSourceField
        '
        Me.cmbSourceField.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSourceField, "cmbSourceField")
        Me.cmbSourceField.Name = "cmbSourceField"
        '
        'FieldMapping
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cmbDestinationField)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.cmbSourceField)
        Me.Name = "FieldMapping"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmbDestinationField As System.Windows.Forms.ComboBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSourceField As System.Windows.Forms.ComboBox
End Class
End Namespace
