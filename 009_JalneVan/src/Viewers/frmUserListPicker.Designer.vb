Namespace Viewers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserListPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserListPicker))
        Me.tmrLoadUsers = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstUserGroupList = New System.Windows.Forms.ListView()
        Me.imgUserGroup = New System.Windows.Forms.ImageList(Me.components)
        Me.chkSaveSelection = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picDeleteSelections = New System.Windows.Forms.PictureBox()
        Me.cmbSavedSelections = New System.Windows.Forms.ComboBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picUserList = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDeleteSelections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrLoadUsers
        '
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.chkSaveSelection)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.picDeleteSelections)
        Me.Panel2.Controls.Add(Me.cmbSavedSelections)
        Me.Panel2.Controls.Add(Me.txtSearch)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblTitle)
        Me.Panel2.Controls.Add(Me.picUserList)
        Me.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel2.Controls.Add(Me.lblCaption)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstUserGroupList)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lstUserGroupList
        '
        Me.lstUserGroupList.CheckBoxes = True
        resources.ApplyResources(Me.lstUserGroupList, "lstUserGroupList")
        Me.lstUserGroupList.FullRowSelect = True
        Me.lstUserGroupList.Name = "lstUserGroupList"
        Me.lstUserGroupList.SmallImageList = Me.imgUserGroup
        Me.lstUserGroupList.UseCompatibleStateImageBehavior = False
        Me.lstUserGroupList.View = System.Windows.Forms.View.Details
        '
        'imgUserGroup
        '
        Me.imgUserGroup.ImageStream = CType(resources.GetObject("imgUserGroup.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgUserGroup.TransparentColor = System.Drawing.Color.Transparent
        Me.imgUserGroup.Images.SetKeyName(0, "1.png")
        Me.imgUserGroup.Images.SetKeyName(1, "user-accept-24x24.png")
        '
        'chkSaveSelection
        '
        resources.ApplyResources(Me.chkSaveSelection, "chkSaveSelection")
        Me.chkSaveSelection.Name = "chkSaveSelection"
        Me.chkSaveSelection.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'picDeleteSelections
        '
        resources.ApplyResources(Me.picDeleteSelections, "picDeleteSelections")
        Me.picDeleteSelections.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picDeleteSelections.Image = Global.JalneVan.My.Resources.Resources.FB_Close_16
        Me.picDeleteSelections.Name = "picDeleteSelections"
        Me.picDeleteSelections.TabStop = False
        '
        'cmbSavedSelections
        '
        Me.cmbSavedSelections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSavedSelections.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSavedSelections, "cmbSavedSelections")
        Me.cmbSavedSelections.Name = "cmbSavedSelections"
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'picUserList
        '
        resources.ApplyResources(Me.picUserList, "picUserList")
        Me.picUserList.Image = Global.JalneVan.My.Resources.Resources.FB_user_selection_list_24x24
        Me.picUserList.Name = "picUserList"
        Me.picUserList.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'frmUserListPicker
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.CancelButton = Me.cmdCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserListPicker"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDeleteSelections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUserList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrLoadUsers As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents picUserList As PictureBox
    Friend WithEvents lblCaption As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents cmbSavedSelections As ComboBox
    Friend WithEvents picDeleteSelections As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents chkSaveSelection As CheckBox
    Friend WithEvents imgUserGroup As ImageList
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lstUserGroupList As ListView
End Class
End Namespace
