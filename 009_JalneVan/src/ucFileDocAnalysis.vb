' A user control that lets the user pick a project and an analysis filter (separator, divider or
' documents), shows the matching panel in the placeholder's position and checks that a required
' item is chosen. On Load, projects are bound first because LoadFilterBy reads the selected
' project to decide which filter options to offer. It then rebinds the separator and divider
' combos from the shared GeneralParameters lists. Changing the project replaces those shared lists
' with the project's own separators and dividers, then rebuilds the filters. The host calls
' CheckValidations and reads ErrorMessage when it returns False.
Imports Core.Models

Public Class ucFileDocAnalysis

#Region "Declarations"
    Private m_FBBusiness As JalneVan.Business.BaseBusiness
    Private m_GeneralParameters As GeneralParameters
    Private m_Report As Report
    ''' <summary>
    ''' Written only by CheckValidations and never reset on success, so it can still hold the
    ''' message from an earlier failed check.
    ''' </summary>
    Private m_ErrorMessage As String
#End Region

#Region "Properties"
    Public ReadOnly Property ErrorMessage As String
        Get
            Return m_ErrorMessage
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Only stores the collaborators; no combo is filled until the Load event runs.
    ''' </summary>
    Public Sub New(thisBusiness As JalneVan.Business.BaseBusiness, thisReport As Report,
        thisGeneralParameters As GeneralParameters)
        InitializeComponent()
        m_Report = thisReport
        m_FBBusiness = thisBusiness
        m_GeneralParameters = thisGeneralParameters
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Binds whatever SeparatorList currently points to, which the project handler may have swapped
    ''' for the selected project's collection.
    ''' </summary>
    Private Sub LoadSeparators()
        With cmbSeparators
            .DataSource = m_GeneralParameters.SeparatorList
            .DisplayMember = "Name"
            .ValueMember = "SeparatorID"
        End With
    End Sub

    Private Sub LoadDividers()
        With cmbDividers
            .DataSource = m_GeneralParameters.DividerList
            .DisplayMember = "Name"
            .ValueMember = "DividerID"
        End With
    End Sub

    Private Sub LoadProjects()
        With cmbProjects
            ' Clearing the data source before Items.Clear avoids mixing old rows with the new
            ' binding.
            .DataSource = Nothing
            .Items.Clear()
            Dim cmbProjectsBinding1 As Binding = New Binding("SelectedValue", m_GeneralParameters.ProjectList, "ID", True)
            .DataBindings.Add(cmbProjectsBinding1)
            .DataSource = m_GeneralParameters.ProjectList.Dataset.Tables(0)
            .DisplayMember = "Name"
            .ValueMember = "ProjectID"
            .Margin = New System.Windows.Forms.Padding(3)
            .Width = 238

            'Resize Dropdown width
            Try
                ' Grows the drop-down to fit the widest measured project text, adding the scroll
                ' bar width when there are more items than MaxDropDownItems. Example: a widest
                ' text of 300.4 pixels with a scroll bar gives 300 plus the scroll bar width. The
                ' width never shrinks below the current DropDownWidth, and any failure leaves it
                ' unchanged.
                Dim newWidth As Integer
                Dim width As Integer = .DropDownWidth
                Using g = .CreateGraphics()
                    Dim font = .Font
                    Dim vertScrollBarWidth As Integer

                    If (.Items.Count > .MaxDropDownItems) Then
                        vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
                    Else
                        vertScrollBarWidth = 0
                    End If
                    For i As Integer = 0 To m_GeneralParameters.ProjectList.Count - 1
                        newWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(m_GeneralParameters.ProjectList.Item(i)), font).Width) + vertScrollBarWidth
                        If (width < newWidth) Then
                            width = newWidth
                        End If
                    Next
                End Using
                .DropDownWidth = width
            Catch ex As Exception

            End Try
            .DropDownStyle = ComboBoxStyle.DropDown
            ' Handlers are attached after the data source is set, so the selection changes raised
            ' while binding do not reach cmbProjects_SelectedIndexChanged.
            AddHandler cmbProjects.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress
            AddHandler cmbProjects.SelectedIndexChanged, AddressOf cmbProjects_SelectedIndexChanged
        End With
    End Sub

    Private Sub LoadFilterBy()
        ' Requires a selected project; the value's text is converted implicitly to Integer.
        Dim iProjectID As Integer = cmbProjects.SelectedValue.ToString
        m_GeneralParameters.ProjectList.Fill()
        Dim proj As Project = m_GeneralParameters.ProjectList.FindProject(iProjectID)
        ' Report parameters load lazily: the report is wired to the business object and filled
        ' only on first use.
        If m_Report.ReportParms.Count <= 0 Then
            m_FBBusiness.WireObject(m_Report)
            m_Report.ReportParms.Fill()
        End If
        ' Copying into a new ArrayList lets options be removed without changing the report
        ' parameter's own option list.
        Dim listFilters As New ArrayList(m_Report.ReportParms("AnalysisOn").FieldOptions)
        If Not proj Is Nothing Then
            ' For projects with separators disabled, the "Separator" option is dropped by removing
            ' index 0, so this relies on "Separator" being the first option.
            If proj.EnableSeparators = False AndAlso listFilters.Count > 0 Then
                If listFilters.Contains("Separator") Then
                    listFilters.RemoveAt(0)
                End If
            End If
        End If
        With cmbFilterBy
            .DataSource = Nothing
            .Items.Clear()
            .DataSource = listFilters
            .Margin = New System.Windows.Forms.Padding(3)
            .Width = 238

            'Resize Dropdown width
            Try
                Dim newWidth As Integer
                Dim width As Integer = .DropDownWidth
                Using g = .CreateGraphics()
                    Dim font = .Font
                    Dim vertScrollBarWidth As Integer

                    If (.Items.Count > .MaxDropDownItems) Then
                        vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
                    Else
                        vertScrollBarWidth = 0
                    End If
                    For i As Integer = 0 To listFilters.Count - 1
                        newWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(listFilters(i)), font).Width) + vertScrollBarWidth
                        If (width < newWidth) Then
                            width = newWidth
                        End If
                    Next
                End Using
                .DropDownWidth = width
            Catch ex As Exception

            End Try
            .DropDownStyle = ComboBoxStyle.DropDown
            ' Removing before adding keeps one KeyPress handler across repeated calls.
            RemoveHandler cmbFilterBy.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress
            AddHandler cmbFilterBy.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress
        End With
        ' Rebinds both combos so they show the lists that the project handler has just replaced.
        LoadSeparators()
        LoadDividers()
    End Sub
#End Region

#Region "Private Events"
    Private Sub cmbFilterBy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFilterBy.SelectedIndexChanged
        Dim cmb As ComboBox = sender
        If (cmb.SelectedItem IsNot Nothing) Then
            ' Compares the upper-cased option text. Example: "Divider" becomes "DIVIDER", which
            ' moves pnlDividers to the placeholder's Top and Left and hides the other two panels.
            Select Case cmb.SelectedItem.ToUpper.ToString
                Case "SEPARATOR"
                    'Load Separator Panel 
                    pnlSeparators.Top = pnlPlaceHolder.Top
                    pnlSeparators.Left = pnlPlaceHolder.Left
                    pnlSeparators.Visible = True
                    pnlDividers.Visible = False
                    pnlDocuments.Visible = False
                Case "DIVIDER"
                    'Load Divider Panel
                    pnlDividers.Top = pnlPlaceHolder.Top
                    pnlDividers.Left = pnlPlaceHolder.Left
                    pnlDividers.Visible = True
                    pnlSeparators.Visible = False
                    pnlDocuments.Visible = False
                Case "DOCUMENTS"
                    'Load Document Panel
                    pnlDocuments.Top = pnlPlaceHolder.Top
                    pnlDocuments.Left = pnlPlaceHolder.Left
                    pnlDocuments.Visible = True
                    pnlDividers.Visible = False
                    pnlSeparators.Visible = False
                Case Else
                    ' Any other option only clears the placeholder's children and leaves the three
                    ' panels' visibility as it was.
                    pnlPlaceHolder.Controls.Clear()
            End Select
        End If
        ' The placeholder is hidden in every case, even when nothing is selected.
        pnlPlaceHolder.Visible = False
    End Sub

    Private Sub cmbProjects_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If (cmb.SelectedValue IsNot Nothing) Then
            Dim iProjectID As Integer = cmb.SelectedValue.ToString
            Dim selectedProject As Project = m_GeneralParameters.ProjectList.FindProject(iProjectID)

            If selectedProject IsNot Nothing Then
                ' A project with separators enabled has them re-queried and made the shared list.
                ' Otherwise the shared list is emptied and the combo unbound, so no separator from
                ' the previous project stays selectable.
                If selectedProject.EnableSeparators Then
                    'Requery the Separators
                    selectedProject.Separators.Fill()
                    m_GeneralParameters.SeparatorList = selectedProject.Separators
                Else
                    If Not (m_GeneralParameters.SeparatorList Is Nothing) Then
                        m_GeneralParameters.SeparatorList.Clear()
                    End If
                    cmbSeparators.DataSource = Nothing
                    cmbSeparators.Items.Clear()
                End If

                'Requery the Dividers
                selectedProject.Dividers.Fill()
                m_GeneralParameters.DividerList = selectedProject.Dividers
            End If
        End If
        ' The filters are rebuilt only after the shared lists are updated, and this also rebinds
        ' the separator and divider combos.
        If (cmb.SelectedValue IsNot Nothing) Then LoadFilterBy()
    End Sub

    Private Sub FileDocAnalysis_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Load Projects Drop down
        LoadProjects()
        'Load Filter by combo box
        LoadFilterBy()
        'Load Separators combo box
        LoadSeparators()
        'Load Dividers combo box
        LoadDividers()
    End Sub

    ''' <summary>
    ''' Checks only a visible panel whose "with" radio button is checked, so hidden panels always
    ''' pass. If both checks fail, the separator message is kept because it is written last.
    ''' </summary>
    Public Function CheckValidations() As Boolean
        Dim bReturn As Boolean = True
        'If divider is visible and divider radio button is checked then divider must be selected
        If pnlDividers.Visible Then
            If rbWithDivider.Checked Then
                If cmbDividers.SelectedItem Is Nothing Then
                    bReturn = False
                    m_ErrorMessage = "Please select a divider."
                End If
            End If
        End If
        'If separator is visible and separator radio button is checked then separator must be selected
        If pnlSeparators.Visible Then
            If rbWithSeparator.Checked Then
                If cmbSeparators.SelectedItem Is Nothing Then
                    bReturn = False
                    m_ErrorMessage = "Please select a separator."
                End If
            End If
        End If
        Return bReturn
    End Function
#End Region

End Class
