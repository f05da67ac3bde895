Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocLocation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocLocation))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmdDocLocAlt = New System.Windows.Forms.Button()
        Me.cmdDocLoc = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FirstDocID = New JalneVan.UI.Forms.FBTextBox()
        Me.DocLoc = New JalneVan.UI.Forms.FBTextBox()
        Me.DocLocAlt = New JalneVan.UI.Forms.FBTextBox()
        Me.SuspendLayout()
        '
        'FolderBrowserDialog1
        '
        resources.ApplyResources(Me.FolderBrowserDialog1, "FolderBrowserDialog1")
        '
        'cmdDocLocAlt
        '
        Me.cmdDocLocAlt.AccessibleDescription = Nothing
        Me.cmdDocLocAlt.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdDocLocAlt, "cmdDocLocAlt")
        Me.cmdDocLocAlt.BackgroundImage = Nothing
        Me.cmdDocLocAlt.Font = Nothing
        Me.cmdDocLocAlt.Name = "cmdDocLocAlt"
        Me.cmdDocLocAlt.UseVisualStyleBackColor = True
        '
        'cmdDocLoc
        '
        Me.cmdDocLoc.AccessibleDescription = Nothing
        Me.cmdDocLoc.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdDocLoc, "cmdDocLoc")
        Me.cmdDocLoc.BackgroundImage = Nothing
        Me.cmdDocLoc.Font = Nothing
        Me.cmdDocLoc.Name = "cmdDocLoc"
        Me.cmdDocLoc.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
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
        'FirstDocID
        '
        Me.FirstDocID.AccessibleDescription = Nothing
        Me.FirstDocID.AccessibleName = Nothing
        resources.ApplyResources(Me.FirstDocID, "FirstDocID")
        Me.FirstDocID.BackgroundImage = Nothing
        Me.FirstDocID.FBObject = Nothing
        Me.FirstDocID.FBProperty = "FirstDocID"
        Me.FirstDocID.Font = Nothing
        Me.FirstDocID.Name = "FirstDocID"
        '
        'DocLoc
        '
        Me.DocLoc.AccessibleDescription = Nothing
        Me.DocLoc.AccessibleName = Nothing
        resources.ApplyResources(Me.DocLoc, "DocLoc")
        Me.DocLoc.BackgroundImage = Nothing
        Me.DocLoc.FBObject = Nothing
        Me.DocLoc.FBProperty = "DocLoc"
        Me.DocLoc.Font = Nothing
        Me.DocLoc.Name = "DocLoc"
        '
        'DocLocAlt
        '
        Me.DocLocAlt.AccessibleDescription = Nothing
        Me.DocLocAlt.AccessibleName = Nothing
        resources.ApplyResources(Me.DocLocAlt, "DocLocAlt")
        Me.DocLocAlt.BackgroundImage = Nothing
        Me.DocLocAlt.FBObject = Nothing
        Me.DocLocAlt.FBProperty = "DocLocAlt"
        Me.DocLocAlt.Font = Nothing
        Me.DocLocAlt.Name = "DocLocAlt"
        '
        'DocLocation
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.DocLocAlt)
        Me.Controls.Add(Me.DocLoc)
        Me.Controls.Add(Me.FirstDocID)
        Me.Controls.Add(Me.cmdDocLocAlt)
        Me.Controls.Add(Me.cmdDocLoc)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "DocLocation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents cmdDocLocAlt As Button
    Friend WithEvents cmdDocLoc As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents FirstDocID As FBTextBox
    Friend WithEvents DocLoc As FBTextBox
    Friend WithEvents DocLocAlt As FBTextBox
End Class
End Namespace
