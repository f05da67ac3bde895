Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reason
    Inherits JalneVan.UI.Forms.BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Reason))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblReasonCode = New System.Windows.Forms.Label()
        Me.ReasonName = New JalneVan.UI.Forms.FBTextBox()
        Me.ReasonCode = New JalneVan.UI.Forms.FBTextBox()
        Me.Routine = New JalneVan.UI.Forms.FBCheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'lblReasonCode
        '
        Me.lblReasonCode.AccessibleDescription = Nothing
        Me.lblReasonCode.AccessibleName = Nothing
        resources.ApplyResources(Me.lblReasonCode, "lblReasonCode")
        Me.lblReasonCode.Font = Nothing
        Me.lblReasonCode.Name = "lblReasonCode"
        '
        'ReasonName
        '
        Me.ReasonName.AccessibleDescription = Nothing
        Me.ReasonName.AccessibleName = Nothing
        resources.ApplyResources(Me.ReasonName, "ReasonName")
        Me.ReasonName.BackgroundImage = Nothing
        Me.ReasonName.FBObject = Nothing
        Me.ReasonName.FBProperty = "Name"
        Me.ReasonName.Font = Nothing
        Me.ReasonName.Name = "ReasonName"
        '
        'ReasonCode
        '
        Me.ReasonCode.AccessibleDescription = Nothing
        Me.ReasonCode.AccessibleName = Nothing
        resources.ApplyResources(Me.ReasonCode, "ReasonCode")
        Me.ReasonCode.BackgroundImage = Nothing
        Me.ReasonCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReasonCode.FBObject = Nothing
        Me.ReasonCode.FBProperty = "ReasonCode"
        Me.ReasonCode.Font = Nothing
        Me.ReasonCode.Name = "ReasonCode"
        Me.ReasonCode.ReadOnly = True
        Me.ReasonCode.TabStop = False
        '
        'Routine
        '
        Me.Routine.AccessibleDescription = Nothing
        Me.Routine.AccessibleName = Nothing
        resources.ApplyResources(Me.Routine, "Routine")
        Me.Routine.BackgroundImage = Nothing
        Me.Routine.FBObject = Nothing
        Me.Routine.FBProperty = "Routine"
        Me.Routine.Font = Nothing
        Me.Routine.Name = "Routine"
        Me.Routine.UseVisualStyleBackColor = True
        '
        'Reason
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Routine)
        Me.Controls.Add(Me.ReasonCode)
        Me.Controls.Add(Me.ReasonName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblReasonCode)
        Me.Font = Nothing
        Me.Name = "Reason"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblReasonCode As System.Windows.Forms.Label
    Friend WithEvents ReasonName As FBTextBox
    Friend WithEvents ReasonCode As FBTextBox
    Friend WithEvents Routine As FBCheckBox

End Class
End Namespace
