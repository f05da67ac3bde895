Namespace StencilExtensions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomActionStencilForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomActionStencilForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lstActions = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnEditTask = New System.Windows.Forms.Button()
        Me.btnRemoveTask = New System.Windows.Forms.Button()
        Me.btnAddTask = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnUpTask = New System.Windows.Forms.Button()
        Me.btnDownTask = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lstActions
        '
        resources.ApplyResources(Me.lstActions, "lstActions")
        Me.lstActions.FormattingEnabled = True
        Me.lstActions.Name = "lstActions"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnEditTask
        '
        resources.ApplyResources(Me.btnEditTask, "btnEditTask")
        Me.btnEditTask.Name = "btnEditTask"
        Me.btnEditTask.UseVisualStyleBackColor = True
        '
        'btnRemoveTask
        '
        resources.ApplyResources(Me.btnRemoveTask, "btnRemoveTask")
        Me.btnRemoveTask.Name = "btnRemoveTask"
        Me.btnRemoveTask.UseVisualStyleBackColor = True
        '
        'btnAddTask
        '
        resources.ApplyResources(Me.btnAddTask, "btnAddTask")
        Me.btnAddTask.Name = "btnAddTask"
        Me.btnAddTask.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnUpTask
        '
        resources.ApplyResources(Me.btnUpTask, "btnUpTask")
        Me.btnUpTask.Name = "btnUpTask"
        Me.btnUpTask.UseVisualStyleBackColor = True
        '
        'btnDownTask
        '
        resources.ApplyResources(Me.btnDownTask, "btnDownTask")
        Me.btnDownTask.Name = "btnDownTask"
        Me.btnDownTask.UseVisualStyleBackColor = True
        '
        'CustomActionStencilForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnDownTask)
        Me.Controls.Add(Me.btnUpTask)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnEditTask)
        Me.Controls.Add(Me.btnRemoveTask)
        Me.Controls.Add(Me.btnAddTask)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstActions)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "CustomActionStencilForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lstActions As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnEditTask As System.Windows.Forms.Button
    Friend WithEvents btnRemoveTask As System.Windows.Forms.Button
    Friend WithEvents btnAddTask As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnUpTask As System.Windows.Forms.Button
    Friend WithEvents btnDownTask As System.Windows.Forms.Button

End Class
End Namespace
