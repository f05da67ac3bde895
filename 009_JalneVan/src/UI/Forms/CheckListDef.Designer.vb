Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckListDef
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckListDef))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblReasonCode = New System.Windows.Forms.Label()
        Me.Description = New FBTextBox()
        Me.CheckCode = New FBTextBox()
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
        'Description
        '
        Me.Description.AccessibleDescription = Nothing
        Me.Description.AccessibleName = Nothing
        resources.ApplyResources(Me.Description, "Description")
        Me.Description.BackgroundImage = Nothing
        Me.Description.FBObject = Nothing
        Me.Description.FBProperty = "Description"
        Me.Description.Font = Nothing
        Me.Description.Name = "Description"
        '
        'CheckCode
        '
        Me.CheckCode.AccessibleDescription = Nothing
        Me.CheckCode.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckCode, "CheckCode")
        Me.CheckCode.BackgroundImage = Nothing
        Me.CheckCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CheckCode.FBObject = Nothing
        Me.CheckCode.FBProperty = "CheckCode"
        Me.CheckCode.Font = Nothing
        Me.CheckCode.Name = "CheckCode"
        Me.CheckCode.ReadOnly = True
        Me.CheckCode.TabStop = False
        '
        'CheckListDef
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.CheckCode)
        Me.Controls.Add(Me.Description)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblReasonCode)
        Me.Font = Nothing
        Me.Name = "CheckListDef"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblReasonCode As System.Windows.Forms.Label
    Friend WithEvents Description As FBTextBox
    Friend WithEvents CheckCode As FBTextBox
End Class
End Namespace
