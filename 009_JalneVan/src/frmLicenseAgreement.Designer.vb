<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseAgreement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenseAgreement))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.webBroswer_Agreement = New System.Windows.Forms.WebBrowser()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.radB_Accept = New System.Windows.Forms.RadioButton()
        Me.radB_Decline = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.webBroswer_Agreement)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'webBroswer_Agreement
        '
        resources.ApplyResources(Me.webBroswer_Agreement, "webBroswer_Agreement")
        Me.webBroswer_Agreement.Name = "webBroswer_Agreement"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'radB_Accept
        '
        resources.ApplyResources(Me.radB_Accept, "radB_Accept")
        Me.radB_Accept.Name = "radB_Accept"
        Me.radB_Accept.TabStop = True
        Me.radB_Accept.UseVisualStyleBackColor = True
        '
        'radB_Decline
        '
        resources.ApplyResources(Me.radB_Decline, "radB_Decline")
        Me.radB_Decline.Checked = True
        Me.radB_Decline.Name = "radB_Decline"
        Me.radB_Decline.TabStop = True
        Me.radB_Decline.UseVisualStyleBackColor = True
        '
        'frmLicenseAgreement
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.radB_Decline)
        Me.Controls.Add(Me.radB_Accept)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmLicenseAgreement"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents webBroswer_Agreement As System.Windows.Forms.WebBrowser
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents radB_Accept As System.Windows.Forms.RadioButton
    Friend WithEvents radB_Decline As System.Windows.Forms.RadioButton

End Class
