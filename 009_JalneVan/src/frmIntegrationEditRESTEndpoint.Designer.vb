<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrationEditRESTEndpoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrationEditRESTEndpoint))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtFullURL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRemoveQueryStringParam = New System.Windows.Forms.Button()
        Me.btnEditQueryStringParam = New System.Windows.Forms.Button()
        Me.btnAddQueryStringParam = New System.Windows.Forms.Button()
        Me.lsvQueryStringParams = New System.Windows.Forms.ListView()
        Me.ParameterName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ParameterDefault = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnRemoveRequestParam = New System.Windows.Forms.Button()
        Me.btnEditRequestParam = New System.Windows.Forms.Button()
        Me.btnAddRequestParam = New System.Windows.Forms.Button()
        Me.lsvRequestParams = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lsvPathParams = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnAddPathParam = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnEditPathParam = New System.Windows.Forms.Button()
        Me.btnRemovePathParam = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtJSONRequest = New System.Windows.Forms.RichTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtJSONResponse = New System.Windows.Forms.RichTextBox()
        Me.lsvResponseParams = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnAddResponseParam = New System.Windows.Forms.Button()
        Me.btnRemoveResponseParam = New System.Windows.Forms.Button()
        Me.btnEditResponseParam = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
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
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'txtFullURL
        '
        resources.ApplyResources(Me.txtFullURL, "txtFullURL")
        Me.txtFullURL.Name = "txtFullURL"
        Me.txtFullURL.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnRemoveQueryStringParam
        '
        resources.ApplyResources(Me.btnRemoveQueryStringParam, "btnRemoveQueryStringParam")
        Me.btnRemoveQueryStringParam.Name = "btnRemoveQueryStringParam"
        Me.btnRemoveQueryStringParam.UseVisualStyleBackColor = True
        '
        'btnEditQueryStringParam
        '
        resources.ApplyResources(Me.btnEditQueryStringParam, "btnEditQueryStringParam")
        Me.btnEditQueryStringParam.Name = "btnEditQueryStringParam"
        Me.btnEditQueryStringParam.UseVisualStyleBackColor = True
        '
        'btnAddQueryStringParam
        '
        resources.ApplyResources(Me.btnAddQueryStringParam, "btnAddQueryStringParam")
        Me.btnAddQueryStringParam.Name = "btnAddQueryStringParam"
        Me.btnAddQueryStringParam.UseVisualStyleBackColor = True
        '
        'lsvQueryStringParams
        '
        Me.lsvQueryStringParams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ParameterName, Me.ParameterDefault})
        Me.lsvQueryStringParams.FullRowSelect = True
        Me.lsvQueryStringParams.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lsvQueryStringParams, "lsvQueryStringParams")
        Me.lsvQueryStringParams.MultiSelect = False
        Me.lsvQueryStringParams.Name = "lsvQueryStringParams"
        Me.lsvQueryStringParams.UseCompatibleStateImageBehavior = False
        Me.lsvQueryStringParams.View = System.Windows.Forms.View.Details
        '
        'ParameterName
        '
        resources.ApplyResources(Me.ParameterName, "ParameterName")
        '
        'ParameterDefault
        '
        resources.ApplyResources(Me.ParameterDefault, "ParameterDefault")
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnRemoveRequestParam
        '
        resources.ApplyResources(Me.btnRemoveRequestParam, "btnRemoveRequestParam")
        Me.btnRemoveRequestParam.Name = "btnRemoveRequestParam"
        Me.btnRemoveRequestParam.UseVisualStyleBackColor = True
        '
        'btnEditRequestParam
        '
        resources.ApplyResources(Me.btnEditRequestParam, "btnEditRequestParam")
        Me.btnEditRequestParam.Name = "btnEditRequestParam"
        Me.btnEditRequestParam.UseVisualStyleBackColor = True
        '
        'btnAddRequestParam
        '
        resources.ApplyResources(Me.btnAddRequestParam, "btnAddRequestParam")
        Me.btnAddRequestParam.Name = "btnAddRequestParam"
        Me.btnAddRequestParam.UseVisualStyleBackColor = True
        '
        'lsvRequestParams
        '
        Me.lsvRequestParams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lsvRequestParams.FullRowSelect = True
        Me.lsvRequestParams.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lsvRequestParams, "lsvRequestParams")
        Me.lsvRequestParams.MultiSelect = False
        Me.lsvRequestParams.Name = "lsvRequestParams"
        Me.lsvRequestParams.UseCompatibleStateImageBehavior = False
        Me.lsvRequestParams.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lsvPathParams)
        Me.TabPage1.Controls.Add(Me.btnAddPathParam)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.btnEditPathParam)
        Me.TabPage1.Controls.Add(Me.btnRemovePathParam)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtName)
        Me.TabPage1.Controls.Add(Me.txtFullURL)
        Me.TabPage1.Controls.Add(Me.lsvQueryStringParams)
        Me.TabPage1.Controls.Add(Me.btnAddQueryStringParam)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.btnEditQueryStringParam)
        Me.TabPage1.Controls.Add(Me.btnRemoveQueryStringParam)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lsvPathParams
        '
        Me.lsvPathParams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lsvPathParams.FullRowSelect = True
        Me.lsvPathParams.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lsvPathParams, "lsvPathParams")
        Me.lsvPathParams.MultiSelect = False
        Me.lsvPathParams.Name = "lsvPathParams"
        Me.lsvPathParams.UseCompatibleStateImageBehavior = False
        Me.lsvPathParams.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'btnAddPathParam
        '
        resources.ApplyResources(Me.btnAddPathParam, "btnAddPathParam")
        Me.btnAddPathParam.Name = "btnAddPathParam"
        Me.btnAddPathParam.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnEditPathParam
        '
        resources.ApplyResources(Me.btnEditPathParam, "btnEditPathParam")
        Me.btnEditPathParam.Name = "btnEditPathParam"
        Me.btnEditPathParam.UseVisualStyleBackColor = True
        '
        'btnRemovePathParam
        '
        resources.ApplyResources(Me.btnRemovePathParam, "btnRemovePathParam")
        Me.btnRemovePathParam.Name = "btnRemovePathParam"
        Me.btnRemovePathParam.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtJSONRequest)
        Me.TabPage2.Controls.Add(Me.lsvRequestParams)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.btnAddRequestParam)
        Me.TabPage2.Controls.Add(Me.btnRemoveRequestParam)
        Me.TabPage2.Controls.Add(Me.btnEditRequestParam)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtJSONRequest
        '
        Me.txtJSONRequest.HideSelection = False
        resources.ApplyResources(Me.txtJSONRequest, "txtJSONRequest")
        Me.txtJSONRequest.Name = "txtJSONRequest"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.txtJSONResponse)
        Me.TabPage3.Controls.Add(Me.lsvResponseParams)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.btnAddResponseParam)
        Me.TabPage3.Controls.Add(Me.btnRemoveResponseParam)
        Me.TabPage3.Controls.Add(Me.btnEditResponseParam)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtJSONResponse
        '
        Me.txtJSONResponse.HideSelection = False
        resources.ApplyResources(Me.txtJSONResponse, "txtJSONResponse")
        Me.txtJSONResponse.Name = "txtJSONResponse"
        '
        'lsvResponseParams
        '
        Me.lsvResponseParams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lsvResponseParams.FullRowSelect = True
        Me.lsvResponseParams.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lsvResponseParams, "lsvResponseParams")
        Me.lsvResponseParams.MultiSelect = False
        Me.lsvResponseParams.Name = "lsvResponseParams"
        Me.lsvResponseParams.UseCompatibleStateImageBehavior = False
        Me.lsvResponseParams.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnAddResponseParam
        '
        resources.ApplyResources(Me.btnAddResponseParam, "btnAddResponseParam")
        Me.btnAddResponseParam.Name = "btnAddResponseParam"
        Me.btnAddResponseParam.UseVisualStyleBackColor = True
        '
        'btnRemoveResponseParam
        '
        resources.ApplyResources(Me.btnRemoveResponseParam, "btnRemoveResponseParam")
        Me.btnRemoveResponseParam.Name = "btnRemoveResponseParam"
        Me.btnRemoveResponseParam.UseVisualStyleBackColor = True
        '
        'btnEditResponseParam
        '
        resources.ApplyResources(Me.btnEditResponseParam, "btnEditResponseParam")
        Me.btnEditResponseParam.Name = "btnEditResponseParam"
        Me.btnEditResponseParam.UseVisualStyleBackColor = True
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
        'frmIntegrationEditRESTEndpoint
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIntegrationEditRESTEndpoint"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtFullURL As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveQueryStringParam As System.Windows.Forms.Button
    Friend WithEvents btnEditQueryStringParam As System.Windows.Forms.Button
    Friend WithEvents btnAddQueryStringParam As System.Windows.Forms.Button
    Friend WithEvents lsvQueryStringParams As System.Windows.Forms.ListView
    Friend WithEvents ParameterName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveRequestParam As System.Windows.Forms.Button
    Friend WithEvents btnEditRequestParam As System.Windows.Forms.Button
    Friend WithEvents btnAddRequestParam As System.Windows.Forms.Button
    Friend WithEvents lsvRequestParams As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents txtJSONRequest As System.Windows.Forms.RichTextBox
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ParameterDefault As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsvPathParams As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAddPathParam As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnEditPathParam As System.Windows.Forms.Button
    Friend WithEvents btnRemovePathParam As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents txtJSONResponse As System.Windows.Forms.RichTextBox
    Friend WithEvents lsvResponseParams As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnAddResponseParam As System.Windows.Forms.Button
    Friend WithEvents btnRemoveResponseParam As System.Windows.Forms.Button
    Friend WithEvents btnEditResponseParam As System.Windows.Forms.Button
End Class
