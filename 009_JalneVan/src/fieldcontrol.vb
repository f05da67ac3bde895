' A WinForms user control for editing one field definition, where each public property reads or
' writes a child control directly, so the controls themselves hold all of the state. Callers bind
' the field-type, date-mask and project-link dropdowns from the first table of a DataSet and then
' set the properties. Changing the field type switches between the free-text mask box and the
' date-mask dropdown, and it can show a mask note whose opt-out is stored in the registry. The
' three radio buttons carry ControlFieldNumber in their Tag and raise RadioKeyButtonChecked, so a
' host holding several instances can tell which one fired.
Imports JalneVan.Business
Imports JalneVan.Viewers.Forms
Imports Microsoft.Win32

Public Class fieldcontrol

    ''' <summary>
    ''' Raised with the radio button as sender, and only when that button becomes checked, never
    ''' when it is unchecked.
    ''' </summary>
    Public Event RadioKeyButtonChecked As EventHandler

    Public Property FBBusiness As BaseBusiness
    Public Property Field As String
        Get
            Return txtFieldName.Text
        End Get
        Set(value As String)
            txtFieldName.Text = value
        End Set
    End Property
    Public Property FieldType As String
        Get
            Return CStr(ddlFieldType.SelectedValue)
        End Get
        Set(value As String)
            ' Setting SelectedValue can fire ddlFieldType_SelectedIndexChanged, which may show the
            ' mask note unless IsFormLoading is set. The explicit layout refresh covers the case
            ' where the selection does not change.
            ddlFieldType.SelectedValue = value
            ShowHideDateMaskItems()
        End Set
    End Property
    Public Property MinLen As String
        Get
            Return txtMinLen.Text
        End Get
        Set(value As String)
            txtMinLen.Text = value
        End Set
    End Property

    Public Property MaxLen As String
        Get
            Return txtMaxLen.Text
        End Get
        Set(value As String)
            txtMaxLen.Text = value
        End Set
    End Property

    Public Property KeyField As Boolean
        Get
            Return rdbKeyField.Checked
        End Get
        Set(value As Boolean)
            rdbKeyField.Checked = value
        End Set
    End Property

    Public Property KeyVisualField As Boolean
        Get
            Return rdbKeyVisualField.Checked
        End Get
        Set(value As Boolean)
            rdbKeyVisualField.Checked = value
        End Set
    End Property

    Public Property SortField As Boolean
        Get
            Return rdbSortField.Checked
        End Get
        Set(value As Boolean)
            rdbSortField.Checked = value
        End Set
    End Property

    Public Property List As Boolean
        Get
            Return chkList.Checked
        End Get
        Set(value As Boolean)
            chkList.Checked = value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Return chkRequiredField.Checked
        End Get
        Set(value As Boolean)
            chkRequiredField.Checked = value
        End Set
    End Property
    Public Property Unique As Boolean
        Get
            Return chkUniqueField.Checked
        End Get
        Set(value As Boolean)
            chkUniqueField.Checked = value
        End Set
    End Property
    Public Property DoubleEnter As Boolean
        Get
            Return chkDoubleEntry.Checked
        End Get
        Set(value As Boolean)
            chkDoubleEntry.Checked = value
        End Set
    End Property

    Public Property ShowOnHomePage As Boolean
        Get
            Return chkHome.Checked
        End Get
        Set(value As Boolean)
            chkHome.Checked = value
        End Set
    End Property
    Public Property FieldMask As String
        Get
            ' Which control is read depends on txtMask.Visible, which ShowHideDateMaskItems sets
            ' from the field type, so FieldType must be set before FieldMask.
            If txtMask.Visible Then 'textbox
                Return txtMask.Text
            Else 'dropdown
                ' Maps the dropdown's Value column to a fixed format. For example, 4 gives
                ' "MM-DD-YYYY", and a null selection converts to 0, which falls to the empty
                ' string.
                Select Case Convert.ToInt32(ddlDateMask.SelectedValue)
                    Case 1 : Return "MM/DD/YY"
                    Case 3 : Return "MM-DD-YY"
                    Case 4 : Return "MM-DD-YYYY"
                    Case 2 : Return "MM/DD/YYYY"
                    Case 5 : Return "Mon DD, YY"
                    Case 6 : Return "Mon DD, YYYY"
                    Case 7 : Return "DD/MM/YY"
                    Case 9 : Return "DD-MM-YY"
                    Case 10 : Return "DD-MM-YYYY"
                    Case 8 : Return "DD/MM/YYYY"
                    Case Else : Return ""
                End Select
            End If
        End Get
        Set(value As String)
            If txtMask.Visible Then 'textbox
                txtMask.Text = value
            Else 'dropdown
                ' FindString matches the first item whose display text starts with the value,
                ' ignoring case. When nothing matches it returns -1, which clears the selection.
                ddlDateMask.SelectedIndex = ddlDateMask.FindString(value)
            End If
        End Set
    End Property
    Public Property DefaultValue As String
        Get
            Return txtDefaultValue.Text
        End Get
        Set(value As String)
            txtDefaultValue.Text = value
        End Set
    End Property

    Public Property KeyVisualMask As String
        Get
            Return txtKeyVisualMask.Text
        End Get
        Set(value As String)
            txtKeyVisualMask.Text = value
        End Set
    End Property

    Public Property ProjectLinkID As String
        Get
            ' With no selection the getter returns 0, which is converted to the string "0".
            If ddlProjectLink.SelectedIndex = -1 Then
                Return 0
            Else
                Return ddlProjectLink.SelectedValue
            End If
        End Get
        Set(value As String)
            ddlProjectLink.SelectedValue = value
        End Set
    End Property
    Public Property FieldOptions As String
        Get
            Return txtFieldOptions.Text
        End Get
        Set(value As String)
            txtFieldOptions.Text = value
        End Set
    End Property
    Private m_ControlFieldNumber As Integer
    Public Property ControlFieldNumber As Integer
        Get
            Return m_ControlFieldNumber
        End Get
        Set(value As Integer)
            ' Copying the number into each radio Tag lets a handler that receives only the radio
            ' as sender work out which field row it came from.
            m_ControlFieldNumber = value

            'Setting the Tag of radio buttons to Control Field Number.
            rdbKeyField.Tag = value
            rdbKeyVisualField.Tag = value
            rdbSortField.Tag = value
        End Set
    End Property

    Private Sub fieldcontrol_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' The label is filled only here, so ControlFieldNumber has to be set before the control
        ' loads.
        lblFieldConter.Text = ControlFieldNumber
        ShowHideDateMaskItems()
        ' The extra-properties panel always starts collapsed; btnArrow toggles it.
        pnlmask.Visible = False
    End Sub

    Private Sub FlowLayoutPanel1_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel1.Resize
        ' The control's height follows the flow panel, so showing or hiding inner panels resizes
        ' the whole control.
        Me.Height = FlowLayoutPanel1.Height
    End Sub

    ''' <summary>
    ''' Mask panel height used only when the panel is open and the key-visual field is checked;
    ''' otherwise HideShowKVMask uses 27.
    ''' </summary>
    Private Const m_MaskPanelHeight As Integer = 52

    Private Sub ddlFieldType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ddlFieldType.SelectedIndexChanged
        ' These tests use the row position, not the bound value, so they depend on the row order
        ' of the field-type table. Index 9 shows the project link panel, 6 shows field options,
        ' and 2 triggers the mask note.
        If ddlFieldType.SelectedIndex.ToString() = "9" Then
            pnlProject.Visible = True
        Else
            pnlProject.Visible = False
        End If
        If ddlFieldType.SelectedIndex.ToString() = "6" Then
            pnlFieldOption.Visible = True
        Else
            pnlFieldOption.Visible = False
        End If
        If ddlFieldType.SelectedIndex.ToString() = "2" Then 'Mask
            If Not IsFormLoading Then 'Checking form is loading if the form is loading we should not show message box.

                Dim showMasterInfoBox As Boolean = True
                Dim registryValue As String = String.Empty

                'Reading field mask option from registry.
                registryValue = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\AdminViewer", "Field-MaskInformationBox", "1")
                If registryValue = "0" Then showMasterInfoBox = False

                Dim DontAsk As Boolean = Not showMasterInfoBox

                'Show message box, if required.
                If showMasterInfoBox Then
                    Dim frm As New frmMessageBox
                    frm.DisplayStyle = MessageBoxButtons.OK
                    frm.chkRemember.Text = "Do not show this message again"
                    frm.Caption = "Field Mask"
                    frm.Message = "Note: If used as a dollar amount we suggest to use the $. mask." & vbCrLf & vbCrLf & _
                                    "With $. Mask: $1,000.10" & vbCrLf & _
                                    "Without $. Mask: 1000.1"
                    frm.DontAsk = False
                    Dim dr = frm.ShowDialog()
                    ' The checkbox result is read from the dialog before it is disposed.
                    DontAsk = frm.DontAsk
                    frm.Dispose()

                    ' Writes "0" once the user opts out and "1" otherwise. Any registry error is
                    ' swallowed, so the type change still completes.
                    Try
                        If DontAsk Then showMasterInfoBox = False
                        Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\AdminViewer", "Field-MaskInformationBox", IIf(showMasterInfoBox, "1", "0"))
                    Catch ex As Exception

                    End Try
                End If

            End If
        End If
        ' Runs for every selection change, whatever the index, so the mask control always matches
        ' the current type.
        ShowHideDateMaskItems()
    End Sub

    Private Sub btnArrow_Click(sender As System.Object, e As System.EventArgs) Handles btnArrow.Click
        ' Flips the extra-properties panel, then recomputes its height, because that height also
        ' depends on the key-visual radio.
        If pnlmask.Visible = False Then
            pnlmask.Visible = True
        Else
            pnlmask.Visible = False
        End If
        HideShowKVMask()
    End Sub

    Private Sub rdbKeyField_CheckedChanged(sender As Object, e As EventArgs) Handles rdbKeyField.CheckedChanged
        If rdbKeyField.Checked = True Then
            RaiseEvent RadioKeyButtonChecked(sender, e)
        End If
    End Sub

    Private Sub rdbKeyField_Enter(sender As Object, e As System.EventArgs) Handles rdbKeyField.Enter, rdbKeyVisualField.Enter, rdbSortField.Enter
        ' Highlights the focused radio; Leave sets BackColor to Nothing, which restores the
        ' default colour.
        CType(sender, RadioButton).BackColor = SystemColors.AppWorkspace
    End Sub

    Private Sub rdbKeyField_Leave(sender As System.Object, e As System.EventArgs) Handles rdbKeyField.Leave, rdbKeyVisualField.Leave, rdbSortField.Leave
        CType(sender, RadioButton).BackColor = Nothing
    End Sub
    Private Sub chkRequiredField_Enter(sender As System.Object, e As System.EventArgs) Handles chkRequiredField.Enter, chkUniqueField.Enter, chkDoubleEntry.Enter, chkHome.Enter, chkList.Enter, chkList.Enter
        ' Gives the same focus highlight to the checkboxes that the radios get.
        CType(sender, CheckBox).BackColor = SystemColors.AppWorkspace
    End Sub

    Private Sub chkRequiredField_Leave(sender As System.Object, e As System.EventArgs) Handles chkRequiredField.Leave, chkUniqueField.Leave, chkDoubleEntry.Leave, chkHome.Leave, chkList.Leave, chkList.Leave
        CType(sender, CheckBox).BackColor = Nothing
    End Sub
    Private Sub rdbKeyVisualField_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdbKeyVisualField.CheckedChanged
        ' The key-visual mask box is shown or hidden on both checking and unchecking, but the
        ' event is raised only on checking.
        HideShowKVMask()

        If rdbKeyVisualField.Checked = True Then
            RaiseEvent RadioKeyButtonChecked(sender, e)
        End If
    End Sub
    Private Sub rdbSortField_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdbSortField.CheckedChanged
        If rdbSortField.Checked = True Then
            RaiseEvent RadioKeyButtonChecked(sender, e)
        End If
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The tooltip is attached to the arrow button once, at construction.
        Dim t As New System.Windows.Forms.ToolTip()
        t.SetToolTip(btnArrow, "Edit Extra Field Properties")
    End Sub

    ''' <summary>
    ''' Method to bind Projectslink with the project link dropdown in extra field control.
    ''' </summary>
    ''' <param name="ds">Dataset.</param>
    ''' <remarks></remarks>
    Public Sub BindProjectLinkItems(ByVal ds As DataSet)
        ' Expects the first table to have Name and ProjectID columns; ProjectLinkID reads and
        ' writes ProjectID.
        ddlProjectLink.DisplayMember = "Name"
        ddlProjectLink.ValueMember = "ProjectID"
        ddlProjectLink.DataSource = ds.Tables(0)
    End Sub

    Public Sub BindFieldTypeDropdown(ByVal ds As DataSet) 'Fetching dataset. 
        ' Expects Display and Value columns; FieldType works with the Value column.
        ddlFieldType.DataSource = ds.Tables(0)
        ddlFieldType.DisplayMember = "Display"
        ddlFieldType.ValueMember = "Value"
    End Sub

    Public Sub UnCheckRadioButton(ByVal radioButtonName As String)
        Dim WhatRadioButton As RadioButton
        'Finding the radio button.
        WhatRadioButton = CType(pnlfield.Controls.Find(radioButtonName, True)(0), RadioButton)
        WhatRadioButton.Checked = False
    End Sub

    Private Sub HideShowKVMask()
        lblKVMask.Visible = rdbKeyVisualField.Checked
        txtKeyVisualMask.Visible = rdbKeyVisualField.Checked
        ' The height is 52 only when both conditions hold. For example, with the panel open and
        ' key-visual unchecked it is 27.
        If pnlmask.Visible = True AndAlso rdbKeyVisualField.Checked = True Then
            pnlmask.Height = m_MaskPanelHeight
        Else
            pnlmask.Height = 27
        End If
    End Sub

    Public Sub BindDateMaskItems(items As DataSet)
        ' The Value column must hold the numeric codes that the FieldMask getter maps to format
        ' strings.
        ddlDateMask.DisplayMember = "Display"
        ddlDateMask.ValueMember = "Value"
        ddlDateMask.DataSource = items.Tables(0)
    End Sub

    Private Sub ShowHideDateMaskItems()
        ' Resets the base positions first, so repeated calls shift the controls only once rather
        ' than adding 20 each time.
        lblDefaultValue.Left = m_lblDefaultValueLeft
        txtDefaultValue.Left = m_txtDefaultValueLeft

        ' This test uses the bound value, unlike the index tests in
        ' ddlFieldType_SelectedIndexChanged. Value "3" shows the date dropdown at left 72, moves
        ' the default-value label to 196 and moves its box from 267 to 287.
        If ddlFieldType.SelectedValue.ToString = "3" Then
            txtMask.Visible = False
            ddlDateMask.Left = m_DateMaskComboLeft
            ddlDateMask.Visible = True
            lblDefaultValue.Left = 196
            txtDefaultValue.Left = m_txtDefaultValueLeft + 20
        Else
            txtMask.Visible = True
            ddlDateMask.Visible = False
        End If
    End Sub

    Private Const m_DateMaskComboLeft As Integer = 72

    Private Const m_lblDefaultValueLeft As Integer = 176
    Private Const m_txtDefaultValueLeft As Integer = 267

    Private _isFormLoading As Boolean = False

    ''' <summary>
    ''' A host sets this to True while filling the control, so programmatic type changes do not show
    ''' the mask note.
    ''' </summary>
    Public Property IsFormLoading As Boolean
        Get
            Return _isFormLoading
        End Get
        Set(value As Boolean)
            _isFormLoading = value
        End Set
    End Property
End Class
