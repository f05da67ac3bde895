Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicateWordSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDuplicateWordSelection))
        Me.lvDuplicateWordList = New System.Windows.Forms.ListView()
        Me.lblTemplateList = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.lblWordSelection = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvDuplicateWordList
        '
        Me.lvDuplicateWordList.FullRowSelect = True
        resources.ApplyResources(Me.lvDuplicateWordList, "lvDuplicateWordList")
        Me.lvDuplicateWordList.Name = "lvDuplicateWordList"
        Me.lvDuplicateWordList.TileSize = New System.Drawing.Size(220, 20)
        Me.lvDuplicateWordList.UseCompatibleStateImageBehavior = False
        Me.lvDuplicateWordList.View = System.Windows.Forms.View.Details
        '
        'lblTemplateList
        '
        resources.ApplyResources(Me.lblTemplateList, "lblTemplateList")
        Me.lblTemplateList.Name = "lblTemplateList"
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.TabStop = False
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'lblWordSelection
        '
        resources.ApplyResources(Me.lblWordSelection, "lblWordSelection")
        Me.lblWordSelection.Name = "lblWordSelection"
        '
        'frmDuplicateWordSelection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblWordSelection)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lvDuplicateWordList)
        Me.Controls.Add(Me.lblTemplateList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDuplicateWordSelection"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvDuplicateWordList As ListView
    Friend WithEvents lblTemplateList As Label
    Friend WithEvents btnSelect As Button
    Friend WithEvents lblWordSelection As Label
End Class
End Namespace
