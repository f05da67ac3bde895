Namespace UI.Forms
Partial Public Class frmIndexing

    Private WithEvents btnSaveRow As Button
    Private WithEvents btnDeleteRows As Button

    ''' <summary>
    ''' Line item (related) indexing of ParentFile: the line-item project's fields above, the
    ''' files already related to the parent in the list below. OK stores the rows (SaveData).
    ''' </summary>
    Public Sub ShowData(ByVal Biz As JalneVan.Business.Standard, ByVal LineItemProject As JalneVan.Project, ByVal Parent As File, ByVal Relation As FileRelation)
        Business = Biz
        Project = LineItemProject
        ParentFile = Parent
        m_FileRelation = Relation
        Me.Text = Project.Name
        Me.Size = New Size(800, 600)

        tlpFields = New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
        For Each Fld As Field In Project.Fields
            If Not Fld.Display Then Continue For
            tlpFields.Controls.Add(New System.Windows.Forms.Label With {.Text = Fld.Name, .AutoSize = True})
            tlpFields.Controls.Add(New TextBox With {.Width = 250, .Tag = New JalneVan.Viewers.FieldKeyValue(Fld, String.Empty, String.Empty, Fld.CascadeLevel)})
        Next

        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        btnNew = New Button With {.Text = "New"}
        btnSaveRow = New Button With {.Text = "Save Row"}
        btnDeleteRows = New Button With {.Text = "Delete Checked"}
        txtLineTotal = New TextBox With {.ReadOnly = True, .Width = 90}
        txtInvoiceTotal = New TextBox With {.Width = 90}
        txtDifference = New TextBox With {.ReadOnly = True, .Width = 90}
        pnlButtons.Controls.AddRange(New Control() {btnNew, btnSaveRow, btnDeleteRows, txtLineTotal, txtInvoiceTotal, txtDifference})

        lvLineItems = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
        imgList = New ImageList
        ErrorProvider1 = New ErrorProvider With {.ContainerControl = Me}
        OK_Button = New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

        Me.Controls.Add(lvLineItems)
        Me.Controls.Add(pnlButtons)
        Me.Controls.Add(tlpFields)
        Me.Controls.Add(OK_Button)

        AddHandler btnNew.Click, AddressOf btnNew_Click
        AddHandler btnSaveRow.Click, AddressOf btnSave_Click
        AddHandler btnDeleteRows.Click, AddressOf btnDelete_Click
        AddHandler lvLineItems.ItemSelectionChanged, AddressOf lvLineItems_ItemSelectionChanged
        AddHandler Me.Load, AddressOf frmIndexing_Load
        AddHandler Me.FormClosing, AddressOf frmIndexing_FormClosing

        AddColumns()
        SetupListViewMode()
        FillLineItemGrid()
        ComputeTotals()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As System.EventArgs) Handles OK_Button.Click
        If Not SaveData() Then Exit Sub
        m_ButtonClicked = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' A row is valid when every required field has a value (the empty ones are flagged).
    ''' </summary>
    Private Function IsValidFile() As Boolean
        ErrorProvider1.Clear()
        Dim Valid As Boolean = True
        For Each Ctl As Control In tlpFields.Controls
            Dim Key As JalneVan.Viewers.FieldKeyValue = TryCast(Ctl.Tag, JalneVan.Viewers.FieldKeyValue)
            If Key Is Nothing OrElse Not Key.Fields.Required OrElse Ctl.Text.Trim <> String.Empty Then Continue For
            ErrorProvider1.SetError(Ctl, Key.Fields.Name)
            Valid = False
        Next
        Return Valid
    End Function

    ''' <summary>
    ''' Lists the linked project's files (first 50, or those matching Filter) as the choices of a
    ''' project-link combo; the field comes from the combo's Tag.
    ''' </summary>
    Private Sub FillProjectLinkCombo(ByVal cb As ComboBox, ByVal Filter As String)
        Dim Plc As ProjectLinkComboBox.CustomComboBox = TryCast(cb, ProjectLinkComboBox.CustomComboBox)
        If Plc Is Nothing OrElse cb.Tag Is Nothing Then Exit Sub
        Dim Fld As Field = If(TypeOf cb.Tag Is JalneVan.Viewers.ProjectLinkUtilClass, CType(cb.Tag, JalneVan.Viewers.ProjectLinkUtilClass).Fld, CType(cb.Tag.Fields, Field))
        Plc.CustomDropDownItems.Clear()
        Plc.CustomDropDownItems.Add(New ProjectLinkComboBox.DropDownItem)
        For Each F As File In Fld.GetProjectLinkFiles(Business, 0, Filter, False, 1, 50, String.Empty, True)
            Plc.CustomDropDownItems.Add(New ProjectLinkComboBox.DropDownItem With {.KeyValue = F.KeyValue, .KeyVisualValue = F.GetKeyVisualMaskValue})
        Next
    End Sub

    ''' <summary>
    ''' Selects the choice whose key is Value, else the empty one.
    ''' </summary>
    Private Sub SelectProjectLinkCombo(ByVal cb As ProjectLinkComboBox.CustomComboBox, ByVal Value As String)
        Dim Item = cb.CustomDropDownItems.FirstOrDefault(Function(x) x.KeyValue = Value)
        If Item Is Nothing Then Item = cb.CustomDropDownItems.FirstOrDefault(Function(x) x.KeyValue = String.Empty)
        If Item Is Nothing Then Exit Sub
        cb.SelectedIndexInList = cb.CustomDropDownItems.IndexOf(Item)
    End Sub

    ''' <summary>
    ''' While a new row is being typed, deleting rows and closing are locked.
    ''' </summary>
    Private Sub ResetControlEnabled(ByVal Enabled As Boolean)
        btnDeleteRows.Enabled = Enabled
        OK_Button.Enabled = Enabled
    End Sub

End Class
End Namespace
