' Drives two filter-based reports, chosen by the upper-cased report Source, through a host that
' fills a FlowLayoutPanel with a filter user control. The caller sets FBBusiness, FBReport and
' SetContainer, then calls Init. Init loads the shared GeneralParameters: first the project list,
' then divider and separator lists from the first project. It then places the matching control in
' the container and, when the report has a non-empty Tag, copies the saved ReportParms back into
' that control. SetFilters moves the control's selections into ReportParms and RunReport runs the
' report with them, so the parameters collection carries state between the control and the query.
Imports JalneVan.DAL
Imports JalneVan.Business
Imports JalneVan.Models
Imports JalneVan.Extensions
Imports JalneVan.Interfaces
Imports System.Web
Imports System
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Public Class CustomStaticReport
    Implements iAutomationReport

    ''' <summary>
    ''' Created by LoadControls or LoadFilters only for the file/document analysis source; while it
    ''' is Nothing, SetFilters skips that branch.
    ''' </summary>
    Dim ucCustom As ucFileDocAnalysis
    ''' <summary>
    ''' Counterpart of ucCustom for the assignment-management source.
    ''' </summary>
    Dim ucCustomAssignMgt As ucAssnMgmt
    Dim m_FlowLayoutPanel As FlowLayoutPanel
    Dim m_FBBusiness As BaseBusiness
    Dim m_Report As Report
    ''' <summary>
    ''' Built lazily by GetGeneralCriteria and GetReportCriteria and passed to each user control's
    ''' constructor, so the lists loaded here reach the controls.
    ''' </summary>
    Dim m_GeneralParameters As GeneralParameters
    Dim m_RouteID As Integer

    ''' <summary>
    ''' Copies the saved ReportParms into the control that matches the Source; that control must
    ''' already exist, which LoadFilters ensures before calling this.
    ''' </summary>
    Private Sub RestoreFilters()

        Select Case m_Report.Source.ToUpper

            Case "FBREPORT_FILEDOCUMENTANALYSIS"

                If Not String.IsNullOrEmpty(m_Report.ReportParms("ProjectID").Value) Then
                    ucCustom.cmbProjects.SelectedValue = m_Report.ReportParms("ProjectID").Value
                End If

                ' A missing AnalysisOn value falls back to 0 and is compared against the enum
                ' members below; a value that matches none of them leaves the control as it was.
                Dim analysisOn As Integer = 0
                If Not String.IsNullOrEmpty(m_Report.ReportParms("AnalysisOn").Value) Then
                    analysisOn = CInt(m_Report.ReportParms("AnalysisOn").Value)
                End If

                Select Case analysisOn

                    Case Is = EnumData.AnalysisOn.Dividers

                        ' FindString matches by prefix, so the first entry whose text begins with
                        ' Divider is picked; if none does it returns -1, which clears the
                        ' selection.
                        ucCustom.cmbFilterBy.SelectedIndex = ucCustom.cmbFilterBy.FindString("Divider")
                        ucCustom.pnlDividers.Visible = True
                        ucCustom.pnlDocuments.Visible = False
                        ucCustom.pnlSeparators.Visible = False
                        ' SetFilters writes IsWithoutDivSep as 1 or 0; CBool turns it back into
                        ' the radio state, and the paired button is set to the opposite so exactly
                        ' one is checked.
                        ucCustom.rbWithoutDivider.Checked = CBool(m_Report.ReportParms("IsWithoutDivSep").Value)
                        ucCustom.rbWithDivider.Checked = Not ucCustom.rbWithoutDivider.Checked
                        ' Exact match on the saved divider text; a name no longer in the list
                        ' yields -1 and leaves no divider selected.
                        ucCustom.cmbDividers.SelectedIndex = ucCustom.cmbDividers.FindStringExact(m_Report.ReportParms("Divider").Value)

                    Case Is = EnumData.AnalysisOn.Separators

                        ucCustom.cmbFilterBy.SelectedIndex = ucCustom.cmbFilterBy.FindString("Separator")
                        ucCustom.pnlSeparators.Visible = True
                        ucCustom.pnlDividers.Visible = False
                        ucCustom.pnlDocuments.Visible = False
                        ucCustom.rbWithoutSeparator.Checked = CBool(m_Report.ReportParms("IsWithoutDivSep").Value)
                        ucCustom.rbWithSeparator.Checked = Not ucCustom.rbWithoutSeparator.Checked
                        ' Only the separator panel is moved onto the placeholder's position; the
                        ' divider and document panels are not moved here.
                        ucCustom.pnlSeparators.Top = ucCustom.pnlPlaceHolder.Top
                        ucCustom.pnlSeparators.Left = ucCustom.pnlPlaceHolder.Left
                        ucCustom.cmbSeparators.SelectedIndex = ucCustom.cmbSeparators.FindStringExact(m_Report.ReportParms("Separator").Value)

                    Case Is = EnumData.AnalysisOn.Documents

                        ucCustom.cmbFilterBy.SelectedIndex = ucCustom.cmbFilterBy.FindString("Documents")

                        ucCustom.pnlDocuments.Visible = True
                        ucCustom.pnlDividers.Visible = False
                        ucCustom.pnlSeparators.Visible = False

                        ' SetFilters stores IsChecked as 1 when documents were chosen and 0
                        ' otherwise, so True selects the with-documents button.
                        ucCustom.rbWithDocuments.Checked = CBool(m_Report.ReportParms("IsChecked").Value.ToString)
                        ucCustom.rbWithoutDocuments.Checked = Not ucCustom.rbWithDocuments.Checked

                End Select


            Case "FBREPORT_ASSIGNMENTMANAGEMENT"

                ' Each of the four IDs is restored the same way. Skip when the saved value is
                ' Nothing or empty; otherwise walk the combo's DataRowView items and select the
                ' first whose matching column equals it. With no match the combo keeps its current
                ' selection: a saved ProjectID of 7 with only projects 3 and 5 listed changes
                ' nothing.
                If (Not m_Report.ReportParms("ProjectID").Value Is Nothing) Then
                    If (m_Report.ReportParms("ProjectID").Value <> String.Empty) Then
                        For i As Integer = 0 To ucCustomAssignMgt.cmbProject.Items.Count - 1
                            Dim items As DataRowView = TryCast(ucCustomAssignMgt.cmbProject.Items(i), DataRowView)
                            If items("ProjectID") = m_Report.ReportParms("ProjectID").Value Then
                                ucCustomAssignMgt.cmbProject.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If

                If (Not m_Report.ReportParms("UserID").Value Is Nothing) Then
                    If (m_Report.ReportParms("UserID").Value <> String.Empty) Then
                        For i As Integer = 0 To ucCustomAssignMgt.cmbUser.Items.Count - 1
                            Dim items As DataRowView = TryCast(ucCustomAssignMgt.cmbUser.Items(i), DataRowView)
                            If items("UserID") = m_Report.ReportParms("UserID").Value Then
                                ucCustomAssignMgt.cmbUser.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If

                If (Not m_Report.ReportParms("RouteID").Value Is Nothing) Then
                    If (m_Report.ReportParms("RouteID").Value <> String.Empty) Then
                        For i As Integer = 0 To ucCustomAssignMgt.cmbWorkFlowRoute.Items.Count - 1
                            Dim items As DataRowView = TryCast(ucCustomAssignMgt.cmbWorkFlowRoute.Items(i), DataRowView)
                            If items("RouteID") = m_Report.ReportParms("RouteID").Value Then
                                ucCustomAssignMgt.cmbWorkFlowRoute.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If

                If (Not m_Report.ReportParms("RouteStepID").Value Is Nothing) Then
                    If (m_Report.ReportParms("RouteStepID").Value <> String.Empty) Then
                        For i As Integer = 0 To ucCustomAssignMgt.cmbWorkFlowStep.Items.Count - 1
                            Dim items As DataRowView = TryCast(ucCustomAssignMgt.cmbWorkFlowStep.Items(i), DataRowView)
                            If items("RouteStepID") = m_Report.ReportParms("RouteStepID").Value Then
                                ucCustomAssignMgt.cmbWorkFlowStep.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If

        End Select


    End Sub

#Region "iAutomationReport Interface"

    Public Property FBBusiness As Business.BaseBusiness Implements Interfaces.iAutomationReport.FBBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(value As Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property

    ''' <summary>
    ''' The Report whose Source picks the branch in every method below and whose ReportParms hold
    ''' the filter values; it must be set before Init.
    ''' </summary>
    Public Property FBReport As Report Implements Interfaces.iAutomationReport.FBReport
        Get
            Return m_Report
        End Get
        Set(value As Report)
            m_Report = value
        End Set
    End Property

    Public Property RouteID As Integer Implements Interfaces.iAutomationReport.RouteID
        Get
            Return m_RouteID
        End Get
        Set(value As Integer)
            m_RouteID = value
        End Set
    End Property

    ''' <summary>
    ''' The panel Init hands to LoadControls and LoadFilters as the container for the filter
    ''' control.
    ''' </summary>
    Public Property SetContainer As FlowLayoutPanel Implements Interfaces.iAutomationReport.SetContainer
        Get
            Return m_FlowLayoutPanel
        End Get
        Set(value As FlowLayoutPanel)
            m_FlowLayoutPanel = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the shared GeneralParameters on first use and fills the project list from the
    ''' business layer only once; later calls return the same object with its cached list.
    ''' </summary>
    Public Function GetGeneralCriteria() As GeneralParameters Implements Interfaces.iAutomationReport.GetGeneralCriteria
        If Me.m_GeneralParameters Is Nothing Then
            Me.m_GeneralParameters = New GeneralParameters()
        End If

        If Me.m_GeneralParameters.ProjectList Is Nothing Then
            Me.m_FBBusiness.Projects.Fill()
            Me.m_GeneralParameters.ProjectList = Me.m_FBBusiness.Projects
        End If

        Return Me.m_GeneralParameters
    End Function

    Public Sub GetReportCriteria() Implements Interfaces.iAutomationReport.GetReportCriteria
        If Me.m_GeneralParameters Is Nothing Then
            Me.m_GeneralParameters = New GeneralParameters()
        End If

        Select Case m_Report.Source.ToUpper

            Case "FBREPORT_FILEDOCUMENTANALYSIS"
                ' Fill in parameters
                If Me.m_GeneralParameters.SeparatorList Is Nothing Then
                    ' Uses the first project in the list as the default for loading separators and
                    ' dividers, so GetGeneralCriteria must have run first to populate ProjectList.
                    Dim defaultProject As Project = Me.m_GeneralParameters.ProjectList(0)
                    ' Separators are loaded only for a project that enables them; otherwise
                    ' SeparatorList stays Nothing and the next call enters this block again.
                    If defaultProject IsNot Nothing AndAlso defaultProject.EnableSeparators Then
                        defaultProject.Separators.Fill()
                        Me.m_GeneralParameters.SeparatorList = defaultProject.Separators
                    End If

                    ' Dividers are loaded inside the same block, so once SeparatorList is set they
                    ' are not reloaded on later calls.
                    If Me.m_GeneralParameters.DividerList Is Nothing Then
                        defaultProject.Dividers.Fill()
                        Me.m_GeneralParameters.DividerList = defaultProject.Dividers
                    End If
                End If

            ' The assignment-management source loads no extra lists here.
            Case "FBREPORT_ASSIGNMENTMANAGEMENT"

        End Select

    End Sub

    ''' <summary>
    ''' Order matters. The general criteria supply ProjectList for GetReportCriteria, both must
    ''' exist before the controls are constructed with m_GeneralParameters, and filters are restored
    ''' only after the control is in place.
    ''' </summary>
    Public Sub Init() Implements Interfaces.iAutomationReport.Init
        Me.GetGeneralCriteria()
        Me.GetReportCriteria()
        Me.LoadControls(Me.m_FlowLayoutPanel)

        ' Saved filters are restored only when the report carries a non-empty Tag; otherwise the
        ' control keeps its initial state.
        If Me.m_Report IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.m_Report.Tag) Then
            Me.LoadFilters(Me.m_FlowLayoutPanel)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new filter control for the Source on each call and replaces everything in the
    ''' target container with it; an unmatched Source leaves the container untouched.
    ''' </summary>
    Public Sub LoadControls(targetControl As Control) Implements Interfaces.iAutomationReport.LoadControls

        Select Case m_Report.Source.ToUpper

            Case "FBREPORT_FILEDOCUMENTANALYSIS"
                ucCustom = New ucFileDocAnalysis(Me.m_FBBusiness, Me.m_Report, Me.m_GeneralParameters)
                targetControl.Controls.Clear()
                targetControl.Controls.Add(ucCustom)

            Case "FBREPORT_ASSIGNMENTMANAGEMENT"
                ucCustomAssignMgt = New ucAssnMgmt(Me.m_FBBusiness, Me.m_Report, Me.m_GeneralParameters)
                targetControl.Controls.Clear()
                targetControl.Controls.Add(ucCustomAssignMgt)

        End Select

    End Sub

    ''' <summary>
    ''' Creates and adds the control only when LoadControls has not already done so, then always
    ''' restores the saved parameters into it, so it also works when called on its own.
    ''' </summary>
    Public Sub LoadFilters(flp As FlowLayoutPanel) Implements Interfaces.iAutomationReport.LoadFilters
        Select Case m_Report.Source.ToUpper

            Case "FBREPORT_FILEDOCUMENTANALYSIS"
                If ucCustom Is Nothing Then
                    ucCustom = New ucFileDocAnalysis(Me.m_FBBusiness, Me.m_Report, Me.m_GeneralParameters)
                    flp.Controls.Clear()
                    flp.Controls.Add(ucCustom)
                End If

            Case "FBREPORT_ASSIGNMENTMANAGEMENT"
                If ucCustomAssignMgt Is Nothing Then
                    ucCustomAssignMgt = New ucAssnMgmt(Me.m_FBBusiness, Me.m_Report, Me.m_GeneralParameters)
                    flp.Controls.Clear()
                    flp.Controls.Add(ucCustomAssignMgt)
                End If
        End Select

        Me.RestoreFilters()
    End Sub


    ''' <summary>
    ''' Runs the report and returns its DataSet. Any exception from the run becomes a Nothing
    ''' result, and a missing report also ends with Nothing because the function falls off its end.
    ''' </summary>
    Public Function RunReport(rangeBegin As Integer, rangeLength As Integer, Sort As String) As DataSet Implements Interfaces.iAutomationReport.RunReport
        Try
            If Not m_Report Is Nothing Then
                m_Report.Run()
                Return m_Report.DataSet
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub SetFilters(flp As FlowLayoutPanel) Implements Interfaces.iAutomationReport.SetFilters
        ' Nothing is written unless a report exists and has at least one parameter.
        If m_Report IsNot Nothing AndAlso m_Report.ReportParms.Count > 0 Then

            Select Case m_Report.Source.ToUpper

                Case "FBREPORT_FILEDOCUMENTANALYSIS"

                    If ucCustom IsNot Nothing Then

                        ' ProjectID is stored as an integer parsed from the selected value.
                        m_Report.ReportParms("ProjectID").Value = CInt(ucCustom.cmbProjects.SelectedValue.ToString)
                        Dim analysisOn As String = ucCustom.cmbFilterBy.SelectedValue.ToString

                        ' Each mode writes all five parameters, so values left from another mode
                        ' are reset. For example, Documents with the without-documents button
                        ' gives AnalysisOn = Documents, IsChecked = 0, IsWithoutDivSep = 0, and
                        ' empty Divider and Separator.
                        Select Case analysisOn.ToUpper

                            Case "DIVIDER"
                                m_Report.ReportParms("AnalysisOn").Value = EnumData.AnalysisOn.Dividers
                                m_Report.ReportParms("IsChecked").Value = 1    'For Divider always IsChecked will be 1
                                If ucCustom.rbWithoutDivider.Checked Then
                                    m_Report.ReportParms("IsWithoutDivSep").Value = 1
                                Else
                                    m_Report.ReportParms("IsWithoutDivSep").Value = 0
                                End If
                                ' The divider is stored by its display text, which RestoreFilters
                                ' later matches with FindStringExact.
                                m_Report.ReportParms("Divider").Value = ucCustom.cmbDividers.Text
                                m_Report.ReportParms("Separator").Value = String.Empty

                            Case "SEPARATOR"
                                m_Report.ReportParms("AnalysisOn").Value = EnumData.AnalysisOn.Separators
                                m_Report.ReportParms("IsChecked").Value = 1    'For Separator always IsChecked will be 1
                                If ucCustom.rbWithoutSeparator.Checked Then
                                    m_Report.ReportParms("IsWithoutDivSep").Value = 1
                                Else
                                    m_Report.ReportParms("IsWithoutDivSep").Value = 0
                                End If
                                m_Report.ReportParms("Divider").Value = String.Empty
                                m_Report.ReportParms("Separator").Value = ucCustom.cmbSeparators.Text

                            Case "DOCUMENTS"
                                m_Report.ReportParms("AnalysisOn").Value = EnumData.AnalysisOn.Documents
                                If ucCustom.rbWithoutDocuments.Checked Then
                                    m_Report.ReportParms("IsChecked").Value = 0
                                Else
                                    m_Report.ReportParms("IsChecked").Value = 1
                                End If
                                m_Report.ReportParms("IsWithoutDivSep").Value = 0
                                m_Report.ReportParms("Divider").Value = String.Empty
                                m_Report.ReportParms("Separator").Value = String.Empty

                        End Select

                    End If

                Case "FBREPORT_ASSIGNMENTMANAGEMENT"
                    ' Parameters are written only after the control's own validation passes, and
                    ' each one only when its combo has a selection, so an empty combo keeps the
                    ' value stored before.
                    If (ucCustomAssignMgt IsNot Nothing) AndAlso (ucCustomAssignMgt.CheckValidations()) Then
                        If (ucCustomAssignMgt.cmbUser.SelectedValue IsNot Nothing) Then
                            m_Report.ReportParms("UserID").Value = ucCustomAssignMgt.cmbUser.SelectedValue.ToString()
                        End If

                        If (ucCustomAssignMgt.cmbProject.SelectedValue IsNot Nothing) Then
                            m_Report.ReportParms("ProjectID").Value = ucCustomAssignMgt.cmbProject.SelectedValue.ToString()
                        End If

                        If (ucCustomAssignMgt.cmbWorkFlowRoute.SelectedValue IsNot Nothing) Then
                            m_Report.ReportParms("RouteID").Value = ucCustomAssignMgt.cmbWorkFlowRoute.SelectedValue.ToString()
                        End If

                        If (ucCustomAssignMgt.cmbWorkFlowStep.SelectedValue IsNot Nothing) Then
                            m_Report.ReportParms("RouteStepID").Value = ucCustomAssignMgt.cmbWorkFlowStep.SelectedValue.ToString()
                        End If
                    Else
                        ' On failed validation the control's ErrorMessage is shown and no
                        ' parameter changes.
                        MessageBox.Show(ucCustomAssignMgt.ErrorMessage.ToString(), "Validation Message")
                    End If
            End Select

        End If
    End Sub

#End Region

End Class
