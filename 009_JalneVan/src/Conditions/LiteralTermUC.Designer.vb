Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LiteralTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LiteralTermUC))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.radText = New System.Windows.Forms.RadioButton()
        Me.radNumber = New System.Windows.Forms.RadioButton()
        Me.radDate = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.radBool = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtValue
        '
        resources.ApplyResources(Me.txtValue, "txtValue")
        Me.txtValue.Name = "txtValue"
        '
        'radText
        '
        resources.ApplyResources(Me.radText, "radText")
        Me.radText.Name = "radText"
        Me.radText.TabStop = True
        Me.radText.UseVisualStyleBackColor = True
        '
        'radNumber
        '
        resources.ApplyResources(Me.radNumber, "radNumber")
        Me.radNumber.Name = "radNumber"
        Me.radNumber.TabStop = True
        Me.radNumber.UseVisualStyleBackColor = True
        '
        'radDate
        '
        resources.ApplyResources(Me.radDate, "radDate")
        Me.radDate.Name = "radDate"
        Me.radDate.TabStop = True
        Me.radDate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'radBool
        '
        resources.ApplyResources(Me.radBool, "radBool")
        Me.radBool.Name = "radBool"
        Me.radBool.TabStop = True
        Me.radBool.UseVisualStyleBackColor = True
        '
        'LiteralTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.radBool)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.radDate)
        Me.Controls.Add(Me.radNumber)
        Me.Controls.Add(Me.radText)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.Label1)
        Me.Name = "LiteralTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents radText As System.Windows.Forms.RadioButton
    Friend WithEvents radNumber As System.Windows.Forms.RadioButton
    Friend WithEvents radDate As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radBool As System.Windows.Forms.RadioButton

End Class
End Namespace
