<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomEmail))
        Me.EnableCustomWFEmail = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstIncludedItems = New System.Windows.Forms.ListView()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TermUCBody = New JalneVan.Conditions.TermUC()
        Me.TermUCSubject = New JalneVan.Conditions.TermUC()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'EnableCustomWFEmail
        '
        resources.ApplyResources(Me.EnableCustomWFEmail, "EnableCustomWFEmail")
        Me.EnableCustomWFEmail.Name = "EnableCustomWFEmail"
        Me.EnableCustomWFEmail.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TermUCBody)
        Me.GroupBox3.Controls.Add(Me.TermUCSubject)
        Me.GroupBox3.Controls.Add(Me.lstIncludedItems)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.Label37)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'lstIncludedItems
        '
        Me.lstIncludedItems.CheckBoxes = True
        resources.ApplyResources(Me.lstIncludedItems, "lstIncludedItems")
        Me.lstIncludedItems.Name = "lstIncludedItems"
        Me.lstIncludedItems.UseCompatibleStateImageBehavior = False
        Me.lstIncludedItems.View = System.Windows.Forms.View.List
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'TermUCBody
        '
        Me.TermUCBody.Context = Nothing
        Me.TermUCBody.Debugging = False
        resources.ApplyResources(Me.TermUCBody, "TermUCBody")
        Me.TermUCBody.Name = "TermUCBody"
        Me.TermUCBody.Term = Nothing
        '
        'TermUCSubject
        '
        Me.TermUCSubject.Context = Nothing
        Me.TermUCSubject.Debugging = False
        resources.ApplyResources(Me.TermUCSubject, "TermUCSubject")
        Me.TermUCSubject.Name = "TermUCSubject"
        Me.TermUCSubject.Term = Nothing
        '
        'CustomEmail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EnableCustomWFEmail)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "CustomEmail"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EnableCustomWFEmail As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents lstIncludedItems As ListView
    Friend WithEvents Label39 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents TermUCSubject As JalneVan.Conditions.TermUC
    Friend WithEvents TermUCBody As JalneVan.Conditions.TermUC
End Class
