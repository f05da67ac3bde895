<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SummaryTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SummaryTermUC))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSummary = New System.Windows.Forms.TextBox()
        Me.radDate = New System.Windows.Forms.RadioButton()
        Me.radNumber = New System.Windows.Forms.RadioButton()
        Me.radText = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSummary
        '
        resources.ApplyResources(Me.txtSummary, "txtSummary")
        Me.txtSummary.Name = "txtSummary"
        '
        'radDate
        '
        resources.ApplyResources(Me.radDate, "radDate")
        Me.radDate.Name = "radDate"
        Me.radDate.TabStop = True
        Me.radDate.UseVisualStyleBackColor = True
        '
        'radNumber
        '
        resources.ApplyResources(Me.radNumber, "radNumber")
        Me.radNumber.Name = "radNumber"
        Me.radNumber.TabStop = True
        Me.radNumber.UseVisualStyleBackColor = True
        '
        'radText
        '
        resources.ApplyResources(Me.radText, "radText")
        Me.radText.Name = "radText"
        Me.radText.TabStop = True
        Me.radText.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'SummaryTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.radDate)
        Me.Controls.Add(Me.radNumber)
        Me.Controls.Add(Me.radText)
        Me.Controls.Add(Me.txtSummary)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SummaryTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtSummary As TextBox
    Friend WithEvents radDate As RadioButton
    Friend WithEvents radNumber As RadioButton
    Friend WithEvents radText As RadioButton
    Friend WithEvents Label2 As Label
End Class
