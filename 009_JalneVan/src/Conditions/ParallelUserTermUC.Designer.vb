Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ParallelUserTermUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParallelUserTermUC))
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtBoxOtherCode = New System.Windows.Forms.TextBox()
        Me.lblOtherCode = New System.Windows.Forms.Label()
        Me.cboCode = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.Name = "lblCode"
        '
        'txtBoxOtherCode
        '
        resources.ApplyResources(Me.txtBoxOtherCode, "txtBoxOtherCode")
        Me.txtBoxOtherCode.Name = "txtBoxOtherCode"
        '
        'lblOtherCode
        '
        resources.ApplyResources(Me.lblOtherCode, "lblOtherCode")
        Me.lblOtherCode.Name = "lblOtherCode"
        '
        'cboCode
        '
        Me.cboCode.FormattingEnabled = True
        Me.cboCode.Items.AddRange(New Object() {resources.GetString("cboCode.Items")})
        resources.ApplyResources(Me.cboCode, "cboCode")
        Me.cboCode.Name = "cboCode"
        '
        'ParallelUserTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboCode)
        Me.Controls.Add(Me.lblOtherCode)
        Me.Controls.Add(Me.txtBoxOtherCode)
        Me.Controls.Add(Me.lblCode)
        Me.Name = "ParallelUserTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCode As Label
    Friend WithEvents txtBoxOtherCode As TextBox
    Friend WithEvents lblOtherCode As Label
    Friend WithEvents cboCode As ComboBox
End Class
End Namespace
