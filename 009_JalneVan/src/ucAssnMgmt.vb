' Drives four cascading combo boxes (project, user, workflow route, workflow step) from the tables
' of one report's DataSet. On load, the named settings report is found and run, and its DataSet is
' kept in ReportParmDataSet; table 0 fills the project list. Each selection handler unbinds the
' combos below it and rebinds the next one using a row filter built from the current selections.
' Table 1 gives users, tables 2 and 4 give routes, and table 3 gives steps. Binding a DataSource
' raises the next combo's SelectedIndexChanged, so one change ripples down the chain.
Imports JalneVan.Business
Imports System.Data.SqlClient

Public Class ucAssnMgmt
#Region "Variables and Properties"
    Private m_FBBusiness As BaseBusiness
    Private m_ErrorMessage As String
    ''' <summary>
    ''' Filled in Load and read by every selection handler, which rely on table indexes 0 to 4 each
    ''' holding a fixed kind of row.
    ''' </summary>
    Private ReportParmDataSet As System.Data.DataSet
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Only the business object is kept; it serves the report lookup and the wrapping of errors.
    ''' </summary>
    Public Sub New(ByVal thisBusiness As BaseBusiness, ByVal thisReport As Report, ByVal thisGeneralParameters As GeneralParameters)
        Me.InitializeComponent()
        m_FBBusiness = thisBusiness
    End Sub
    Private Sub cmbProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.SelectedIndexChanged
        ' The lower combos are unbound first so none keeps rows from the previous project. If
        ' unbinding raises their SelectedIndexChanged, the Nothing-DataSource checks in those
        ' handlers make them return early.
        Me.cmbUser.DataBindings.Clear()
        Me.cmbUser.DataSource = Nothing
        Me.cmbWorkFlowRoute.DataBindings.Clear()
        Me.cmbWorkFlowRoute.DataSource = Nothing
        Me.cmbWorkFlowStep.DataBindings.Clear()
        Me.cmbWorkFlowStep.DataSource = Nothing
        Dim sViewTemp As System.Data.DataView = Nothing


        Try

            If Not Me.ReportParmDataSet Is Nothing Then
                If Not Me.ReportParmDataSet.Tables(1) Is Nothing Then
                    sViewTemp = Me.ReportParmDataSet.Tables(1).DefaultView
                End If
            End If

            If Not sViewTemp Is Nothing Then
                ' For project 5 the filter is "ProjectID = 5". Because DefaultView is the table's
                ' shared view, the filter stays on the table until the next project change.
                sViewTemp.RowFilter = "ProjectID = " & Me.cmbProject.SelectedValue.ToString
                Me.cmbUser.ValueMember = "UserID"
                Me.cmbUser.DisplayMember = "UserName"
                ' The members are set before DataSource so the bound list uses them. Binding
                ' raises cmbUser_SelectedIndexChanged, which fills the routes.
                Me.cmbUser.DataSource = sViewTemp
            End If
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me.m_FBBusiness)
        End Try
    End Sub
    Private Sub ucAssnMgmt_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' If the report is not found, this empty DataSet remains; it has no tables, so the
        ' Tables.Count check below leaves the project list unbound instead of failing.
        Me.ReportParmDataSet = New System.Data.DataSet()
        Dim reports As ReportCollection
        reports = New ReportCollection()
        ' The level is set before Fill, so the name lookup searches the collection filled under
        ' that level.
        m_FBBusiness.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelCustom
        m_FBBusiness.Reports.Fill()
        Dim thisReport As Report = Nothing

        thisReport = m_FBBusiness.Reports.FindReport("Assignment Management Report Settings")
        If Not thisReport Is Nothing Then
            ' Run comes before reading DataSet, which holds its results.
            thisReport.Run()
            Me.ReportParmDataSet = thisReport.DataSet
        End If

        Dim sTableTemp As System.Data.DataTable = Nothing

        Try

            If Not Me.ReportParmDataSet Is Nothing Then
                If Me.ReportParmDataSet.Tables.Count > 0 AndAlso Not Me.ReportParmDataSet.Tables(0) Is Nothing Then
                    sTableTemp = Me.ReportParmDataSet.Tables(0)
                End If
            End If

            If Not sTableTemp Is Nothing Then
                Me.cmbProject.ValueMember = "ProjectID"
                Me.cmbProject.DisplayMember = "ProjectName"
                ' Binding raises cmbProject_SelectedIndexChanged, which starts the cascade down to
                ' users.
                Me.cmbProject.DataSource = sTableTemp
            End If
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me.m_FBBusiness)
        End Try
    End Sub
    Private Sub cmbWorkFlowRoute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWorkFlowRoute.SelectedIndexChanged
        If Not Me.cmbWorkFlowRoute.DataSource Is Nothing Then
            Me.cmbWorkFlowStep.DataBindings.Clear()
            Me.cmbWorkFlowStep.DataSource = Nothing

            If Not Me.ReportParmDataSet Is Nothing Then

                Try

                    ' Route -1 is the ad hoc entry added by cmbUser_SelectedIndexChanged; when it
                    ' is chosen, the step list is cleared instead of filtered.
                    If Me.cmbWorkFlowRoute.SelectedValue <> -1 Then

                        Dim sViewTemp As System.Data.DataView = Me.ReportParmDataSet.Tables(3).DefaultView
                        Dim sFilterText As String

                        ' For example, project 5, user 12 and route 3 give "ProjectID = 5 AND
                        ' UserID = 12 AND RouteID = 3". A user value of 0 drops the UserID clause.
                        sFilterText = "ProjectID = " & Me.cmbProject.SelectedValue.ToString
                        If Me.cmbUser.SelectedValue <> 0 Then
                            sFilterText = sFilterText & " AND UserID = " & Me.cmbUser.SelectedValue.ToString
                        End If

                        If Me.cmbWorkFlowRoute.SelectedValue <> -1 Then
                            sFilterText = sFilterText & " AND RouteID = " & Me.cmbWorkFlowRoute.SelectedValue.ToString
                        End If

                        sViewTemp.RowFilter = sFilterText
                        Me.cmbWorkFlowStep.ValueMember = "RouteStepID"
                        Me.cmbWorkFlowStep.DisplayMember = "StepName"
                        Me.cmbWorkFlowStep.DataSource = sViewTemp

                    Else
                        Me.cmbWorkFlowStep.DataBindings.Clear()
                        Me.cmbWorkFlowStep.DataSource = Nothing
                    End If

                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me.m_FBBusiness)
                End Try

            End If
        End If
    End Sub
    Private Sub cmbUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUser.SelectedIndexChanged
        ' Skips events raised while the project handler is unbinding cmbUser.
        If Not Me.cmbUser.DataSource Is Nothing Then
            Me.cmbWorkFlowRoute.DataBindings.Clear()
            Me.cmbWorkFlowRoute.DataSource = Nothing
            Dim routeUserTable As System.Data.DataTable = Nothing
            Dim adHocTable As System.Data.DataTable = Nothing
            If Not Me.ReportParmDataSet Is Nothing Then
                If Not Me.ReportParmDataSet.Tables(2) Is Nothing Then
                    routeUserTable = Me.ReportParmDataSet.Tables(2)
                End If
                If Not Me.ReportParmDataSet.Tables(4) Is Nothing Then
                    adHocTable = Me.ReportParmDataSet.Tables(4)
                End If
            End If

            Dim sFilterText As String

            Dim sFilterText2 As String
            sFilterText = "ProjectID = " & Me.cmbProject.SelectedValue.ToString
            sFilterText2 = "ProjectID = " & Me.cmbProject.SelectedValue.ToString

            ' Both filters get the same clauses; the first is applied to table 2 (route users) and
            ' the second to table 4 (ad hoc rows).
            If Me.cmbUser.SelectedValue <> 0 Then
                sFilterText = sFilterText & " AND UserID = " & Me.cmbUser.SelectedValue.ToString
                sFilterText2 = sFilterText2 & " AND UserID = " & Me.cmbUser.SelectedValue.ToString
            End If

            Try
                Dim routeUser As DataRow() = routeUserTable.Select(sFilterText)
                Dim adHoc As DataRow() = adHocTable.Select(sFilterText2)
                ' Columns added by name only are String-typed, so RouteID values, "-1" included,
                ' come back from SelectedValue as strings, and the route handler's numeric
                ' comparisons rely on VB conversion.
                Dim dtRoutes As New DataTable
                dtRoutes.Columns.Add("RouteID")
                dtRoutes.Columns.Add("RouteName")
                ' If any ad hoc row matches, one "Adhoc Route" entry with RouteID -1 is placed
                ' first, ahead of the routes from table 2.
                If adHoc.Count > 0 Then
                    Dim dtrNew As DataRow = dtRoutes.Rows.Add()
                    dtrNew("RouteID") = "-1"
                    dtrNew("RouteName") = "Adhoc Route"
                End If
                ' Each matching route-user row adds one entry, with no de-duplication.
                For Each route As DataRow In routeUser
                    Dim dtrNew As DataRow = dtRoutes.Rows.Add()
                    dtrNew("RouteID") = route("RouteID")
                    dtrNew("RouteName") = route("RouteName")
                Next

                Me.cmbWorkFlowRoute.ValueMember = "RouteID"
                Me.cmbWorkFlowRoute.DisplayMember = "RouteName"
                ' Binding raises cmbWorkFlowRoute_SelectedIndexChanged for the first entry, which
                ' fills the steps.
                Me.cmbWorkFlowRoute.DataSource = dtRoutes
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me.m_FBBusiness)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True unconditionally; no selection is checked.
    ''' </summary>
    Public Function CheckValidations() As Boolean

        Return True

    End Function
End Class
