Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldDisplayOrder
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFieldDisplayOrder))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "FB_UserDel_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "FB_add_16.gif")
        Me.ImageList1.Images.SetKeyName(2, "FB_Admin_16.gif")
        Me.ImageList1.Images.SetKeyName(3, "FB_Cancel_16.gif")
        Me.ImageList1.Images.SetKeyName(4, "FB_Checkin_16.gif")
        Me.ImageList1.Images.SetKeyName(5, "FB_Checklist_16.gif")
        Me.ImageList1.Images.SetKeyName(6, "FB_Checkout_16.gif")
        Me.ImageList1.Images.SetKeyName(7, "FB_Clipboard_16.gif")
        Me.ImageList1.Images.SetKeyName(8, "FB_Close_16.gif")
        Me.ImageList1.Images.SetKeyName(9, "FB_Connect_16.gif")
        Me.ImageList1.Images.SetKeyName(10, "FB_Copy_16.gif")
        Me.ImageList1.Images.SetKeyName(11, "FB_Delete_16.gif")
        Me.ImageList1.Images.SetKeyName(12, "FB_Disconnect_16.gif")
        Me.ImageList1.Images.SetKeyName(13, "FB_DocLocation_16.gif")
        Me.ImageList1.Images.SetKeyName(14, "FB_Documents_16.gif")
        Me.ImageList1.Images.SetKeyName(15, "FB_edit_16.gif")
        Me.ImageList1.Images.SetKeyName(16, "FB_Fields_16.gif")
        Me.ImageList1.Images.SetKeyName(17, "FB_Group_16.gif")
        Me.ImageList1.Images.SetKeyName(18, "FB_Logout_16.gif")
        Me.ImageList1.Images.SetKeyName(19, "FB_New_16.gif")
        Me.ImageList1.Images.SetKeyName(20, "FB_Options_16.gif")
        Me.ImageList1.Images.SetKeyName(21, "FB_Password_16.gif")
        Me.ImageList1.Images.SetKeyName(22, "FB_Plugin_16.gif")
        Me.ImageList1.Images.SetKeyName(23, "FB_Project_16.gif")
        Me.ImageList1.Images.SetKeyName(24, "FB_Projects_16.GIF")
        Me.ImageList1.Images.SetKeyName(25, "FB_Register_16.gif")
        Me.ImageList1.Images.SetKeyName(26, "FB_Save_16.gif")
        Me.ImageList1.Images.SetKeyName(27, "FB_Stamp_16.gif")
        Me.ImageList1.Images.SetKeyName(28, "FB_Unlock_16.gif")
        Me.ImageList1.Images.SetKeyName(29, "FB_User_16.gif")
        Me.ImageList1.Images.SetKeyName(30, "FB_UserAdd_16.gif")
        Me.ImageList1.Images.SetKeyName(31, "FB_Related_16.gif")
        Me.ImageList1.Images.SetKeyName(32, "FB_COLD_16.gif")
        Me.ImageList1.Images.SetKeyName(33, "FB_DivSep_16.gif")
        Me.ImageList1.Images.SetKeyName(34, "FB_Labels_16.gif")
        Me.ImageList1.Images.SetKeyName(35, "FB_Sep_16.GIF")
        Me.ImageList1.Images.SetKeyName(36, "FB_Workflow_16.gif")
        Me.ImageList1.Images.SetKeyName(37, "FB_Up_16.gif")
        Me.ImageList1.Images.SetKeyName(38, "FB_Down_16.gif")
        Me.ImageList1.Images.SetKeyName(39, "FB_Sort_AZ_16.gif")
        Me.ImageList1.Images.SetKeyName(40, "FB_Eform_16.gif")
        Me.ImageList1.Images.SetKeyName(41, "FB_Eform_Process_16.gif")
        Me.ImageList1.Images.SetKeyName(42, "FB_Vendor_16.gif")
        '
        'btnOK
        '
        Me.btnOK.AccessibleDescription = Nothing
        Me.btnOK.AccessibleName = Nothing
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.BackgroundImage = Nothing
        Me.btnOK.Font = Nothing
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleDescription = Nothing
        Me.btnCancel.AccessibleName = Nothing
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackgroundImage = Nothing
        Me.btnCancel.Font = Nothing
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.btnDown)
        Me.GroupBox1.Controls.Add(Me.btnUp)
        Me.GroupBox1.Controls.Add(Me.ListBox1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnDown
        '
        Me.btnDown.AccessibleDescription = Nothing
        Me.btnDown.AccessibleName = Nothing
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.BackgroundImage = Nothing
        Me.btnDown.Font = Nothing
        Me.btnDown.ImageList = Me.ImageList1
        Me.btnDown.Name = "btnDown"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.AccessibleDescription = Nothing
        Me.btnUp.AccessibleName = Nothing
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.BackgroundImage = Nothing
        Me.btnUp.Font = Nothing
        Me.btnUp.ImageList = Me.ImageList1
        Me.btnUp.Name = "btnUp"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.AccessibleDescription = Nothing
        Me.ListBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.BackgroundImage = Nothing
        Me.ListBox1.Font = Nothing
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Name = "ListBox1"
        '
        'frmFieldDisplayOrder
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFieldDisplayOrder"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
End Namespace
