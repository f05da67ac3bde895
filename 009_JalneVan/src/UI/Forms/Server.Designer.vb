Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Server
    Inherits JalneVan.UI.Forms.BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Server))
        Me.ServerName = New JalneVan.UI.Forms.FBTextBox()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblMachineName = New System.Windows.Forms.Label()
        Me.MachineName = New JalneVan.UI.Forms.FBTextBox()
        Me.chkbServerAvailable = New System.Windows.Forms.CheckBox()
        Me.cmbAffinity = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ServerName
        '
        Me.ServerName.FBObject = Nothing
        Me.ServerName.FBProperty = "Name"
        resources.ApplyResources(Me.ServerName, "ServerName")
        Me.ServerName.Name = "ServerName"
        '
        'lblServerName
        '
        resources.ApplyResources(Me.lblServerName, "lblServerName")
        Me.lblServerName.Name = "lblServerName"
        '
        'lblMachineName
        '
        resources.ApplyResources(Me.lblMachineName, "lblMachineName")
        Me.lblMachineName.Name = "lblMachineName"
        '
        'MachineName
        '
        resources.ApplyResources(Me.MachineName, "MachineName")
        Me.MachineName.FBObject = Nothing
        Me.MachineName.FBProperty = "MachineName"
        Me.MachineName.Name = "MachineName"
        '
        'chkbServerAvailable
        '
        resources.ApplyResources(Me.chkbServerAvailable, "chkbServerAvailable")
        Me.chkbServerAvailable.Name = "chkbServerAvailable"
        Me.chkbServerAvailable.UseVisualStyleBackColor = True
        '
        'cmbAffinity
        '
        Me.cmbAffinity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAffinity.FormattingEnabled = True
        resources.ApplyResources(Me.cmbAffinity, "cmbAffinity")
        Me.cmbAffinity.Name = "cmbAffinity"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Server
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbAffinity)
        Me.Controls.Add(Me.chkbServerAvailable)
        Me.Controls.Add(Me.MachineName)
        Me.Controls.Add(Me.lblMachineName)
        Me.Controls.Add(Me.ServerName)
        Me.Controls.Add(Me.lblServerName)
        Me.Name = "Server"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ServerName As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblMachineName As System.Windows.Forms.Label
    Friend WithEvents MachineName As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents chkbServerAvailable As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAffinity As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
