<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrationEditRESTEndpointPathParam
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrationEditRESTEndpointPathParam))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDefault = New System.Windows.Forms.TextBox()
        Me.cboOrder = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDefault
        '
        resources.ApplyResources(Me.txtDefault, "txtDefault")
        Me.txtDefault.Name = "txtDefault"
        '
        'cboOrder
        '
        Me.cboOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrder.FormattingEnabled = True
        Me.cboOrder.Items.AddRange(New Object() {resources.GetString("cboOrder.Items"), resources.GetString("cboOrder.Items1"), resources.GetString("cboOrder.Items2"), resources.GetString("cboOrder.Items3"), resources.GetString("cboOrder.Items4"), resources.GetString("cboOrder.Items5"), resources.GetString("cboOrder.Items6"), resources.GetString("cboOrder.Items7"), resources.GetString("cboOrder.Items8"), resources.GetString("cboOrder.Items9"), resources.GetString("cboOrder.Items10"), resources.GetString("cboOrder.Items11"), resources.GetString("cboOrder.Items12"), resources.GetString("cboOrder.Items13"), resources.GetString("cboOrder.Items14"), resources.GetString("cboOrder.Items15"), resources.GetString("cboOrder.Items16"), resources.GetString("cboOrder.Items17"), resources.GetString("cboOrder.Items18"), resources.GetString("cboOrder.Items19"), resources.GetString("cboOrder.Items20"), resources.GetString("cboOrder.Items21"), resources.GetString("cboOrder.Items22"), resources.GetString("cboOrder.Items23"), resources.GetString("cboOrder.Items24"), resources.GetString("cboOrder.Items25"), resources.GetString("cboOrder.Items26"), resources.GetString("cboOrder.Items27"), resources.GetString("cboOrder.Items28"), resources.GetString("cboOrder.Items29"), resources.GetString("cboOrder.Items30"), resources.GetString("cboOrder.Items31"), resources.GetString("cboOrder.Items32"), resources.GetString("cboOrder.Items33"), resources.GetString("cboOrder.Items34"), resources.GetString("cboOrder.Items35"), resources.GetString("cboOrder.Items36"), resources.GetString("cboOrder.Items37"), resources.GetString("cboOrder.Items38"), resources.GetString("cboOrder.Items39"), resources.GetString("cboOrder.Items40"), resources.GetString("cboOrder.Items41"), resources.GetString("cboOrder.Items42"), resources.GetString("cboOrder.Items43"), resources.GetString("cboOrder.Items44"), resources.GetString("cboOrder.Items45"), resources.GetString("cboOrder.Items46"), resources.GetString("cboOrder.Items47"), resources.GetString("cboOrder.Items48"), resources.GetString("cboOrder.Items49")})
        resources.ApplyResources(Me.cboOrder, "cboOrder")
        Me.cboOrder.Name = "cboOrder"
        '
        'frmIntegrationEditRESTEndpointPathParam
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboOrder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDefault)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIntegrationEditRESTEndpointPathParam"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDefault As System.Windows.Forms.TextBox
    Friend WithEvents cboOrder As System.Windows.Forms.ComboBox

End Class
