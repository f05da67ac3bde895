<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduledJobsDisplay_Standard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduledJobsDisplay_Standard))
        Me.lblESName = New System.Windows.Forms.Label()
        Me.lblESDescription = New System.Windows.Forms.Label()
        Me.btnConfigure = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.comboServices = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvSchedule = New System.Windows.Forms.ListView()
        Me.clmRes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmStart = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmEnd = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmItems = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblScheduleStartDate = New System.Windows.Forms.Label()
        Me.lblScheduleInformation = New System.Windows.Forms.Label()
        Me.lblScheduleLastStatus = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblESName
        '
        resources.ApplyResources(Me.lblESName, "lblESName")
        Me.lblESName.Name = "lblESName"
        '
        'lblESDescription
        '
        resources.ApplyResources(Me.lblESDescription, "lblESDescription")
        Me.lblESDescription.Name = "lblESDescription"
        '
        'btnConfigure
        '
        resources.ApplyResources(Me.btnConfigure, "btnConfigure")
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'comboServices
        '
        Me.comboServices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboServices.FormattingEnabled = True
        resources.ApplyResources(Me.comboServices, "comboServices")
        Me.comboServices.Name = "comboServices"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lvSchedule)
        Me.GroupBox1.Controls.Add(Me.lblScheduleStartDate)
        Me.GroupBox1.Controls.Add(Me.lblScheduleInformation)
        Me.GroupBox1.Controls.Add(Me.lblScheduleLastStatus)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lvSchedule
        '
        Me.lvSchedule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmRes, Me.clmStart, Me.clmEnd, Me.clmItems})
        Me.lvSchedule.FullRowSelect = True
        resources.ApplyResources(Me.lvSchedule, "lvSchedule")
        Me.lvSchedule.MultiSelect = False
        Me.lvSchedule.Name = "lvSchedule"
        Me.lvSchedule.UseCompatibleStateImageBehavior = False
        Me.lvSchedule.View = System.Windows.Forms.View.Details
        '
        'clmRes
        '
        resources.ApplyResources(Me.clmRes, "clmRes")
        '
        'clmStart
        '
        resources.ApplyResources(Me.clmStart, "clmStart")
        '
        'clmEnd
        '
        resources.ApplyResources(Me.clmEnd, "clmEnd")
        '
        'clmItems
        '
        resources.ApplyResources(Me.clmItems, "clmItems")
        '
        'lblScheduleStartDate
        '
        resources.ApplyResources(Me.lblScheduleStartDate, "lblScheduleStartDate")
        Me.lblScheduleStartDate.Name = "lblScheduleStartDate"
        '
        'lblScheduleInformation
        '
        resources.ApplyResources(Me.lblScheduleInformation, "lblScheduleInformation")
        Me.lblScheduleInformation.Name = "lblScheduleInformation"
        '
        'lblScheduleLastStatus
        '
        resources.ApplyResources(Me.lblScheduleLastStatus, "lblScheduleLastStatus")
        Me.lblScheduleLastStatus.Name = "lblScheduleLastStatus"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.comboServices)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ScheduledJobsDisplay_Standard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnConfigure)
        Me.Controls.Add(Me.lblESDescription)
        Me.Controls.Add(Me.lblESName)
        Me.Name = "ScheduledJobsDisplay_Standard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblESName As Label
    Friend WithEvents lblESDescription As Label
    Friend WithEvents btnConfigure As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents comboServices As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents lblScheduleStartDate As Label
    Friend WithEvents lblScheduleInformation As Label
    Friend WithEvents lblScheduleLastStatus As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lvSchedule As ListView
    Friend WithEvents clmRes As ColumnHeader
    Friend WithEvents clmStart As ColumnHeader
    Friend WithEvents clmEnd As ColumnHeader
    Friend WithEvents clmItems As ColumnHeader
    Friend WithEvents Label2 As Label
End Class
