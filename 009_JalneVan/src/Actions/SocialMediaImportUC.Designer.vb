Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SocialMediaImportUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SocialMediaImportUC))
        Me.btnTest = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtSearchPhrase = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboMedia = New System.Windows.Forms.ComboBox()
        Me.grpMedia = New System.Windows.Forms.GroupBox()
        Me.grpFBSetup = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboSearchPhraseField = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDateField = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboMediaField = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageMedia = New System.Windows.Forms.TabPage()
        Me.TabPageFB = New System.Windows.Forms.TabPage()
        Me.grpMedia.SuspendLayout()
        Me.grpFBSetup.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageMedia.SuspendLayout()
        Me.TabPageFB.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTest
        '
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Name = "btnTest"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'txtSearchPhrase
        '
        resources.ApplyResources(Me.txtSearchPhrase, "txtSearchPhrase")
        Me.txtSearchPhrase.Name = "txtSearchPhrase"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboMedia
        '
        Me.cboMedia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMedia.FormattingEnabled = True
        Me.cboMedia.Items.AddRange(New Object() {resources.GetString("cboMedia.Items")})
        resources.ApplyResources(Me.cboMedia, "cboMedia")
        Me.cboMedia.Name = "cboMedia"
        '
        'grpMedia
        '
        Me.grpMedia.Controls.Add(Me.Label3)
        Me.grpMedia.Controls.Add(Me.txtSearchPhrase)
        Me.grpMedia.Controls.Add(Me.Label2)
        Me.grpMedia.Controls.Add(Me.cboMedia)
        resources.ApplyResources(Me.grpMedia, "grpMedia")
        Me.grpMedia.Name = "grpMedia"
        Me.grpMedia.TabStop = False
        '
        'grpFBSetup
        '
        Me.grpFBSetup.Controls.Add(Me.Label7)
        Me.grpFBSetup.Controls.Add(Me.cboSearchPhraseField)
        Me.grpFBSetup.Controls.Add(Me.Label6)
        Me.grpFBSetup.Controls.Add(Me.cboDateField)
        Me.grpFBSetup.Controls.Add(Me.Label5)
        Me.grpFBSetup.Controls.Add(Me.cboMediaField)
        Me.grpFBSetup.Controls.Add(Me.Label4)
        Me.grpFBSetup.Controls.Add(Me.cboProject)
        resources.ApplyResources(Me.grpFBSetup, "grpFBSetup")
        Me.grpFBSetup.Name = "grpFBSetup"
        Me.grpFBSetup.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboSearchPhraseField
        '
        Me.cboSearchPhraseField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSearchPhraseField.FormattingEnabled = True
        resources.ApplyResources(Me.cboSearchPhraseField, "cboSearchPhraseField")
        Me.cboSearchPhraseField.Name = "cboSearchPhraseField"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboDateField
        '
        Me.cboDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateField.FormattingEnabled = True
        resources.ApplyResources(Me.cboDateField, "cboDateField")
        Me.cboDateField.Name = "cboDateField"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboMediaField
        '
        Me.cboMediaField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMediaField.FormattingEnabled = True
        resources.ApplyResources(Me.cboMediaField, "cboMediaField")
        Me.cboMediaField.Name = "cboMediaField"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboProject
        '
        Me.cboProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProject.FormattingEnabled = True
        resources.ApplyResources(Me.cboProject, "cboProject")
        Me.cboProject.Name = "cboProject"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageMedia)
        Me.TabControl1.Controls.Add(Me.TabPageFB)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPageMedia
        '
        Me.TabPageMedia.Controls.Add(Me.grpMedia)
        resources.ApplyResources(Me.TabPageMedia, "TabPageMedia")
        Me.TabPageMedia.Name = "TabPageMedia"
        Me.TabPageMedia.UseVisualStyleBackColor = True
        '
        'TabPageFB
        '
        Me.TabPageFB.Controls.Add(Me.grpFBSetup)
        resources.ApplyResources(Me.TabPageFB, "TabPageFB")
        Me.TabPageFB.Name = "TabPageFB"
        Me.TabPageFB.UseVisualStyleBackColor = True
        '
        'SocialMediaImportUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SocialMediaImportUC"
        Me.grpMedia.ResumeLayout(False)
        Me.grpMedia.PerformLayout()
        Me.grpFBSetup.ResumeLayout(False)
        Me.grpFBSetup.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageMedia.ResumeLayout(False)
        Me.TabPageFB.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtSearchPhrase As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboMedia As System.Windows.Forms.ComboBox
    Friend WithEvents grpMedia As System.Windows.Forms.GroupBox
    Friend WithEvents grpFBSetup As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageMedia As System.Windows.Forms.TabPage
    Friend WithEvents TabPageFB As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboSearchPhraseField As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDateField As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboMediaField As System.Windows.Forms.ComboBox

End Class
End Namespace
