Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAutomationProcessSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutomationProcessSelector))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnCreateProcess = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblProcesList = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ILAutomations = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'btnCreateProcess
        '
        resources.ApplyResources(Me.btnCreateProcess, "btnCreateProcess")
        Me.btnCreateProcess.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCreateProcess.Name = "btnCreateProcess"
        Me.btnCreateProcess.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblProcesList
        '
        resources.ApplyResources(Me.lblProcesList, "lblProcesList")
        Me.lblProcesList.Name = "lblProcesList"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'tbDescription
        '
        resources.ApplyResources(Me.tbDescription, "tbDescription")
        Me.tbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tbDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.ReadOnly = True
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.SmallImageList = Me.ILAutomations
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'ILAutomations
        '
        Me.ILAutomations.ImageStream = CType(resources.GetObject("ILAutomations.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILAutomations.TransparentColor = System.Drawing.Color.Transparent
        Me.ILAutomations.Images.SetKeyName(0, "Global Search")
        Me.ILAutomations.Images.SetKeyName(1, "Renditions")
        Me.ILAutomations.Images.SetKeyName(2, "AutoIndex")
        Me.ILAutomations.Images.SetKeyName(3, "ARR_Exchange_import.png")
        Me.ILAutomations.Images.SetKeyName(4, "folder_import")
        Me.ILAutomations.Images.SetKeyName(5, "active_directory_synch_16.png")
        Me.ILAutomations.Images.SetKeyName(6, "ARR_Social_MEdia.png")
        Me.ILAutomations.Images.SetKeyName(7, "ocr_16.png")
        Me.ILAutomations.Images.SetKeyName(8, "ARR_RecycleBinCleanerAction.gif")
        Me.ILAutomations.Images.SetKeyName(9, "ARR_BAM.png")
        Me.ILAutomations.Images.SetKeyName(10, "ScheduledWF.png")
        Me.ILAutomations.Images.SetKeyName(11, "ARR_RecordDestructionAction.png")
        '
        'frmAutomationProcessSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblProcesList)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.btnCreateProcess)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutomationProcessSelector"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCreateProcess As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblProcesList As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ILAutomations As System.Windows.Forms.ImageList
End Class
End Namespace
