Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBExceptionConsole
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FBExceptionConsole))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.lblErrorID = New System.Windows.Forms.Label()
        Me.txtErrorID = New System.Windows.Forms.TextBox()
        Me.lblDateRange1 = New System.Windows.Forms.Label()
        Me.lblDateRange2 = New System.Windows.Forms.Label()
        Me.lblMessageText = New System.Windows.Forms.Label()
        Me.txtMessageText = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.dtPickerStartDate = New System.Windows.Forms.DateTimePicker()
        Me.dtPickerEndDate = New System.Windows.Forms.DateTimePicker()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        '
        'lblErrorID
        '
        resources.ApplyResources(Me.lblErrorID, "lblErrorID")
        Me.lblErrorID.Name = "lblErrorID"
        '
        'txtErrorID
        '
        resources.ApplyResources(Me.txtErrorID, "txtErrorID")
        Me.txtErrorID.Name = "txtErrorID"
        '
        'lblDateRange1
        '
        resources.ApplyResources(Me.lblDateRange1, "lblDateRange1")
        Me.lblDateRange1.Name = "lblDateRange1"
        '
        'lblDateRange2
        '
        resources.ApplyResources(Me.lblDateRange2, "lblDateRange2")
        Me.lblDateRange2.Name = "lblDateRange2"
        '
        'lblMessageText
        '
        resources.ApplyResources(Me.lblMessageText, "lblMessageText")
        Me.lblMessageText.Name = "lblMessageText"
        '
        'txtMessageText
        '
        resources.ApplyResources(Me.txtMessageText, "txtMessageText")
        Me.txtMessageText.Name = "txtMessageText"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'dtPickerStartDate
        '
        Me.dtPickerStartDate.Checked = False
        Me.dtPickerStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtPickerStartDate, "dtPickerStartDate")
        Me.dtPickerStartDate.Name = "dtPickerStartDate"
        Me.dtPickerStartDate.ShowCheckBox = True
        '
        'dtPickerEndDate
        '
        Me.dtPickerEndDate.Checked = False
        Me.dtPickerEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtPickerEndDate, "dtPickerEndDate")
        Me.dtPickerEndDate.Name = "dtPickerEndDate"
        Me.dtPickerEndDate.ShowCheckBox = True
        '
        'FBExceptionConsole
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dtPickerEndDate)
        Me.Controls.Add(Me.dtPickerStartDate)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtMessageText)
        Me.Controls.Add(Me.lblMessageText)
        Me.Controls.Add(Me.lblDateRange2)
        Me.Controls.Add(Me.lblDateRange1)
        Me.Controls.Add(Me.txtErrorID)
        Me.Controls.Add(Me.lblErrorID)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "FBExceptionConsole"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents lblErrorID As Label
    Friend WithEvents txtErrorID As TextBox
    Friend WithEvents lblDateRange1 As Label
    Friend WithEvents lblDateRange2 As Label
    Friend WithEvents lblMessageText As Label
    Friend WithEvents txtMessageText As TextBox
    Friend WithEvents btnSearch As Button
    Friend WithEvents dtPickerStartDate As DateTimePicker
    Friend WithEvents dtPickerEndDate As DateTimePicker
End Class
End Namespace
