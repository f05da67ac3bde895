Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileTransferUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileTransferUC))
    Me.cmbDestinationProject = New System.Windows.Forms.ComboBox()
    Me.txtbCurrentProject = New System.Windows.Forms.TextBox()
    Me.label2 = New System.Windows.Forms.Label()
    Me.label1 = New System.Windows.Forms.Label()
    Me.chkCopy = New System.Windows.Forms.CheckBox()
    Me.lblMapFields = New System.Windows.Forms.Label()
    Me.chkCreateNewFile = New System.Windows.Forms.CheckBox()
    Me.label3 = New System.Windows.Forms.Label()
    Me.cmbDestinationMatchField = New System.Windows.Forms.ComboBox()
    Me.cmbSourceMatchingField = New System.Windows.Forms.ComboBox()
    Me.tabPageMainProject = New System.Windows.Forms.TabPage()
    Me.pnlMapFields = New System.Windows.Forms.Panel()
    Me.tabCntrlFieldMapping = New System.Windows.Forms.TabControl()
    Me.cmbProcess = New System.Windows.Forms.ComboBox()
    Me.lblProcess = New System.Windows.Forms.Label()
    Me.chkStartProcess = New System.Windows.Forms.CheckBox()
    Me.lblFormWarning = New System.Windows.Forms.Label()
    Me.tabPageMainProject.SuspendLayout()
    Me.tabCntrlFieldMapping.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmbDestinationProject
    '
    Me.cmbDestinationProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbDestinationProject.DropDownWidth = 275
    Me.cmbDestinationProject.FormattingEnabled = True
    resources.ApplyResources(Me.cmbDestinationProject, "cmbDestinationProject")
    Me.cmbDestinationProject.Name = "cmbDestinationProject"
    '
    'txtbCurrentProject
    '
    resources.ApplyResources(Me.txtbCurrentProject, "txtbCurrentProject")
    Me.txtbCurrentProject.Name = "txtbCurrentProject"
    '
    'label2
    '
    resources.ApplyResources(Me.label2, "label2")
    Me.label2.Name = "label2"
    '
    'label1
    '
    resources.ApplyResources(Me.label1, "label1")
    Me.label1.Name = "label1"
    '
    'chkCopy
    '
    resources.ApplyResources(Me.chkCopy, "chkCopy")
    Me.chkCopy.Name = "chkCopy"
    Me.chkCopy.UseVisualStyleBackColor = True
    '
    'lblMapFields
    '
    resources.ApplyResources(Me.lblMapFields, "lblMapFields")
    Me.lblMapFields.Name = "lblMapFields"
    '
    'chkCreateNewFile
    '
    resources.ApplyResources(Me.chkCreateNewFile, "chkCreateNewFile")
    Me.chkCreateNewFile.Checked = True
    Me.chkCreateNewFile.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkCreateNewFile.Name = "chkCreateNewFile"
    Me.chkCreateNewFile.UseVisualStyleBackColor = True
    '
    'label3
    '
    resources.ApplyResources(Me.label3, "label3")
    Me.label3.Name = "label3"
    '
    'cmbDestinationMatchField
    '
    Me.cmbDestinationMatchField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.cmbDestinationMatchField, "cmbDestinationMatchField")
    Me.cmbDestinationMatchField.FormattingEnabled = True
    Me.cmbDestinationMatchField.Name = "cmbDestinationMatchField"
    '
    'cmbSourceMatchingField
    '
    Me.cmbSourceMatchingField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.cmbSourceMatchingField, "cmbSourceMatchingField")
    Me.cmbSourceMatchingField.FormattingEnabled = True
    Me.cmbSourceMatchingField.Name = "cmbSourceMatchingField"
    '
    'tabPageMainProject
    '
    Me.tabPageMainProject.Controls.Add(Me.pnlMapFields)
    resources.ApplyResources(Me.tabPageMainProject, "tabPageMainProject")
    Me.tabPageMainProject.Name = "tabPageMainProject"
    Me.tabPageMainProject.UseVisualStyleBackColor = True
    '
    'pnlMapFields
    '
    resources.ApplyResources(Me.pnlMapFields, "pnlMapFields")
    Me.pnlMapFields.BackColor = System.Drawing.SystemColors.Control
    Me.pnlMapFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlMapFields.Name = "pnlMapFields"
    '
    'tabCntrlFieldMapping
    '
    Me.tabCntrlFieldMapping.Controls.Add(Me.tabPageMainProject)
    resources.ApplyResources(Me.tabCntrlFieldMapping, "tabCntrlFieldMapping")
    Me.tabCntrlFieldMapping.Name = "tabCntrlFieldMapping"
    Me.tabCntrlFieldMapping.SelectedIndex = 0
    '
    'cmbProcess
    '
    Me.cmbProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.cmbProcess, "cmbProcess")
    Me.cmbProcess.FormattingEnabled = True
    Me.cmbProcess.Name = "cmbProcess"
    '
    'lblProcess
    '
    resources.ApplyResources(Me.lblProcess, "lblProcess")
    Me.lblProcess.Name = "lblProcess"
    '
    'chkStartProcess
    '
    resources.ApplyResources(Me.chkStartProcess, "chkStartProcess")
    Me.chkStartProcess.Name = "chkStartProcess"
    Me.chkStartProcess.UseVisualStyleBackColor = True
    '
    'lblFormWarning
    '
    resources.ApplyResources(Me.lblFormWarning, "lblFormWarning")
    Me.lblFormWarning.Name = "lblFormWarning"
    '
    'FileTransferUC
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.Controls.Add(Me.lblFormWarning)
    Me.Controls.Add(Me.cmbProcess)
    Me.Controls.Add(Me.lblProcess)
    Me.Controls.Add(Me.chkStartProcess)
    Me.Controls.Add(Me.label3)
    Me.Controls.Add(Me.cmbDestinationMatchField)
    Me.Controls.Add(Me.cmbSourceMatchingField)
    Me.Controls.Add(Me.chkCreateNewFile)
    Me.Controls.Add(Me.tabCntrlFieldMapping)
    Me.Controls.Add(Me.lblMapFields)
    Me.Controls.Add(Me.cmbDestinationProject)
    Me.Controls.Add(Me.txtbCurrentProject)
    Me.Controls.Add(Me.label2)
    Me.Controls.Add(Me.label1)
    Me.Controls.Add(Me.chkCopy)
    Me.Name = "FileTransferUC"
    Me.tabPageMainProject.ResumeLayout(False)
    Me.tabCntrlFieldMapping.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents cmbDestinationProject As System.Windows.Forms.ComboBox
  Friend WithEvents txtbCurrentProject As System.Windows.Forms.TextBox
  Private WithEvents label2 As System.Windows.Forms.Label
  Private WithEvents label1 As System.Windows.Forms.Label
  Friend WithEvents chkCopy As System.Windows.Forms.CheckBox
  Private WithEvents lblMapFields As System.Windows.Forms.Label
  Friend WithEvents chkCreateNewFile As System.Windows.Forms.CheckBox
  Private WithEvents label3 As System.Windows.Forms.Label
  Friend WithEvents cmbDestinationMatchField As System.Windows.Forms.ComboBox
  Friend WithEvents cmbSourceMatchingField As System.Windows.Forms.ComboBox
  Friend WithEvents tabPageMainProject As System.Windows.Forms.TabPage
  Friend WithEvents pnlMapFields As System.Windows.Forms.Panel
  Friend WithEvents tabCntrlFieldMapping As System.Windows.Forms.TabControl
  Friend WithEvents cmbProcess As System.Windows.Forms.ComboBox
  Private WithEvents lblProcess As System.Windows.Forms.Label
  Friend WithEvents chkStartProcess As System.Windows.Forms.CheckBox
  Friend WithEvents lblFormWarning As System.Windows.Forms.Label

End Class
End Namespace
