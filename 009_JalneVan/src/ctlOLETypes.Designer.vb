<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlOLETypes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlOLETypes))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmdOLERemove = New System.Windows.Forms.Button()
        Me.cmdOLEAdd = New System.Windows.Forms.Button()
        Me.lstOLE = New System.Windows.Forms.ListBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmdOLERemove
        '
        resources.ApplyResources(Me.cmdOLERemove, "cmdOLERemove")
        Me.cmdOLERemove.Name = "cmdOLERemove"
        Me.cmdOLERemove.UseVisualStyleBackColor = True
        '
        'cmdOLEAdd
        '
        resources.ApplyResources(Me.cmdOLEAdd, "cmdOLEAdd")
        Me.cmdOLEAdd.Name = "cmdOLEAdd"
        Me.cmdOLEAdd.UseVisualStyleBackColor = True
        '
        'lstOLE
        '
        resources.ApplyResources(Me.lstOLE, "lstOLE")
        Me.lstOLE.FormattingEnabled = True
        Me.lstOLE.Name = "lstOLE"
        Me.lstOLE.Sorted = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ctlOLETypes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdOLERemove)
        Me.Controls.Add(Me.cmdOLEAdd)
        Me.Controls.Add(Me.lstOLE)
        Me.Name = "ctlOLETypes"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdOLERemove As System.Windows.Forms.Button
    Friend WithEvents cmdOLEAdd As System.Windows.Forms.Button
    Friend WithEvents lstOLE As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
