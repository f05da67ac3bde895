Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrors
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
		Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(frmErrors))
		Me.lblNotification = New System.Windows.Forms.Label()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCopy = New System.Windows.Forms.Button()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.btnPullDown = New System.Windows.Forms.Button()
		Me.lblViewErrorDetails = New System.Windows.Forms.Label()
		Me.flpButtonPanel = New System.Windows.Forms.FlowLayoutPanel()
		Me.flpErrorDetails = New System.Windows.Forms.FlowLayoutPanel()
		Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
		Me.flpTopRow = New System.Windows.Forms.FlowLayoutPanel()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.flpButtonPanel.SuspendLayout()
		Me.flpErrorDetails.SuspendLayout()
		Me.flpTopRow.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblNotification
		'
		resources.ApplyResources(Me.lblNotification, "lblNotification")
		Me.lblNotification.BackColor = System.Drawing.Color.Transparent
		Me.lblNotification.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.lblNotification.ForeColor = System.Drawing.Color.Black
		Me.lblNotification.Name = "lblNotification"
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
		Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
		Me.btnOK.Name = "btnOK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnCopy
		'
		resources.ApplyResources(Me.btnCopy, "btnCopy")
		Me.btnCopy.Name = "btnCopy"
		Me.btnCopy.UseVisualStyleBackColor = True
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
		resources.ApplyResources(Me.PictureBox1, "PictureBox1")
		Me.PictureBox1.Image = Global.JalneVan.My.Resources.Resources._Error
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.TabStop = False
		'
		'btnPullDown
		'
		Me.btnPullDown.BackColor = System.Drawing.Color.Transparent
		resources.ApplyResources(Me.btnPullDown, "btnPullDown")
		Me.btnPullDown.FlatAppearance.BorderSize = 0
		Me.btnPullDown.ForeColor = System.Drawing.Color.Transparent
		Me.btnPullDown.Image = Global.JalneVan.My.Resources.Resources.PullDownDetails
		Me.btnPullDown.Name = "btnPullDown"
		Me.btnPullDown.UseVisualStyleBackColor = False
		'
		'lblViewErrorDetails
		'
		resources.ApplyResources(Me.lblViewErrorDetails, "lblViewErrorDetails")
		Me.lblViewErrorDetails.Name = "lblViewErrorDetails"
		'
		'flpButtonPanel
		'
		Me.flpButtonPanel.BackColor = System.Drawing.SystemColors.Control
		Me.flpButtonPanel.Controls.Add(Me.btnPullDown)
		Me.flpButtonPanel.Controls.Add(Me.lblViewErrorDetails)
		Me.flpButtonPanel.Controls.Add(Me.btnOK)
		Me.flpButtonPanel.Controls.Add(Me.btnCopy)
		resources.ApplyResources(Me.flpButtonPanel, "flpButtonPanel")
		Me.flpButtonPanel.Name = "flpButtonPanel"
		'
		'flpErrorDetails
		'
		Me.flpErrorDetails.BackColor = System.Drawing.Color.Transparent
		resources.ApplyResources(Me.flpErrorDetails, "flpErrorDetails")
		Me.flpErrorDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.flpErrorDetails.Controls.Add(Me.RichTextBox1)
		Me.flpErrorDetails.Name = "flpErrorDetails"
		'
		'RichTextBox1
		'
		resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
		Me.RichTextBox1.Name = "RichTextBox1"
		'
		'flpTopRow
		'
		Me.flpTopRow.Controls.Add(Me.PictureBox1)
		Me.flpTopRow.Controls.Add(Me.lblNotification)
		Me.flpTopRow.Controls.Add(Me.flpButtonPanel)
		Me.flpTopRow.Controls.Add(Me.flpErrorDetails)
		resources.ApplyResources(Me.flpTopRow, "flpTopRow")
		Me.flpTopRow.Name = "flpTopRow"
		'
		'frmErrors
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.Controls.Add(Me.flpTopRow)
		Me.Name = "frmErrors"
		Me.ShowIcon = False
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.flpButtonPanel.ResumeLayout(False)
		Me.flpButtonPanel.PerformLayout()
		Me.flpErrorDetails.ResumeLayout(False)
		Me.flpTopRow.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lblNotification As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCopy As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents btnPullDown As System.Windows.Forms.Button
	Friend WithEvents lblViewErrorDetails As System.Windows.Forms.Label
	Friend WithEvents flpButtonPanel As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents flpErrorDetails As FlowLayoutPanel
	Friend WithEvents flpTopRow As FlowLayoutPanel
	Friend WithEvents RichTextBox1 As RichTextBox
End Class
