<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckSignatureStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckSignatureStatus))
        Me.flpEnvelopeDetails = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblCurrentStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'flpEnvelopeDetails
        '
        resources.ApplyResources(Me.flpEnvelopeDetails, "flpEnvelopeDetails")
        Me.flpEnvelopeDetails.Name = "flpEnvelopeDetails"
        '
        'lblCurrentStatus
        '
        resources.ApplyResources(Me.lblCurrentStatus, "lblCurrentStatus")
        Me.lblCurrentStatus.Name = "lblCurrentStatus"
        '
        'CheckSignatureStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblCurrentStatus)
        Me.Controls.Add(Me.flpEnvelopeDetails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "CheckSignatureStatus"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpEnvelopeDetails As FlowLayoutPanel
    Friend WithEvents lblCurrentStatus As Label
End Class
