<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDismissForDestruction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDismissForDestruction))
        Me.rbAddTime = New System.Windows.Forms.RadioButton()
        Me.rbSpecificDate = New System.Windows.Forms.RadioButton()
        Me.pnlAddTime = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ndYears = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ndMonths = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ndDays = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dtSpecificDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.pnlAddTime.SuspendLayout()
        CType(Me.ndYears, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndMonths, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbAddTime
        '
        resources.ApplyResources(Me.rbAddTime, "rbAddTime")
        Me.rbAddTime.Checked = True
        Me.rbAddTime.Name = "rbAddTime"
        Me.rbAddTime.TabStop = True
        Me.rbAddTime.UseVisualStyleBackColor = True
        '
        'rbSpecificDate
        '
        resources.ApplyResources(Me.rbSpecificDate, "rbSpecificDate")
        Me.rbSpecificDate.Name = "rbSpecificDate"
        Me.rbSpecificDate.UseVisualStyleBackColor = True
        '
        'pnlAddTime
        '
        Me.pnlAddTime.Controls.Add(Me.Label3)
        Me.pnlAddTime.Controls.Add(Me.ndYears)
        Me.pnlAddTime.Controls.Add(Me.Label2)
        Me.pnlAddTime.Controls.Add(Me.ndMonths)
        Me.pnlAddTime.Controls.Add(Me.Label1)
        Me.pnlAddTime.Controls.Add(Me.ndDays)
        resources.ApplyResources(Me.pnlAddTime, "pnlAddTime")
        Me.pnlAddTime.Name = "pnlAddTime"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ndYears
        '
        resources.ApplyResources(Me.ndYears, "ndYears")
        Me.ndYears.Name = "ndYears"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ndMonths
        '
        resources.ApplyResources(Me.ndMonths, "ndMonths")
        Me.ndMonths.Name = "ndMonths"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ndDays
        '
        resources.ApplyResources(Me.ndDays, "ndDays")
        Me.ndDays.Name = "ndDays"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dtSpecificDate
        '
        resources.ApplyResources(Me.dtSpecificDate, "dtSpecificDate")
        Me.dtSpecificDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSpecificDate.Name = "dtSpecificDate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtReason
        '
        resources.ApplyResources(Me.txtReason, "txtReason")
        Me.txtReason.Name = "txtReason"
        '
        'frmDismissForDestruction
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dtSpecificDate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnlAddTime)
        Me.Controls.Add(Me.rbSpecificDate)
        Me.Controls.Add(Me.rbAddTime)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDismissForDestruction"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pnlAddTime.ResumeLayout(False)
        Me.pnlAddTime.PerformLayout()
        CType(Me.ndYears, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndMonths, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbAddTime As RadioButton
    Friend WithEvents rbSpecificDate As RadioButton
    Friend WithEvents pnlAddTime As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents ndYears As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents ndMonths As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents ndDays As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents dtSpecificDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents txtReason As TextBox
End Class
