Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformProcess
    Inherits BaseControl

    'Control overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformProcess))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProcessName = New FBTextBox
        Me.AutoGenerateEnum = New FBEnumerationCombo
        Me.txtEFormProcessID = New FBTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'ProcessName
        '
        Me.ProcessName.AccessibleDescription = Nothing
        Me.ProcessName.AccessibleName = Nothing
        resources.ApplyResources(Me.ProcessName, "ProcessName")
        Me.ProcessName.BackgroundImage = Nothing
        Me.ProcessName.FBObject = Nothing
        Me.ProcessName.FBProperty = "Name"
        Me.ProcessName.Font = Nothing
        Me.ProcessName.Name = "ProcessName"
        '
        'AutoGenerateEnum
        '
        Me.AutoGenerateEnum.AccessibleDescription = Nothing
        Me.AutoGenerateEnum.AccessibleName = Nothing
        resources.ApplyResources(Me.AutoGenerateEnum, "AutoGenerateEnum")
        Me.AutoGenerateEnum.BackgroundImage = Nothing
        Me.AutoGenerateEnum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AutoGenerateEnum.FBEnumeration = "EFormAutoGenerate"
        Me.AutoGenerateEnum.FBObject = Nothing
        Me.AutoGenerateEnum.FBProperty = "AutoRun"
        Me.AutoGenerateEnum.Font = Nothing
        Me.AutoGenerateEnum.FormattingEnabled = True
        Me.AutoGenerateEnum.Name = "AutoGenerateEnum"
        '
        'txtEFormProcessID
        '
        Me.txtEFormProcessID.AccessibleDescription = Nothing
        Me.txtEFormProcessID.AccessibleName = Nothing
        resources.ApplyResources(Me.txtEFormProcessID, "txtEFormProcessID")
        Me.txtEFormProcessID.BackgroundImage = Nothing
        Me.txtEFormProcessID.FBObject = Nothing
        Me.txtEFormProcessID.FBProperty = "EFormProcessID"
        Me.txtEFormProcessID.Font = Nothing
        Me.txtEFormProcessID.Name = "txtEFormProcessID"
        Me.txtEFormProcessID.ReadOnly = True
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'EformProcess
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.txtEFormProcessID)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.AutoGenerateEnum)
        Me.Controls.Add(Me.ProcessName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "EformProcess"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProcessName As FBTextBox
    Friend WithEvents AutoGenerateEnum As FBEnumerationCombo
    Friend WithEvents txtEFormProcessID As FBTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
End Namespace
