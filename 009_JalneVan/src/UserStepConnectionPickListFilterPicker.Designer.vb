<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserStepConnectionPickListFilterPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserStepConnectionPickListFilterPicker))
        Me.pnlMultiple = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAddUsers = New System.Windows.Forms.Button()
        Me.btnRemoveUsers = New System.Windows.Forms.Button()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnAddGroups = New System.Windows.Forms.Button()
        Me.btnRemoveGroups = New System.Windows.Forms.Button()
        Me.lstGroups = New System.Windows.Forms.ListBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlMultiple.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMultiple
        '
        Me.pnlMultiple.Controls.Add(Me.GroupBox1)
        Me.pnlMultiple.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.pnlMultiple, "pnlMultiple")
        Me.pnlMultiple.Name = "pnlMultiple"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lstUsers)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.btnAddUsers)
        Me.Panel2.Controls.Add(Me.btnRemoveUsers)
        Me.Panel2.Name = "Panel2"
        '
        'btnAddUsers
        '
        resources.ApplyResources(Me.btnAddUsers, "btnAddUsers")
        Me.btnAddUsers.Name = "btnAddUsers"
        Me.btnAddUsers.UseVisualStyleBackColor = True
        '
        'btnRemoveUsers
        '
        resources.ApplyResources(Me.btnRemoveUsers, "btnRemoveUsers")
        Me.btnRemoveUsers.Name = "btnRemoveUsers"
        Me.btnRemoveUsers.UseVisualStyleBackColor = True
        '
        'lstUsers
        '
        resources.ApplyResources(Me.lstUsers, "lstUsers")
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Controls.Add(Me.lstGroups)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.btnAddGroups)
        Me.Panel3.Controls.Add(Me.btnRemoveGroups)
        Me.Panel3.Name = "Panel3"
        '
        'btnAddGroups
        '
        resources.ApplyResources(Me.btnAddGroups, "btnAddGroups")
        Me.btnAddGroups.Name = "btnAddGroups"
        Me.btnAddGroups.UseVisualStyleBackColor = True
        '
        'btnRemoveGroups
        '
        resources.ApplyResources(Me.btnRemoveGroups, "btnRemoveGroups")
        Me.btnRemoveGroups.Name = "btnRemoveGroups"
        Me.btnRemoveGroups.UseVisualStyleBackColor = True
        '
        'lstGroups
        '
        resources.ApplyResources(Me.lstGroups, "lstGroups")
        Me.lstGroups.FormattingEnabled = True
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'UserStepConnectionPickListFilterPicker
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlMultiple)
        Me.Name = "UserStepConnectionPickListFilterPicker"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.pnlMultiple.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMultiple As Panel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnAddUsers As Button
    Friend WithEvents btnRemoveUsers As Button
    Friend WithEvents lstUsers As ListBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents btnAddGroups As Button
    Friend WithEvents btnRemoveGroups As Button
    Friend WithEvents lstGroups As ListBox
End Class
