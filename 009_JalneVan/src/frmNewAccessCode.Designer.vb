<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewAccessCode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewAccessCode))
        Me.lblNumberToCreate = New System.Windows.Forms.Label()
        Me.cmbNumberToCreate = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.dtpExpirationDate = New JalneVan.UI.Forms.FBDateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbNumberOfUses = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblNumberToCreate
        '
        resources.ApplyResources(Me.lblNumberToCreate, "lblNumberToCreate")
        Me.lblNumberToCreate.Name = "lblNumberToCreate"
        '
        'cmbNumberToCreate
        '
        Me.cmbNumberToCreate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNumberToCreate.FormattingEnabled = True
        resources.ApplyResources(Me.cmbNumberToCreate, "cmbNumberToCreate")
        Me.cmbNumberToCreate.Name = "cmbNumberToCreate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtNotes
        '
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'dtpExpirationDate
        '
        Me.dtpExpirationDate.FBObject = Nothing
        Me.dtpExpirationDate.FBProperty = "ExpirationDate"
        Me.dtpExpirationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpExpirationDate, "dtpExpirationDate")
        Me.dtpExpirationDate.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.dtpExpirationDate.Name = "dtpExpirationDate"
        Me.dtpExpirationDate.Value = New Date(2014, 3, 20, 14, 18, 13, 308)
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cmbNumberOfUses
        '
        Me.cmbNumberOfUses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNumberOfUses.FormattingEnabled = True
        resources.ApplyResources(Me.cmbNumberOfUses, "cmbNumberOfUses")
        Me.cmbNumberOfUses.Name = "cmbNumberOfUses"
        '
        'frmNewAccessCode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbNumberOfUses)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpExpirationDate)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbNumberToCreate)
        Me.Controls.Add(Me.lblNumberToCreate)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewAccessCode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNumberToCreate As System.Windows.Forms.Label
    Friend WithEvents cmbNumberToCreate As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents dtpExpirationDate As JalneVan.UI.Forms.FBDateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbNumberOfUses As System.Windows.Forms.ComboBox
End Class
