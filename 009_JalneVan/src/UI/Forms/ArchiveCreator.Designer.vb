Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArchiveCreator
    Inherits BaseControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDocuments As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFolders As System.Windows.Forms.TextBox
    Friend WithEvents lblFolders As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArchiveCreator))
        Me.txtSize = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDocuments = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFolders = New System.Windows.Forms.TextBox()
        Me.lblFolders = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtSize
        '
        Me.txtSize.AccessibleDescription = Nothing
        Me.txtSize.AccessibleName = Nothing
        resources.ApplyResources(Me.txtSize, "txtSize")
        Me.txtSize.BackgroundImage = Nothing
        Me.txtSize.Font = Nothing
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ReadOnly = True
        Me.txtSize.TabStop = False
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'cmdCreate
        '
        Me.cmdCreate.AccessibleDescription = Nothing
        Me.cmdCreate.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdCreate, "cmdCreate")
        Me.cmdCreate.BackgroundImage = Nothing
        Me.cmdCreate.Font = Nothing
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.AccessibleDescription = Nothing
        Me.cmdBrowse.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.BackgroundImage = Nothing
        Me.cmdBrowse.Font = Nothing
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'txtLocation
        '
        Me.txtLocation.AccessibleDescription = Nothing
        Me.txtLocation.AccessibleName = Nothing
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.BackgroundImage = Nothing
        Me.txtLocation.Font = Nothing
        Me.txtLocation.Name = "txtLocation"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'txtDocuments
        '
        Me.txtDocuments.AccessibleDescription = Nothing
        Me.txtDocuments.AccessibleName = Nothing
        resources.ApplyResources(Me.txtDocuments, "txtDocuments")
        Me.txtDocuments.BackgroundImage = Nothing
        Me.txtDocuments.Font = Nothing
        Me.txtDocuments.Name = "txtDocuments"
        Me.txtDocuments.ReadOnly = True
        Me.txtDocuments.TabStop = False
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'txtFolders
        '
        Me.txtFolders.AccessibleDescription = Nothing
        Me.txtFolders.AccessibleName = Nothing
        resources.ApplyResources(Me.txtFolders, "txtFolders")
        Me.txtFolders.BackgroundImage = Nothing
        Me.txtFolders.Font = Nothing
        Me.txtFolders.Name = "txtFolders"
        Me.txtFolders.ReadOnly = True
        Me.txtFolders.TabStop = False
        '
        'lblFolders
        '
        Me.lblFolders.AccessibleDescription = Nothing
        Me.lblFolders.AccessibleName = Nothing
        resources.ApplyResources(Me.lblFolders, "lblFolders")
        Me.lblFolders.Font = Nothing
        Me.lblFolders.Name = "lblFolders"
        '
        'ArchiveCreator
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDocuments)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFolders)
        Me.Controls.Add(Me.lblFolders)
        Me.Font = Nothing
        Me.Name = "ArchiveCreator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
