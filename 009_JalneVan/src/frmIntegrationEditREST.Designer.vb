<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrationEditREST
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrationEditREST))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboURL = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtIntegrationName = New System.Windows.Forms.TextBox()
        Me.btnRemoveEndpoint = New System.Windows.Forms.Button()
        Me.btnEditEndpoint = New System.Windows.Forms.Button()
        Me.btnAddEndpoint = New System.Windows.Forms.Button()
        Me.lsvEndpoints = New System.Windows.Forms.ListView()
        Me.IntegrationName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboURL
        '
        Me.cboURL.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboURL.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.RecentlyUsedList
        Me.cboURL.FormattingEnabled = True
        resources.ApplyResources(Me.cboURL, "cboURL")
        Me.cboURL.Name = "cboURL"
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
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "web_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "f.gif")
        Me.ImageList1.Images.SetKeyName(2, "fields_16x16.gif")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtIntegrationName
        '
        resources.ApplyResources(Me.txtIntegrationName, "txtIntegrationName")
        Me.txtIntegrationName.Name = "txtIntegrationName"
        '
        'btnRemoveEndpoint
        '
        resources.ApplyResources(Me.btnRemoveEndpoint, "btnRemoveEndpoint")
        Me.btnRemoveEndpoint.Name = "btnRemoveEndpoint"
        Me.btnRemoveEndpoint.UseVisualStyleBackColor = True
        '
        'btnEditEndpoint
        '
        resources.ApplyResources(Me.btnEditEndpoint, "btnEditEndpoint")
        Me.btnEditEndpoint.Name = "btnEditEndpoint"
        Me.btnEditEndpoint.UseVisualStyleBackColor = True
        '
        'btnAddEndpoint
        '
        resources.ApplyResources(Me.btnAddEndpoint, "btnAddEndpoint")
        Me.btnAddEndpoint.Name = "btnAddEndpoint"
        Me.btnAddEndpoint.UseVisualStyleBackColor = True
        '
        'lsvEndpoints
        '
        resources.ApplyResources(Me.lsvEndpoints, "lsvEndpoints")
        Me.lsvEndpoints.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IntegrationName})
        Me.lsvEndpoints.FullRowSelect = True
        Me.lsvEndpoints.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvEndpoints.MultiSelect = False
        Me.lsvEndpoints.Name = "lsvEndpoints"
        Me.lsvEndpoints.UseCompatibleStateImageBehavior = False
        Me.lsvEndpoints.View = System.Windows.Forms.View.Details
        '
        'IntegrationName
        '
        resources.ApplyResources(Me.IntegrationName, "IntegrationName")
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'frmIntegrationEditREST
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnRemoveEndpoint)
        Me.Controls.Add(Me.btnEditEndpoint)
        Me.Controls.Add(Me.btnAddEndpoint)
        Me.Controls.Add(Me.lsvEndpoints)
        Me.Controls.Add(Me.txtIntegrationName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cboURL)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIntegrationEditREST"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cboURL As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Label2 As Label
    Friend WithEvents txtIntegrationName As TextBox
    Friend WithEvents btnRemoveEndpoint As Button
    Friend WithEvents btnEditEndpoint As Button
    Friend WithEvents btnAddEndpoint As Button
    Friend WithEvents lsvEndpoints As ListView
    Friend WithEvents IntegrationName As ColumnHeader
    Friend WithEvents Label3 As Label
End Class
