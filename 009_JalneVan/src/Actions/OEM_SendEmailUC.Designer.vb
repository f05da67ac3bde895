Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_SendEmailUC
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
        Me.lb_from = New System.Windows.Forms.Label()
        Me.TermUCFrom = New JalneVan.Conditions.TermUC()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lb_email = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lb_subject = New System.Windows.Forms.Label()
        Me.TermUCBody = New JalneVan.Conditions.TermUC()
        Me.lb_body = New System.Windows.Forms.Label()
        Me.TermUCSubject = New JalneVan.Conditions.TermUC()
        Me.lb_includeitem = New System.Windows.Forms.Label()
        Me.TermUCTo = New JalneVan.Conditions.TermUC()
        Me.lv_IncludedItems = New System.Windows.Forms.ListView()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lb_from
        '
        Me.lb_from.AutoSize = True
        Me.lb_from.Location = New System.Drawing.Point(49, 107)
        Me.lb_from.Name = "lb_from"
        Me.lb_from.Size = New System.Drawing.Size(33, 13)
        Me.lb_from.TabIndex = 41
        Me.lb_from.Text = "From:"
        '
        'TermUCFrom
        '
        Me.TermUCFrom.Context = Nothing
        Me.TermUCFrom.Debugging = False
        Me.TermUCFrom.Location = New System.Drawing.Point(89, 100)
        Me.TermUCFrom.Name = "TermUCFrom"
        Me.TermUCFrom.Size = New System.Drawing.Size(320, 26)
        Me.TermUCFrom.TabIndex = 40
        Me.TermUCFrom.Term = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(409, 60)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Description"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(19, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(383, 36)
        Me.Label4.TabIndex = 11
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(89, 72)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(279, 20)
        Me.txtTitle.TabIndex = 39
        '
        'lb_email
        '
        Me.lb_email.AutoSize = True
        Me.lb_email.Location = New System.Drawing.Point(59, 141)
        Me.lb_email.Name = "lb_email"
        Me.lb_email.Size = New System.Drawing.Size(23, 13)
        Me.lb_email.TabIndex = 30
        Me.lb_email.Text = "To:"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(52, 76)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(30, 13)
        Me.lblTitle.TabIndex = 38
        Me.lblTitle.Text = "Title:"
        '
        'lb_subject
        '
        Me.lb_subject.AutoSize = True
        Me.lb_subject.Location = New System.Drawing.Point(36, 175)
        Me.lb_subject.Name = "lb_subject"
        Me.lb_subject.Size = New System.Drawing.Size(46, 13)
        Me.lb_subject.TabIndex = 31
        Me.lb_subject.Text = "Subject:"
        '
        'TermUCBody
        '
        Me.TermUCBody.Context = Nothing
        Me.TermUCBody.Debugging = False
        Me.TermUCBody.Location = New System.Drawing.Point(89, 202)
        Me.TermUCBody.Name = "TermUCBody"
        Me.TermUCBody.Size = New System.Drawing.Size(320, 26)
        Me.TermUCBody.TabIndex = 37
        Me.TermUCBody.Term = Nothing
        '
        'lb_body
        '
        Me.lb_body.AutoSize = True
        Me.lb_body.Location = New System.Drawing.Point(48, 209)
        Me.lb_body.Name = "lb_body"
        Me.lb_body.Size = New System.Drawing.Size(34, 13)
        Me.lb_body.TabIndex = 32
        Me.lb_body.Text = "Body:"
        '
        'TermUCSubject
        '
        Me.TermUCSubject.Context = Nothing
        Me.TermUCSubject.Debugging = False
        Me.TermUCSubject.Location = New System.Drawing.Point(89, 168)
        Me.TermUCSubject.Name = "TermUCSubject"
        Me.TermUCSubject.Size = New System.Drawing.Size(320, 26)
        Me.TermUCSubject.TabIndex = 36
        Me.TermUCSubject.Term = Nothing
        '
        'lb_includeitem
        '
        Me.lb_includeitem.AutoSize = True
        Me.lb_includeitem.Location = New System.Drawing.Point(3, 236)
        Me.lb_includeitem.Name = "lb_includeitem"
        Me.lb_includeitem.Size = New System.Drawing.Size(79, 13)
        Me.lb_includeitem.TabIndex = 33
        Me.lb_includeitem.Text = "Included Items:"
        '
        'TermUCTo
        '
        Me.TermUCTo.Context = Nothing
        Me.TermUCTo.Debugging = False
        Me.TermUCTo.Location = New System.Drawing.Point(89, 134)
        Me.TermUCTo.Name = "TermUCTo"
        Me.TermUCTo.Size = New System.Drawing.Size(320, 26)
        Me.TermUCTo.TabIndex = 35
        Me.TermUCTo.Term = Nothing
        '
        'lv_IncludedItems
        '
        Me.lv_IncludedItems.CheckBoxes = True
        Me.lv_IncludedItems.Location = New System.Drawing.Point(89, 236)
        Me.lv_IncludedItems.Name = "lv_IncludedItems"
        Me.lv_IncludedItems.Size = New System.Drawing.Size(320, 84)
        Me.lv_IncludedItems.TabIndex = 34
        Me.lv_IncludedItems.UseCompatibleStateImageBehavior = False
        Me.lv_IncludedItems.View = System.Windows.Forms.View.List
        '
        'OEM_SendEmailUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.lb_from)
        Me.Controls.Add(Me.TermUCFrom)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lb_email)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lb_subject)
        Me.Controls.Add(Me.TermUCBody)
        Me.Controls.Add(Me.lb_body)
        Me.Controls.Add(Me.TermUCSubject)
        Me.Controls.Add(Me.lb_includeitem)
        Me.Controls.Add(Me.TermUCTo)
        Me.Controls.Add(Me.lv_IncludedItems)
        Me.Name = "OEM_SendEmailUC"
        Me.Size = New System.Drawing.Size(418, 323)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_from As System.Windows.Forms.Label
    Friend WithEvents TermUCFrom As JalneVan.Conditions.TermUC
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lb_email As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lb_subject As System.Windows.Forms.Label
    Friend WithEvents TermUCBody As JalneVan.Conditions.TermUC
    Friend WithEvents lb_body As System.Windows.Forms.Label
    Friend WithEvents TermUCSubject As JalneVan.Conditions.TermUC
    Friend WithEvents lb_includeitem As System.Windows.Forms.Label
    Friend WithEvents TermUCTo As JalneVan.Conditions.TermUC
    Friend WithEvents lv_IncludedItems As System.Windows.Forms.ListView

End Class
End Namespace
