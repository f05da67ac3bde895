Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TermValidationUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TermValidationUC))
        Me.grpSettings = New System.Windows.Forms.GroupBox()
        Me.lblPagesIn = New System.Windows.Forms.Label()
        Me.txtBoxNumberofPages = New System.Windows.Forms.TextBox()
        Me.cmbComparison = New System.Windows.Forms.ComboBox()
        Me.lblEnsure = New System.Windows.Forms.Label()
        Me.grpType = New System.Windows.Forms.GroupBox()
        Me.rbSeparatorPages = New System.Windows.Forms.RadioButton()
        Me.rbDividerPages = New System.Windows.Forms.RadioButton()
        Me.txtBoxName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlDocumentName = New System.Windows.Forms.Panel()
        Me.lblDocumentName = New System.Windows.Forms.Label()
        Me.pnlSeparatorDividers = New System.Windows.Forms.Panel()
        Me.listBoxDivsSeps = New System.Windows.Forms.ListBox()
        Me.lblDivSep = New System.Windows.Forms.Label()
        Me.lblListInstructions = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.rbDocumentName = New System.Windows.Forms.RadioButton()
        Me.txtDocumentName = New System.Windows.Forms.TextBox()
        Me.grpSettings.SuspendLayout()
        Me.grpType.SuspendLayout()
        Me.pnlDocumentName.SuspendLayout()
        Me.pnlSeparatorDividers.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.pnlSeparatorDividers)
        Me.grpSettings.Controls.Add(Me.pnlDocumentName)
        Me.grpSettings.Controls.Add(Me.lblPagesIn)
        Me.grpSettings.Controls.Add(Me.txtBoxNumberofPages)
        Me.grpSettings.Controls.Add(Me.cmbComparison)
        Me.grpSettings.Controls.Add(Me.lblEnsure)
        resources.ApplyResources(Me.grpSettings, "grpSettings")
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.TabStop = False
        '
        'lblPagesIn
        '
        resources.ApplyResources(Me.lblPagesIn, "lblPagesIn")
        Me.lblPagesIn.Name = "lblPagesIn"
        '
        'txtBoxNumberofPages
        '
        resources.ApplyResources(Me.txtBoxNumberofPages, "txtBoxNumberofPages")
        Me.txtBoxNumberofPages.Name = "txtBoxNumberofPages"
        '
        'cmbComparison
        '
        Me.cmbComparison.DisplayMember = "Display"
        Me.cmbComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComparison.FormattingEnabled = True
        Me.cmbComparison.Items.AddRange(New Object() {resources.GetString("cmbComparison.Items"), resources.GetString("cmbComparison.Items1"), resources.GetString("cmbComparison.Items2")})
        resources.ApplyResources(Me.cmbComparison, "cmbComparison")
        Me.cmbComparison.Name = "cmbComparison"
        Me.cmbComparison.ValueMember = "Name"
        '
        'lblEnsure
        '
        resources.ApplyResources(Me.lblEnsure, "lblEnsure")
        Me.lblEnsure.Name = "lblEnsure"
        '
        'grpType
        '
        resources.ApplyResources(Me.grpType, "grpType")
        Me.grpType.Controls.Add(Me.rbDocumentName)
        Me.grpType.Controls.Add(Me.rbSeparatorPages)
        Me.grpType.Controls.Add(Me.rbDividerPages)
        Me.grpType.Name = "grpType"
        Me.grpType.TabStop = False
        '
        'rbSeparatorPages
        '
        resources.ApplyResources(Me.rbSeparatorPages, "rbSeparatorPages")
        Me.rbSeparatorPages.Name = "rbSeparatorPages"
        Me.rbSeparatorPages.UseVisualStyleBackColor = True
        '
        'rbDividerPages
        '
        resources.ApplyResources(Me.rbDividerPages, "rbDividerPages")
        Me.rbDividerPages.Checked = True
        Me.rbDividerPages.Name = "rbDividerPages"
        Me.rbDividerPages.TabStop = True
        Me.rbDividerPages.UseVisualStyleBackColor = True
        '
        'txtBoxName
        '
        resources.ApplyResources(Me.txtBoxName, "txtBoxName")
        Me.txtBoxName.Name = "txtBoxName"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'pnlDocumentName
        '
        Me.pnlDocumentName.Controls.Add(Me.txtDocumentName)
        Me.pnlDocumentName.Controls.Add(Me.lblDocumentName)
        resources.ApplyResources(Me.pnlDocumentName, "pnlDocumentName")
        Me.pnlDocumentName.Name = "pnlDocumentName"
        '
        'lblDocumentName
        '
        resources.ApplyResources(Me.lblDocumentName, "lblDocumentName")
        Me.lblDocumentName.Name = "lblDocumentName"
        '
        'pnlSeparatorDividers
        '
        Me.pnlSeparatorDividers.Controls.Add(Me.listBoxDivsSeps)
        Me.pnlSeparatorDividers.Controls.Add(Me.lblDivSep)
        Me.pnlSeparatorDividers.Controls.Add(Me.lblListInstructions)
        Me.pnlSeparatorDividers.Controls.Add(Me.lblNote)
        resources.ApplyResources(Me.pnlSeparatorDividers, "pnlSeparatorDividers")
        Me.pnlSeparatorDividers.Name = "pnlSeparatorDividers"
        '
        'listBoxDivsSeps
        '
        Me.listBoxDivsSeps.FormattingEnabled = True
        resources.ApplyResources(Me.listBoxDivsSeps, "listBoxDivsSeps")
        Me.listBoxDivsSeps.Name = "listBoxDivsSeps"
        Me.listBoxDivsSeps.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'lblDivSep
        '
        resources.ApplyResources(Me.lblDivSep, "lblDivSep")
        Me.lblDivSep.Name = "lblDivSep"
        '
        'lblListInstructions
        '
        resources.ApplyResources(Me.lblListInstructions, "lblListInstructions")
        Me.lblListInstructions.Name = "lblListInstructions"
        '
        'lblNote
        '
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.Name = "lblNote"
        '
        'rbDocumentName
        '
        resources.ApplyResources(Me.rbDocumentName, "rbDocumentName")
        Me.rbDocumentName.Name = "rbDocumentName"
        Me.rbDocumentName.UseVisualStyleBackColor = True
        '
        'txtDocumentName
        '
        resources.ApplyResources(Me.txtDocumentName, "txtDocumentName")
        Me.txtDocumentName.Name = "txtDocumentName"
        '
        'TermValidationUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpSettings)
        Me.Controls.Add(Me.grpType)
        Me.Controls.Add(Me.txtBoxName)
        Me.Controls.Add(Me.lblName)
        Me.Name = "TermValidationUC"
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.pnlDocumentName.ResumeLayout(False)
        Me.pnlDocumentName.PerformLayout()
        Me.pnlSeparatorDividers.ResumeLayout(False)
        Me.pnlSeparatorDividers.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblPagesIn As System.Windows.Forms.Label
    Friend WithEvents txtBoxNumberofPages As System.Windows.Forms.TextBox
    Friend WithEvents cmbComparison As System.Windows.Forms.ComboBox
    Friend WithEvents lblEnsure As System.Windows.Forms.Label
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents rbSeparatorPages As System.Windows.Forms.RadioButton
    Friend WithEvents rbDividerPages As System.Windows.Forms.RadioButton
    Friend WithEvents txtBoxName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents lblDocumentName As System.Windows.Forms.Label
    Friend WithEvents listBoxDivsSeps As System.Windows.Forms.ListBox
    Friend WithEvents lblDivSep As System.Windows.Forms.Label
    Friend WithEvents lblListInstructions As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Public WithEvents pnlSeparatorDividers As System.Windows.Forms.Panel
    Public WithEvents pnlDocumentName As System.Windows.Forms.Panel
    Friend WithEvents rbDocumentName As System.Windows.Forms.RadioButton
    Public WithEvents txtDocumentName As System.Windows.Forms.TextBox

End Class
End Namespace
