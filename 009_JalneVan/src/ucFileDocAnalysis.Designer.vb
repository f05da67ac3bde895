<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFileDocAnalysis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFileDocAnalysis))
        Me.lblProjects = New System.Windows.Forms.Label()
        Me.cmbProjects = New System.Windows.Forms.ComboBox()
        Me.cmbFilterBy = New System.Windows.Forms.ComboBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.pnlSeparators = New System.Windows.Forms.Panel()
        Me.rbWithoutSeparator = New System.Windows.Forms.RadioButton()
        Me.rbWithSeparator = New System.Windows.Forms.RadioButton()
        Me.cmbSeparators = New System.Windows.Forms.ComboBox()
        Me.lblSeparators = New System.Windows.Forms.Label()
        Me.pnlDividers = New System.Windows.Forms.Panel()
        Me.rbWithoutDivider = New System.Windows.Forms.RadioButton()
        Me.cmbDividers = New System.Windows.Forms.ComboBox()
        Me.rbWithDivider = New System.Windows.Forms.RadioButton()
        Me.lblDividers = New System.Windows.Forms.Label()
        Me.pnlDocuments = New System.Windows.Forms.Panel()
        Me.rbWithoutDocuments = New System.Windows.Forms.RadioButton()
        Me.rbWithDocuments = New System.Windows.Forms.RadioButton()
        Me.lblDocuments = New System.Windows.Forms.Label()
        Me.pnlPlaceHolder = New System.Windows.Forms.Panel()
        Me.pnlSeparators.SuspendLayout()
        Me.pnlDividers.SuspendLayout()
        Me.pnlDocuments.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProjects
        '
        resources.ApplyResources(Me.lblProjects, "lblProjects")
        Me.lblProjects.Name = "lblProjects"
        '
        'cmbProjects
        '
        Me.cmbProjects.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProjects, "cmbProjects")
        Me.cmbProjects.Name = "cmbProjects"
        '
        'cmbFilterBy
        '
        Me.cmbFilterBy.FormattingEnabled = True
        resources.ApplyResources(Me.cmbFilterBy, "cmbFilterBy")
        Me.cmbFilterBy.Name = "cmbFilterBy"
        '
        'lblFilter
        '
        resources.ApplyResources(Me.lblFilter, "lblFilter")
        Me.lblFilter.Name = "lblFilter"
        '
        'pnlSeparators
        '
        Me.pnlSeparators.Controls.Add(Me.rbWithoutSeparator)
        Me.pnlSeparators.Controls.Add(Me.rbWithSeparator)
        Me.pnlSeparators.Controls.Add(Me.cmbSeparators)
        Me.pnlSeparators.Controls.Add(Me.lblSeparators)
        resources.ApplyResources(Me.pnlSeparators, "pnlSeparators")
        Me.pnlSeparators.Name = "pnlSeparators"
        '
        'rbWithoutSeparator
        '
        resources.ApplyResources(Me.rbWithoutSeparator, "rbWithoutSeparator")
        Me.rbWithoutSeparator.Checked = True
        Me.rbWithoutSeparator.Name = "rbWithoutSeparator"
        Me.rbWithoutSeparator.TabStop = True
        Me.rbWithoutSeparator.UseVisualStyleBackColor = True
        '
        'rbWithSeparator
        '
        resources.ApplyResources(Me.rbWithSeparator, "rbWithSeparator")
        Me.rbWithSeparator.Name = "rbWithSeparator"
        Me.rbWithSeparator.UseVisualStyleBackColor = True
        '
        'cmbSeparators
        '
        Me.cmbSeparators.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSeparators, "cmbSeparators")
        Me.cmbSeparators.Name = "cmbSeparators"
        '
        'lblSeparators
        '
        resources.ApplyResources(Me.lblSeparators, "lblSeparators")
        Me.lblSeparators.Name = "lblSeparators"
        '
        'pnlDividers
        '
        Me.pnlDividers.Controls.Add(Me.rbWithoutDivider)
        Me.pnlDividers.Controls.Add(Me.cmbDividers)
        Me.pnlDividers.Controls.Add(Me.rbWithDivider)
        Me.pnlDividers.Controls.Add(Me.lblDividers)
        resources.ApplyResources(Me.pnlDividers, "pnlDividers")
        Me.pnlDividers.Name = "pnlDividers"
        '
        'rbWithoutDivider
        '
        resources.ApplyResources(Me.rbWithoutDivider, "rbWithoutDivider")
        Me.rbWithoutDivider.Checked = True
        Me.rbWithoutDivider.Name = "rbWithoutDivider"
        Me.rbWithoutDivider.TabStop = True
        Me.rbWithoutDivider.UseVisualStyleBackColor = True
        '
        'cmbDividers
        '
        Me.cmbDividers.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDividers, "cmbDividers")
        Me.cmbDividers.Name = "cmbDividers"
        '
        'rbWithDivider
        '
        resources.ApplyResources(Me.rbWithDivider, "rbWithDivider")
        Me.rbWithDivider.Name = "rbWithDivider"
        Me.rbWithDivider.UseVisualStyleBackColor = True
        '
        'lblDividers
        '
        resources.ApplyResources(Me.lblDividers, "lblDividers")
        Me.lblDividers.Name = "lblDividers"
        '
        'pnlDocuments
        '
        Me.pnlDocuments.Controls.Add(Me.rbWithoutDocuments)
        Me.pnlDocuments.Controls.Add(Me.rbWithDocuments)
        Me.pnlDocuments.Controls.Add(Me.lblDocuments)
        resources.ApplyResources(Me.pnlDocuments, "pnlDocuments")
        Me.pnlDocuments.Name = "pnlDocuments"
        '
        'rbWithoutDocuments
        '
        resources.ApplyResources(Me.rbWithoutDocuments, "rbWithoutDocuments")
        Me.rbWithoutDocuments.Checked = True
        Me.rbWithoutDocuments.Name = "rbWithoutDocuments"
        Me.rbWithoutDocuments.TabStop = True
        Me.rbWithoutDocuments.UseVisualStyleBackColor = True
        '
        'rbWithDocuments
        '
        resources.ApplyResources(Me.rbWithDocuments, "rbWithDocuments")
        Me.rbWithDocuments.Name = "rbWithDocuments"
        Me.rbWithDocuments.UseVisualStyleBackColor = True
        '
        'lblDocuments
        '
        resources.ApplyResources(Me.lblDocuments, "lblDocuments")
        Me.lblDocuments.Name = "lblDocuments"
        '
        'pnlPlaceHolder
        '
        resources.ApplyResources(Me.pnlPlaceHolder, "pnlPlaceHolder")
        Me.pnlPlaceHolder.Name = "pnlPlaceHolder"
        '
        'ucFileDocAnalysis
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlPlaceHolder)
        Me.Controls.Add(Me.pnlDocuments)
        Me.Controls.Add(Me.pnlDividers)
        Me.Controls.Add(Me.pnlSeparators)
        Me.Controls.Add(Me.cmbFilterBy)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.cmbProjects)
        Me.Controls.Add(Me.lblProjects)
        Me.Name = "ucFileDocAnalysis"
        Me.pnlSeparators.ResumeLayout(False)
        Me.pnlSeparators.PerformLayout()
        Me.pnlDividers.ResumeLayout(False)
        Me.pnlDividers.PerformLayout()
        Me.pnlDocuments.ResumeLayout(False)
        Me.pnlDocuments.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProjects As Label
    Friend WithEvents cmbProjects As ComboBox
    Friend WithEvents cmbFilterBy As ComboBox
    Friend WithEvents lblFilter As Label
    Friend WithEvents pnlSeparators As Panel
    Friend WithEvents cmbSeparators As ComboBox
    Friend WithEvents lblSeparators As Label
    Friend WithEvents pnlDividers As Panel
    Friend WithEvents cmbDividers As ComboBox
    Friend WithEvents lblDividers As Label
    Friend WithEvents pnlDocuments As Panel
    Friend WithEvents lblDocuments As Label
    Friend WithEvents rbWithDocuments As RadioButton
    Friend WithEvents rbWithoutDocuments As RadioButton
    Friend WithEvents rbWithoutSeparator As RadioButton
    Friend WithEvents rbWithSeparator As RadioButton
    Friend WithEvents rbWithoutDivider As RadioButton
    Friend WithEvents rbWithDivider As RadioButton
    Friend WithEvents pnlPlaceHolder As Panel
End Class
