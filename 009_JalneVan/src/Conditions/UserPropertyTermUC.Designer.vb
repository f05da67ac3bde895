Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserPropertyTermUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserPropertyTermUC))
        Me.lv_UserItems = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblFromUserID = New System.Windows.Forms.Label()
        Me.cboUserSelection = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TermUCFromUserID = New TermUC()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv_UserItems
        '
        resources.ApplyResources(Me.lv_UserItems, "lv_UserItems")
        Me.lv_UserItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lv_UserItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lv_UserItems.HideSelection = False
        Me.lv_UserItems.LargeImageList = Me.ImageList1
        Me.lv_UserItems.MultiSelect = False
        Me.lv_UserItems.Name = "lv_UserItems"
        Me.lv_UserItems.SmallImageList = Me.ImageList1
        Me.lv_UserItems.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lv_UserItems.UseCompatibleStateImageBehavior = False
        Me.lv_UserItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "FB_Labels_16.ico")
        Me.ImageList1.Images.SetKeyName(1, "FB_Group_16.ico")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TermUCFromUserID)
        Me.Panel1.Controls.Add(Me.lblFromUserID)
        Me.Panel1.Controls.Add(Me.cboUserSelection)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblFromUserID
        '
        resources.ApplyResources(Me.lblFromUserID, "lblFromUserID")
        Me.lblFromUserID.Name = "lblFromUserID"
        '
        'cboUserSelection
        '
        resources.ApplyResources(Me.cboUserSelection, "cboUserSelection")
        Me.cboUserSelection.FormattingEnabled = True
        Me.cboUserSelection.Name = "cboUserSelection"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TermUCFromUserID
        '
        Me.TermUCFromUserID.Context = Nothing
        Me.TermUCFromUserID.Debugging = False
        resources.ApplyResources(Me.TermUCFromUserID, "TermUCFromUserID")
        Me.TermUCFromUserID.Name = "TermUCFromUserID"
        Me.TermUCFromUserID.Term = Nothing
        '
        'UserPropertyTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lv_UserItems)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "UserPropertyTermUC"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lv_UserItems As ListView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cboUserSelection As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Public WithEvents ImageList1 As ImageList
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents lblFromUserID As Label
    Friend WithEvents TermUCFromUserID As TermUC
End Class
End Namespace
