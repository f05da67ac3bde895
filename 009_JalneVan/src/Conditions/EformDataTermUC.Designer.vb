Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformDataTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformDataTermUC))
        Me.tbVariableName = New System.Windows.Forms.TextBox()
        Me.lb_eDPName = New System.Windows.Forms.Label()
        Me.lb_eFromDataInstruction = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tbVariableName
        '
        resources.ApplyResources(Me.tbVariableName, "tbVariableName")
        Me.tbVariableName.Name = "tbVariableName"
        '
        'lb_eDPName
        '
        resources.ApplyResources(Me.lb_eDPName, "lb_eDPName")
        Me.lb_eDPName.Name = "lb_eDPName"
        '
        'lb_eFromDataInstruction
        '
        resources.ApplyResources(Me.lb_eFromDataInstruction, "lb_eFromDataInstruction")
        Me.lb_eFromDataInstruction.Name = "lb_eFromDataInstruction"
        '
        'EformDataTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lb_eFromDataInstruction)
        Me.Controls.Add(Me.lb_eDPName)
        Me.Controls.Add(Me.tbVariableName)
        Me.Name = "EformDataTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbVariableName As TextBox
    Friend WithEvents lb_eDPName As Label
    Friend WithEvents lb_eFromDataInstruction As Label
End Class
End Namespace
