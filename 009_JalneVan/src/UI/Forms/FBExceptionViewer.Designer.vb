Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBExceptionViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FBExceptionViewer))
        Me.lblErrorID = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblStackTrace = New System.Windows.Forms.Label()
        Me.txtErrorID = New System.Windows.Forms.TextBox()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.txtStackTrace = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblErrorID
        '
        resources.ApplyResources(Me.lblErrorID, "lblErrorID")
        Me.lblErrorID.Name = "lblErrorID"
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'lblStackTrace
        '
        resources.ApplyResources(Me.lblStackTrace, "lblStackTrace")
        Me.lblStackTrace.Name = "lblStackTrace"
        '
        'txtErrorID
        '
        resources.ApplyResources(Me.txtErrorID, "txtErrorID")
        Me.txtErrorID.Name = "txtErrorID"
        Me.txtErrorID.ReadOnly = True
        '
        'txtDate
        '
        resources.ApplyResources(Me.txtDate, "txtDate")
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ReadOnly = True
        '
        'txtMessage
        '
        resources.ApplyResources(Me.txtMessage, "txtMessage")
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        '
        'txtStackTrace
        '
        resources.ApplyResources(Me.txtStackTrace, "txtStackTrace")
        Me.txtStackTrace.Name = "txtStackTrace"
        Me.txtStackTrace.ReadOnly = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FBExceptionViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtStackTrace)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.txtErrorID)
        Me.Controls.Add(Me.lblStackTrace)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblErrorID)
        Me.Name = "FBExceptionViewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblErrorID As Label
    Friend WithEvents lblDate As Label
    Friend WithEvents lblMessage As Label
    Friend WithEvents lblStackTrace As Label
    Friend WithEvents txtErrorID As TextBox
    Friend WithEvents txtDate As TextBox
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents txtStackTrace As TextBox
    Friend WithEvents btnClose As Button
End Class
End Namespace
