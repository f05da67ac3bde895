<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_ReplaceableTextTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OEM_ReplaceableTextTermUC))
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstReplacementValues = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'txtText
        '
        resources.ApplyResources(Me.txtText, "txtText")
        Me.txtText.Name = "txtText"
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
        'lstReplacementValues
        '
        Me.lstReplacementValues.FormattingEnabled = True
        Me.lstReplacementValues.Items.AddRange(New Object() {resources.GetString("lstReplacementValues.Items"), resources.GetString("lstReplacementValues.Items1"), resources.GetString("lstReplacementValues.Items2"), resources.GetString("lstReplacementValues.Items3"), resources.GetString("lstReplacementValues.Items4"), resources.GetString("lstReplacementValues.Items5"), resources.GetString("lstReplacementValues.Items6"), resources.GetString("lstReplacementValues.Items7"), resources.GetString("lstReplacementValues.Items8"), resources.GetString("lstReplacementValues.Items9"), resources.GetString("lstReplacementValues.Items10"), resources.GetString("lstReplacementValues.Items11"), resources.GetString("lstReplacementValues.Items12"), resources.GetString("lstReplacementValues.Items13"), resources.GetString("lstReplacementValues.Items14"), resources.GetString("lstReplacementValues.Items15"), resources.GetString("lstReplacementValues.Items16"), resources.GetString("lstReplacementValues.Items17"), resources.GetString("lstReplacementValues.Items18"), resources.GetString("lstReplacementValues.Items19"), resources.GetString("lstReplacementValues.Items20"), resources.GetString("lstReplacementValues.Items21"), resources.GetString("lstReplacementValues.Items22"), resources.GetString("lstReplacementValues.Items23"), resources.GetString("lstReplacementValues.Items24"), resources.GetString("lstReplacementValues.Items25"), resources.GetString("lstReplacementValues.Items26"), resources.GetString("lstReplacementValues.Items27"), resources.GetString("lstReplacementValues.Items28"), resources.GetString("lstReplacementValues.Items29"), resources.GetString("lstReplacementValues.Items30"), resources.GetString("lstReplacementValues.Items31"), resources.GetString("lstReplacementValues.Items32"), resources.GetString("lstReplacementValues.Items33"), resources.GetString("lstReplacementValues.Items34"), resources.GetString("lstReplacementValues.Items35"), resources.GetString("lstReplacementValues.Items36"), resources.GetString("lstReplacementValues.Items37"), resources.GetString("lstReplacementValues.Items38"), resources.GetString("lstReplacementValues.Items39"), resources.GetString("lstReplacementValues.Items40"), resources.GetString("lstReplacementValues.Items41"), resources.GetString("lstReplacementValues.Items42"), resources.GetString("lstReplacementValues.Items43"), resources.GetString("lstReplacementValues.Items44"), resources.GetString("lstReplacementValues.Items45"), resources.GetString("lstReplacementValues.Items46"), resources.GetString("lstReplacementValues.Items47"), resources.GetString("lstReplacementValues.Items48"), resources.GetString("lstReplacementValues.Items49"), resources.GetString("lstReplacementValues.Items50"), resources.GetString("lstReplacementValues.Items51"), resources.GetString("lstReplacementValues.Items52"), resources.GetString("lstReplacementValues.Items53"), resources.GetString("lstReplacementValues.Items54"), resources.GetString("lstReplacementValues.Items55"), resources.GetString("lstReplacementValues.Items56"), resources.GetString("lstReplacementValues.Items57"), resources.GetString("lstReplacementValues.Items58"), resources.GetString("lstReplacementValues.Items59"), resources.GetString("lstReplacementValues.Items60"), resources.GetString("lstReplacementValues.Items61"), resources.GetString("lstReplacementValues.Items62"), resources.GetString("lstReplacementValues.Items63"), resources.GetString("lstReplacementValues.Items64"), resources.GetString("lstReplacementValues.Items65"), resources.GetString("lstReplacementValues.Items66"), resources.GetString("lstReplacementValues.Items67"), resources.GetString("lstReplacementValues.Items68"), resources.GetString("lstReplacementValues.Items69"), resources.GetString("lstReplacementValues.Items70"), resources.GetString("lstReplacementValues.Items71"), resources.GetString("lstReplacementValues.Items72"), resources.GetString("lstReplacementValues.Items73"), resources.GetString("lstReplacementValues.Items74"), resources.GetString("lstReplacementValues.Items75"), resources.GetString("lstReplacementValues.Items76"), resources.GetString("lstReplacementValues.Items77"), resources.GetString("lstReplacementValues.Items78"), resources.GetString("lstReplacementValues.Items79"), resources.GetString("lstReplacementValues.Items80"), resources.GetString("lstReplacementValues.Items81"), resources.GetString("lstReplacementValues.Items82"), resources.GetString("lstReplacementValues.Items83"), resources.GetString("lstReplacementValues.Items84"), resources.GetString("lstReplacementValues.Items85"), resources.GetString("lstReplacementValues.Items86"), resources.GetString("lstReplacementValues.Items87"), resources.GetString("lstReplacementValues.Items88"), resources.GetString("lstReplacementValues.Items89"), resources.GetString("lstReplacementValues.Items90"), resources.GetString("lstReplacementValues.Items91"), resources.GetString("lstReplacementValues.Items92"), resources.GetString("lstReplacementValues.Items93"), resources.GetString("lstReplacementValues.Items94"), resources.GetString("lstReplacementValues.Items95"), resources.GetString("lstReplacementValues.Items96")})
        resources.ApplyResources(Me.lstReplacementValues, "lstReplacementValues")
        Me.lstReplacementValues.Name = "lstReplacementValues"
        '
        'OEM_ReplaceableTextTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lstReplacementValues)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.Label1)
        Me.Name = "OEM_ReplaceableTextTermUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtText As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lstReplacementValues As ListBox
End Class
