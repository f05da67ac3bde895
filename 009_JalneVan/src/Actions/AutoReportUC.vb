' User control for configuring an automated report inside a routing rule. It fills a category
' combo from a stored-procedure report, then fills a report combo with that category's reports,
' then builds the chosen report's filter controls in FlowLayoutPanel1 through an
' iAutomationReport. Context must be set before the control loads, because every lookup goes
' through Context.Business. The selected report object is held in iReport and exposed as
' ReportInstance. DataValidate writes the filter values back into the report's parameters and tags
' the report as saved, and from then on a selection change only redraws that report instead of
' replacing it.
Imports JalneVan.Interfaces
Imports System.Linq
Imports JalneVan.DesignerExtension
Imports JalneVan.Extensions
Imports System.Data

Namespace Actions
Public Class AutoReportUC
    Implements IDataValidatingUserConrol
    ''' <summary>
    ''' Routing rule context whose Business object serves every lookup and data load on this
    ''' control.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' Current report wrapper; it is replaced when a different report is selected, but kept once
    ''' its report is tagged as saved.
    ''' </summary>
    Private iReport As iAutomationReport
    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property
    ''' <summary>
    ''' Validate the Controls on the User control
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' The address is checked only while notifications are on, matching the enabled state of
        ' the address box set in ckbSendNotification_CheckedChanged.
        If ckbSendNotification.Checked Then
            If Not (txtEmailAddress.Text.IsValidEmail) Then
                ErrorMessage = "Please provide a valid E-mail address."
                txtEmailAddress.Focus()
                Return False
            End If
        End If

        ' With no report chosen there is nothing to collect, and validation passes.
        If Not iReport Is Nothing Then
            If iReport.FBReport Is Nothing = False Then
                ' Parameters Field1 to Field20 and their range-end FieldNTo parameters are blanked
                ' first, so no value from an earlier pass survives where SetFilters leaves a field
                ' unset; a parameter the report doesn't define is skipped.
                For i = 1 To 20
                    If iReport.FBReport.ReportParms("Field" & i.ToString) Is Nothing = False Then
                        iReport.FBReport.ReportParms("Field" & i.ToString).Value = String.Empty
                    End If
                    If iReport.FBReport.ReportParms("Field" & i.ToString & "To") Is Nothing = False Then
                        iReport.FBReport.ReportParms("Field" & i.ToString & "To").TOParmValue = String.Empty
                    End If
                Next
                iReport.SetFilters(FlowLayoutPanel1)

                ' For file document analysis, AnalysisOn 1 or 2 with IsWithoutDivSep 0 needs a
                ' Divider or a Separator; e.g. AnalysisOn 2, IsWithoutDivSep 0 and both left empty
                ' returns False with the separator message.
                If iReport.FBReport.Source = "FBReport_FileDocumentAnalysis" Then
                    If ((iReport.FBReport.ReportParms("AnalysisOn").Value = 1 Or iReport.FBReport.ReportParms("AnalysisOn").Value = 2) And _
                        iReport.FBReport.ReportParms("IsWithoutDivSep").Value = 0 And iReport.FBReport.ReportParms("Divider").Value = String.Empty _
                        And iReport.FBReport.ReportParms("Separator").Value = String.Empty) Then
                        ErrorMessage = "Please select a Separator/Divider"
                        Return False
                    End If
                End If

                ' This tag marks the report as configured; cmbReport_SelectedValueChanged then
                ' keeps this object and only reloads its controls.
                iReport.FBReport.Tag = "REPORTSAVED"
            End If
            
        End If

        Return True

    End Function
    Public Property ReportInstance() As iAutomationReport
        Set(value As iAutomationReport)
            iReport = value
        End Set
        Get
            Return iReport
        End Get
    End Property
    ''' <summary>
    ''' Changing the category rebinds cmbReport's data source through LoadReportList, which resets
    ''' its selection.
    ''' </summary>
    Private Sub cmbReportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged
        Dim ReportCatID As Integer = Convert.ToInt32(cmbReportType.SelectedValue.ToString)
        LoadReportList()
    End Sub
    Private Sub cmbReport_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReport.SelectedValueChanged
        Try
            Dim cmb As ComboBox = CType(sender, ComboBox)
            Dim ReportID As Integer = Convert.ToInt32(cmb.SelectedValue.ToString)

            ' A report already tagged as saved by DataValidate is kept whatever ID is now
            ' selected, and only its controls are redrawn.
            If Not Me.iReport Is Nothing Then
                If Me.iReport.FBReport Is Nothing = False AndAlso _
                                String.IsNullOrEmpty(iReport.FBReport.Tag) = False Then
                    Me.iReport.LoadControls(FlowLayoutPanel1)
                    Exit Sub
                End If
            End If
            ' If no report matches the selected ID, the panel is left as it was.
            Dim m_Report As Report = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Report, ReportID)
            If m_Report Is Nothing Then Exit Sub

            m_Report.ReportParms.Fill()
            ' Non-custom reports get a GenericReport, and its criteria are loaded. It is rebuilt
            ' only when none exists or the selected ID differs from the held report's ID. An
            ' unchanged selection keeps the existing object and falls through to LoadControls.
            If m_Report.StandardReportType <> FBEnumerations.ReportStandard.Static_CustomReport Then
                If iReport Is Nothing OrElse iReport.FBReport Is Nothing Then
                    Me.iReport = New GenericReport
                    Me.iReport.FBReport = m_Report
                    Me.iReport.FBBusiness = m_Context.Business
                    Me.iReport.GetGeneralCriteria()
                    Me.iReport.GetReportCriteria()
                ElseIf Not iReport Is Nothing AndAlso Not iReport.FBReport Is Nothing AndAlso Not iReport.FBReport.ReportID = m_Report.ReportID Then
                    Me.iReport = New GenericReport
                    Me.iReport.FBReport = m_Report
                    Me.iReport.FBBusiness = m_Context.Business
                    Me.iReport.GetGeneralCriteria()
                    Me.iReport.GetReportCriteria()
                End If
            ElseIf m_Report.StandardReportType = FBEnumerations.ReportStandard.Static_CustomReport _
            OrElse (iReport.FBReport IsNot Nothing AndAlso iReport.FBReport.StandardReportType = FBEnumerations.ReportStandard.Static_CustomReport) Then

                ' A custom static report gets a new CustomStaticReport unless the current one is
                ' tagged as saved. Its parameters are filled only when none are loaded yet.
                If iReport Is Nothing OrElse iReport.FBReport Is Nothing OrElse String.IsNullOrEmpty(iReport.FBReport.Tag) Then
                    Me.iReport = New CustomStaticReport()
                    Me.iReport.FBReport = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Report, ReportID), Report)
                    If iReport.FBReport.ReportParms.Count <= 0 Then Me.iReport.FBReport.ReportParms.Fill()
                End If

                ' Business and the panel are handed over before Init, and the method exits, so the
                ' shared LoadControls call below is not reached for custom static reports.
                Me.iReport.FBBusiness = m_Context.Business
                Me.iReport.SetContainer = FlowLayoutPanel1
                Me.iReport.Init()
                Exit Sub
            End If

            Me.iReport.LoadControls(FlowLayoutPanel1)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ckbSendNotification_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSendNotification.CheckedChanged
        txtEmailAddress.Enabled = ckbSendNotification.Checked
    End Sub
    ''' <summary>
    ''' Runs the ReportCategoryList stored procedure through a custom-level Report wired to
    ''' Business, and binds its first table to cmbReportType as Name and ReportCategoryID; errors
    ''' are shown in a message box.
    ''' </summary>
    Public Sub LoadReportCategories()
        Try
            Dim c_report As New Report("ReportCategories", "FBReport_ReportCategoryList", System.Data.CommandType.StoredProcedure, FBEnumerations.ReportLevel.LevelCustom)
            Me.Context.Business.WireObject(c_report)
            c_report.Run()
            ' Items can be cleared only while the combo is unbound; when a data source exists,
            ' assigning the new one replaces the list.
            If cmbReportType.DataSource Is Nothing Then cmbReportType.Items.Clear()
            cmbReportType.DisplayMember = "Name"
            cmbReportType.ValueMember = "ReportCategoryID"
            cmbReportType.DataSource = c_report.DataSet.Tables(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills cmbReport with the reports of the selected category; a category ID of zero or less
    ''' leaves the list untouched.
    ''' </summary>
    Public Sub LoadReportList()
        Try
            Dim ReportCatID As Integer = Convert.ToInt32(cmbReportType.SelectedValue.ToString)
            If ReportCatID > 0 Then
                Dim c_ReportCollection As New ReportCollection
                Context.Business.WireCollection(c_ReportCollection)
                c_ReportCollection.Filter.ReportCategoryID = ReportCatID
                c_ReportCollection.Fill()

                'Removing FILE DESTRUCTION REPORT if there is no Project with EnableFileTracking is set to 1.

                Dim isFileTrackingEnable = False

                If Not c_ReportCollection Is Nothing Then

                    ' One project with file tracking enabled is enough to keep the file
                    ' destruction report in the list.
                    For Each Project As Project In Context.Business.Projects

                        If Project.EnableFileTracking Then
                            isFileTrackingEnable = True
                            Exit For

                        End If

                    Next
                End If

                If Not isFileTrackingEnable Then
                    Dim fileDestructionReport As Report = c_ReportCollection.FindReport("FILE DESTRUCTION REPORT")
                    c_ReportCollection.Remove(fileDestructionReport)
                End If

                cmbReport.DisplayMember = "Name"
                cmbReport.ValueMember = "ReportID"
                cmbReport.DataSource = c_ReportCollection.Dataset.Tables(0)

                ' With no reports, the panel shows only a notice label, and each button directly
                ' on the parent form captioned OK is disabled; otherwise those buttons are enabled
                ' again.
                If c_ReportCollection.Dataset.Tables(0).Rows.Count = 0 Then
                    Dim lblNoReportsError As New Label : With lblNoReportsError
                        .Name = "NoReportFound"
                        .Text = My.Resources.Automation_Process_AutoReport_NoReportsFound
                        .AutoSize = True
                    End With
                    FlowLayoutPanel1.Controls.Clear()
                    FlowLayoutPanel1.Controls.Add(lblNoReportsError)
                    For Each c As Control In Me.ParentForm.Controls
                        If c.GetType.Name.ToUpper.Equals("BUTTON") AndAlso c.Text.ToUpper.Equals("OK") = True Then
                            c.Enabled = False
                        End If
                    Next

                Else
                    For Each c As Control In Me.ParentForm.Controls
                        If c.GetType.Name.ToUpper.Equals("BUTTON") AndAlso c.Text.ToUpper.Equals("OK") = True Then
                            c.Enabled = True
                        End If
                    Next

                End If


            End If
        Catch ex As Exception
            ' Errors are shown only once the control sits on a form.
            If Me.ParentForm IsNot Nothing Then MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Categories load on first display, so Context must already be assigned.
    ''' </summary>
    Private Sub AutoReportUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadReportCategories()
    End Sub
End Class
End Namespace
