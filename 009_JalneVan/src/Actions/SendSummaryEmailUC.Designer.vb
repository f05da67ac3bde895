Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendSummaryEmailUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SendSummaryEmailUC))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lb_email = New System.Windows.Forms.Label()
        Me.lb_subject = New System.Windows.Forms.Label()
        Me.lb_body = New System.Windows.Forms.Label()
        Me.lb_includeitem = New System.Windows.Forms.Label()
        Me.lv_IncludedItems = New System.Windows.Forms.ListView()
        Me.TermUCTo = New JalneVan.Conditions.TermUC()
        Me.TermUCSubject = New JalneVan.Conditions.TermUC()
        Me.TermUCBody = New JalneVan.Conditions.TermUC()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lb_email
        '
        resources.ApplyResources(Me.lb_email, "lb_email")
        Me.lb_email.Name = "lb_email"
        '
        'lb_subject
        '
        resources.ApplyResources(Me.lb_subject, "lb_subject")
        Me.lb_subject.Name = "lb_subject"
        '
        'lb_body
        '
        resources.ApplyResources(Me.lb_body, "lb_body")
        Me.lb_body.Name = "lb_body"
        '
        'lb_includeitem
        '
        resources.ApplyResources(Me.lb_includeitem, "lb_includeitem")
        Me.lb_includeitem.Name = "lb_includeitem"
        '
        'lv_IncludedItems
        '
        Me.lv_IncludedItems.CheckBoxes = True
        resources.ApplyResources(Me.lv_IncludedItems, "lv_IncludedItems")
        Me.lv_IncludedItems.Name = "lv_IncludedItems"
        Me.lv_IncludedItems.UseCompatibleStateImageBehavior = False
        Me.lv_IncludedItems.View = System.Windows.Forms.View.List
        '
        'TermUCTo
        '
        Me.TermUCTo.Context = Nothing
        Me.TermUCTo.Debugging = False
        resources.ApplyResources(Me.TermUCTo, "TermUCTo")
        Me.TermUCTo.Name = "TermUCTo"
        Me.TermUCTo.Term = Nothing
        '
        'TermUCSubject
        '
        Me.TermUCSubject.Context = Nothing
        Me.TermUCSubject.Debugging = False
        resources.ApplyResources(Me.TermUCSubject, "TermUCSubject")
        Me.TermUCSubject.Name = "TermUCSubject"
        Me.TermUCSubject.Term = Nothing
        '
        'TermUCBody
        '
        Me.TermUCBody.Context = Nothing
        Me.TermUCBody.Debugging = False
        resources.ApplyResources(Me.TermUCBody, "TermUCBody")
        Me.TermUCBody.Name = "TermUCBody"
        Me.TermUCBody.Term = Nothing
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'SendSummaryEmailUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TermUCBody)
        Me.Controls.Add(Me.TermUCSubject)
        Me.Controls.Add(Me.TermUCTo)
        Me.Controls.Add(Me.lv_IncludedItems)
        Me.Controls.Add(Me.lb_includeitem)
        Me.Controls.Add(Me.lb_body)
        Me.Controls.Add(Me.lb_subject)
        Me.Controls.Add(Me.lb_email)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "SendSummaryEmailUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lb_email As Label
    Friend WithEvents lb_subject As Label
    Friend WithEvents lb_body As Label
    Friend WithEvents lb_includeitem As Label
    Friend WithEvents lv_IncludedItems As ListView
    Friend WithEvents TermUCTo As Conditions.TermUC
    Friend WithEvents TermUCSubject As Conditions.TermUC
    Friend WithEvents TermUCBody As Conditions.TermUC
    Friend WithEvents lblTitle As Label
    Friend WithEvents txtTitle As TextBox
End Class
End Namespace
