Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Document
    Inherits JalneVan.UI.Forms.BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Document))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlSeparator = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Separators = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.pnlDivider = New System.Windows.Forms.Panel()
        Me.Dividers = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlExtended = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlDocName = New System.Windows.Forms.Panel()
        Me.lblDocName = New System.Windows.Forms.Label()
        Me.txtName = New JalneVan.UI.Forms.FBTextBox()
        Me.pnlDocDate = New System.Windows.Forms.Panel()
        Me.FbDateTimePicker1 = New JalneVan.UI.Forms.FBDateTimePicker()
        Me.lblDocDate = New System.Windows.Forms.Label()
        Me.pnlDocNotes = New System.Windows.Forms.Panel()
        Me.txtNotes = New JalneVan.UI.Forms.FBTextBox()
        Me.lblDocNotes = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlSeparator.SuspendLayout()
        Me.pnlDivider.SuspendLayout()
        Me.pnlExtended.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.pnlDocName.SuspendLayout()
        Me.pnlDocDate.SuspendLayout()
        Me.pnlDocNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlSeparator)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlDivider)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlExtended)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'pnlSeparator
        '
        Me.pnlSeparator.Controls.Add(Me.Label1)
        Me.pnlSeparator.Controls.Add(Me.Separators)
        resources.ApplyResources(Me.pnlSeparator, "pnlSeparator")
        Me.pnlSeparator.Name = "pnlSeparator"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Separators
        '
        Me.Separators.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Separators.FBCollection = ""
        Me.Separators.FBDisplay = Nothing
        Me.Separators.FBObject = Nothing
        Me.Separators.FBProperty = "Separator"
        Me.Separators.FBValue = Nothing
        Me.Separators.FormattingEnabled = True
        resources.ApplyResources(Me.Separators, "Separators")
        Me.Separators.Name = "Separators"
        '
        'pnlDivider
        '
        Me.pnlDivider.Controls.Add(Me.Dividers)
        Me.pnlDivider.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlDivider, "pnlDivider")
        Me.pnlDivider.Name = "pnlDivider"
        '
        'Dividers
        '
        Me.Dividers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Dividers.FBCollection = ""
        Me.Dividers.FBDisplay = Nothing
        Me.Dividers.FBObject = Nothing
        Me.Dividers.FBProperty = "Divider"
        Me.Dividers.FBValue = Nothing
        Me.Dividers.FormattingEnabled = True
        resources.ApplyResources(Me.Dividers, "Dividers")
        Me.Dividers.Name = "Dividers"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'pnlExtended
        '
        resources.ApplyResources(Me.pnlExtended, "pnlExtended")
        Me.pnlExtended.Controls.Add(Me.FlowLayoutPanel2)
        Me.pnlExtended.Name = "pnlExtended"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlDocName)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlDocDate)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlDocNotes)
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'pnlDocName
        '
        Me.pnlDocName.Controls.Add(Me.lblDocName)
        Me.pnlDocName.Controls.Add(Me.txtName)
        resources.ApplyResources(Me.pnlDocName, "pnlDocName")
        Me.pnlDocName.Name = "pnlDocName"
        '
        'lblDocName
        '
        resources.ApplyResources(Me.lblDocName, "lblDocName")
        Me.lblDocName.Name = "lblDocName"
        '
        'txtName
        '
        Me.txtName.FBObject = Nothing
        Me.txtName.FBProperty = "Name"
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'pnlDocDate
        '
        Me.pnlDocDate.Controls.Add(Me.FbDateTimePicker1)
        Me.pnlDocDate.Controls.Add(Me.lblDocDate)
        resources.ApplyResources(Me.pnlDocDate, "pnlDocDate")
        Me.pnlDocDate.Name = "pnlDocDate"
        '
        'FbDateTimePicker1
        '
        Me.FbDateTimePicker1.FBObject = Nothing
        Me.FbDateTimePicker1.FBProperty = "DocumentDate"
        Me.FbDateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.FbDateTimePicker1, "FbDateTimePicker1")
        Me.FbDateTimePicker1.Name = "FbDateTimePicker1"
        Me.FbDateTimePicker1.Value = New Date(2009, 8, 13, 11, 21, 41, 337)
        '
        'lblDocDate
        '
        resources.ApplyResources(Me.lblDocDate, "lblDocDate")
        Me.lblDocDate.Name = "lblDocDate"
        '
        'pnlDocNotes
        '
        Me.pnlDocNotes.Controls.Add(Me.txtNotes)
        Me.pnlDocNotes.Controls.Add(Me.lblDocNotes)
        resources.ApplyResources(Me.pnlDocNotes, "pnlDocNotes")
        Me.pnlDocNotes.Name = "pnlDocNotes"
        '
        'txtNotes
        '
        Me.txtNotes.FBObject = Nothing
        Me.txtNotes.FBProperty = "Notes"
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        '
        'lblDocNotes
        '
        resources.ApplyResources(Me.lblDocNotes, "lblDocNotes")
        Me.lblDocNotes.Name = "lblDocNotes"
        '
        'Document
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "Document"
        Me.FlowLayoutPanel1.ResumeLayout(false)
        Me.pnlSeparator.ResumeLayout(false)
        Me.pnlSeparator.PerformLayout
        Me.pnlDivider.ResumeLayout(false)
        Me.pnlDivider.PerformLayout
        Me.pnlExtended.ResumeLayout(false)
        Me.FlowLayoutPanel2.ResumeLayout(false)
        Me.pnlDocName.ResumeLayout(false)
        Me.pnlDocName.PerformLayout
        Me.pnlDocDate.ResumeLayout(false)
        Me.pnlDocDate.PerformLayout
        Me.pnlDocNotes.ResumeLayout(false)
        Me.pnlDocNotes.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents pnlSeparator As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Separators As FBCollectionCombo
    Friend WithEvents pnlDivider As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlExtended As Panel
    Friend WithEvents FbDateTimePicker1 As FBDateTimePicker
    Friend WithEvents lblDocDate As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtNotes As FBTextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Dividers As FBCollectionCombo
    Friend WithEvents lblDocNotes As Label
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents pnlDocName As Panel
    Friend WithEvents lblDocName As Label
    Friend WithEvents txtName As FBTextBox
    Friend WithEvents pnlDocDate As Panel
    Friend WithEvents pnlDocNotes As Panel
End Class
End Namespace
