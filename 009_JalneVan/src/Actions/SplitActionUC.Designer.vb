Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplitActionUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplitActionUC))
        Me.grpTypeDescription = New System.Windows.Forms.GroupBox()
        Me.txtTypeDescription = New System.Windows.Forms.TextBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtBoxNoteText = New System.Windows.Forms.TextBox()
        Me.chkBoxMulti = New System.Windows.Forms.CheckBox()
        Me.lblUserList = New System.Windows.Forms.Label()
        Me.termUCUserList = New JalneVan.Conditions.TermUC()
        Me.grpTypeDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTypeDescription
        '
        Me.grpTypeDescription.Controls.Add(Me.txtTypeDescription)
        resources.ApplyResources(Me.grpTypeDescription, "grpTypeDescription")
        Me.grpTypeDescription.Name = "grpTypeDescription"
        Me.grpTypeDescription.TabStop = False
        '
        'txtTypeDescription
        '
        Me.txtTypeDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtTypeDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtTypeDescription, "txtTypeDescription")
        Me.txtTypeDescription.Name = "txtTypeDescription"
        Me.txtTypeDescription.ReadOnly = True
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        resources.ApplyResources(Me.cmbType, "cmbType")
        Me.cmbType.Name = "cmbType"
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'txtCode
        '
        resources.ApplyResources(Me.txtCode, "txtCode")
        Me.txtCode.Name = "txtCode"
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.Name = "lblCode"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'lblNote
        '
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.Name = "lblNote"
        '
        'txtBoxNoteText
        '
        Me.txtBoxNoteText.BackColor = System.Drawing.SystemColors.Control
        Me.txtBoxNoteText.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtBoxNoteText, "txtBoxNoteText")
        Me.txtBoxNoteText.Name = "txtBoxNoteText"
        Me.txtBoxNoteText.ReadOnly = True
        '
        'chkBoxMulti
        '
        resources.ApplyResources(Me.chkBoxMulti, "chkBoxMulti")
        Me.chkBoxMulti.Name = "chkBoxMulti"
        Me.chkBoxMulti.UseVisualStyleBackColor = True
        '
        'lblUserList
        '
        resources.ApplyResources(Me.lblUserList, "lblUserList")
        Me.lblUserList.Name = "lblUserList"
        '
        'termUCUserList
        '
        Me.termUCUserList.Context = Nothing
        Me.termUCUserList.Debugging = False
        resources.ApplyResources(Me.termUCUserList, "termUCUserList")
        Me.termUCUserList.Name = "termUCUserList"
        Me.termUCUserList.Term = Nothing
        '
        'SplitActionUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblUserList)
        Me.Controls.Add(Me.termUCUserList)
        Me.Controls.Add(Me.chkBoxMulti)
        Me.Controls.Add(Me.txtBoxNoteText)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.grpTypeDescription)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "SplitActionUC"
        Me.grpTypeDescription.ResumeLayout(False)
        Me.grpTypeDescription.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpTypeDescription As GroupBox
    Friend WithEvents txtTypeDescription As TextBox
    Friend WithEvents cmbType As ComboBox
    Friend WithEvents lblType As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents lblCode As Label
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblNote As Label
    Friend WithEvents txtBoxNoteText As TextBox
    Friend WithEvents chkBoxMulti As CheckBox
    Friend WithEvents termUCUserList As Conditions.TermUC
    Friend WithEvents lblUserList As Label
End Class
End Namespace
