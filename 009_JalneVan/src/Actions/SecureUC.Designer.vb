Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SecureUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SecureUC))
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtBoxDescription = New System.Windows.Forms.TextBox()
        Me.grpType = New System.Windows.Forms.GroupBox()
        Me.rbDocumentLock = New System.Windows.Forms.RadioButton()
        Me.rbSignature = New System.Windows.Forms.RadioButton()
        Me.rbSettings = New System.Windows.Forms.GroupBox()
        Me.TermSelectedUser = New JalneVan.Conditions.TermUC()
        Me.lblSelectUser = New System.Windows.Forms.Label()
        Me.lblUserMessage = New System.Windows.Forms.Label()
        Me.rbRemove = New System.Windows.Forms.RadioButton()
        Me.rbApply = New System.Windows.Forms.RadioButton()
        Me.grpType.SuspendLayout()
        Me.rbSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'txtBoxDescription
        '
        resources.ApplyResources(Me.txtBoxDescription, "txtBoxDescription")
        Me.txtBoxDescription.Name = "txtBoxDescription"
        '
        'grpType
        '
        resources.ApplyResources(Me.grpType, "grpType")
        Me.grpType.Controls.Add(Me.rbDocumentLock)
        Me.grpType.Controls.Add(Me.rbSignature)
        Me.grpType.Name = "grpType"
        Me.grpType.TabStop = False
        '
        'rbDocumentLock
        '
        resources.ApplyResources(Me.rbDocumentLock, "rbDocumentLock")
        Me.rbDocumentLock.Name = "rbDocumentLock"
        Me.rbDocumentLock.UseVisualStyleBackColor = True
        '
        'rbSignature
        '
        resources.ApplyResources(Me.rbSignature, "rbSignature")
        Me.rbSignature.Checked = True
        Me.rbSignature.Name = "rbSignature"
        Me.rbSignature.TabStop = True
        Me.rbSignature.UseVisualStyleBackColor = True
        '
        'rbSettings
        '
        resources.ApplyResources(Me.rbSettings, "rbSettings")
        Me.rbSettings.Controls.Add(Me.TermSelectedUser)
        Me.rbSettings.Controls.Add(Me.lblSelectUser)
        Me.rbSettings.Controls.Add(Me.lblUserMessage)
        Me.rbSettings.Controls.Add(Me.rbRemove)
        Me.rbSettings.Controls.Add(Me.rbApply)
        Me.rbSettings.Name = "rbSettings"
        Me.rbSettings.TabStop = False
        '
        'TermSelectedUser
        '
        Me.TermSelectedUser.Context = Nothing
        Me.TermSelectedUser.Debugging = False
        resources.ApplyResources(Me.TermSelectedUser, "TermSelectedUser")
        Me.TermSelectedUser.Name = "TermSelectedUser"
        Me.TermSelectedUser.Term = Nothing
        '
        'lblSelectUser
        '
        resources.ApplyResources(Me.lblSelectUser, "lblSelectUser")
        Me.lblSelectUser.Name = "lblSelectUser"
        '
        'lblUserMessage
        '
        resources.ApplyResources(Me.lblUserMessage, "lblUserMessage")
        Me.lblUserMessage.Name = "lblUserMessage"
        '
        'rbRemove
        '
        resources.ApplyResources(Me.rbRemove, "rbRemove")
        Me.rbRemove.Name = "rbRemove"
        Me.rbRemove.UseVisualStyleBackColor = True
        '
        'rbApply
        '
        resources.ApplyResources(Me.rbApply, "rbApply")
        Me.rbApply.Checked = True
        Me.rbApply.Name = "rbApply"
        Me.rbApply.TabStop = True
        Me.rbApply.UseVisualStyleBackColor = True
        '
        'SecureUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rbSettings)
        Me.Controls.Add(Me.grpType)
        Me.Controls.Add(Me.txtBoxDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "SecureUC"
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.rbSettings.ResumeLayout(False)
        Me.rbSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents rbDocumentLock As System.Windows.Forms.RadioButton
    Friend WithEvents rbSignature As System.Windows.Forms.RadioButton
    Friend WithEvents rbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents TermSelectedUser As JalneVan.Conditions.TermUC
    Friend WithEvents lblSelectUser As System.Windows.Forms.Label
    Friend WithEvents lblUserMessage As System.Windows.Forms.Label
    Friend WithEvents rbRemove As System.Windows.Forms.RadioButton
    Friend WithEvents rbApply As System.Windows.Forms.RadioButton
End Class
End Namespace
