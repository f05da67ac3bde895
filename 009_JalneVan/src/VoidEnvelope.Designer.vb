<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VoidEnvelope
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VoidEnvelope))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.txtReason = New System.Windows.Forms.RichTextBox()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnVoid = New System.Windows.Forms.Button()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'Label1
    '
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.Name = "Label1"
    '
    'txtReason
    '
    resources.ApplyResources(Me.txtReason, "txtReason")
    Me.txtReason.Name = "txtReason"
    '
    'btnCancel
    '
    resources.ApplyResources(Me.btnCancel, "btnCancel")
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnVoid
    '
    resources.ApplyResources(Me.btnVoid, "btnVoid")
    Me.btnVoid.Name = "btnVoid"
    Me.btnVoid.UseVisualStyleBackColor = True
    '
    'Label2
    '
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.Name = "Label2"
    '
    'VoidEnvelope
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.btnVoid)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.txtReason)
    Me.Controls.Add(Me.Label1)
    Me.Name = "VoidEnvelope"
    Me.ShowIcon = False
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents Label1 As Label
  Friend WithEvents txtReason As RichTextBox
  Friend WithEvents btnCancel As Button
  Friend WithEvents btnVoid As Button
  Friend WithEvents Label2 As Label
End Class
