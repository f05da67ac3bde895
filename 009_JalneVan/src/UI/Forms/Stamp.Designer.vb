Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Stamp
    Inherits BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Stamp))
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.StampName = New JalneVan.UI.Forms.FBTextBox()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.StampID = New JalneVan.UI.Forms.FBTextBox()
        Me.DateStamp = New JalneVan.UI.Forms.FBCheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label23
        '
        Me.Label23.AccessibleDescription = Nothing
        Me.Label23.AccessibleName = Nothing
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Font = Nothing
        Me.Label23.Name = "Label23"
        '
        'lblName
        '
        Me.lblName.AccessibleDescription = Nothing
        Me.lblName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Font = Nothing
        Me.lblName.Name = "lblName"
        '
        'StampName
        '
        Me.StampName.AccessibleDescription = Nothing
        Me.StampName.AccessibleName = Nothing
        resources.ApplyResources(Me.StampName, "StampName")
        Me.StampName.BackgroundImage = Nothing
        Me.StampName.FBObject = Nothing
        Me.StampName.FBProperty = "Name"
        Me.StampName.Font = Nothing
        Me.StampName.Name = "StampName"
        '
        'picBox
        '
        Me.picBox.AccessibleDescription = Nothing
        Me.picBox.AccessibleName = Nothing
        resources.ApplyResources(Me.picBox, "picBox")
        Me.picBox.BackgroundImage = Nothing
        Me.picBox.Font = Nothing
        Me.picBox.ImageLocation = Nothing
        Me.picBox.Name = "picBox"
        Me.picBox.TabStop = False
        '
        'btnUpload
        '
        Me.btnUpload.AccessibleDescription = Nothing
        Me.btnUpload.AccessibleName = Nothing
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.BackgroundImage = Nothing
        Me.btnUpload.Font = Nothing
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'StampID
        '
        Me.StampID.AccessibleDescription = Nothing
        Me.StampID.AccessibleName = Nothing
        resources.ApplyResources(Me.StampID, "StampID")
        Me.StampID.BackgroundImage = Nothing
        Me.StampID.FBObject = Nothing
        Me.StampID.FBProperty = "StampID"
        Me.StampID.Font = Nothing
        Me.StampID.Name = "StampID"
        Me.StampID.ReadOnly = True
        Me.StampID.TabStop = False
        '
        'DateStamp
        '
        Me.DateStamp.AccessibleDescription = Nothing
        Me.DateStamp.AccessibleName = Nothing
        resources.ApplyResources(Me.DateStamp, "DateStamp")
        Me.DateStamp.BackgroundImage = Nothing
        Me.DateStamp.FBObject = Nothing
        Me.DateStamp.FBProperty = "DateStamp"
        Me.DateStamp.Font = Nothing
        Me.DateStamp.Name = "DateStamp"
        Me.DateStamp.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.picBox)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.btnUpload)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'Stamp
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.StampID)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DateStamp)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.StampName)
        Me.Font = Nothing
        Me.Name = "Stamp"
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents StampName As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents StampID As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents DateStamp As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
End Namespace
