' Builds a WinForms criteria panel from a report's parameter list and moves values both ways
' between those controls and the report's parameters. A caller sets FBBusiness and FBReport, then
' calls GetGeneralCriteria to fill the shared lookup lists in m_GeneralParameters and
' GetReportCriteria to fill the report's parameters. It then calls LoadControls, which builds one
' row panel per visible parameter and copies the stored values into the new controls through
' LoadFilters. Project, group and route combos carry SelectedIndexChanged handlers that rebuild
' the lists depending on them (fields, routes, reasons, route steps, users) in place, finding
' controls by name under the root panel. SetFilters walks the same control tree to write the
' user's choices back into the parameters, and RunReport then runs the report with paging and sort
' values.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text

Public Class GenericReport
    Implements JalneVan.Interfaces.iAutomationReport

#Region "Private Fields"
    ''' <summary>
    ''' Carries a project-link field as the Tag of a CustomComboBox. GetControlNames and
    ''' ControlHasRange recognise it, so the combo maps to the hidden "Field&lt;n&gt;" parameter and
    ''' is treated as unranged. SelectProjectLinkCombo and the filter handlers read Fld from it to
    ''' query the linked files. Where it is created, FldValue is filled with an empty string.
    ''' </summary>
    Private Class ProjectLinkUtilClass
        Public Fld As Field
        Public FldValue As String

        Public Sub New(_Fld As Field, _FldValue As String)
            Fld = _Fld
            FldValue = _FldValue
        End Sub
    End Class
    ''' <summary>
    ''' Root container for every generated control. FindControl searches beneath it by name, so the
    ''' dependency loaders, GetSelectedProjectID and the field panel lookup only work after controls
    ''' are placed here. LoadControls replaces it with the caller's target, and AddControls creates
    ''' one if none was set.
    ''' </summary>
    Private m_FlowLayoutPanel As FlowLayoutPanel

    ''' <summary>
    ''' Business object used to wire and fill collections and reports. GetGeneralCriteria and
    ''' GetReportCriteria skip their work when it is Nothing, but the lookup helpers and dependency
    ''' loaders use it without a check.
    ''' </summary>
    Private m_FBBusiness As Business.BaseBusiness
    ''' <summary>
    ''' The report whose parameters drive the UI and receive the chosen values. RunReport throws
    ''' when it is Nothing; most other members assume it is set.
    ''' </summary>
    Private m_Report As Report
    ''' <summary>
    ''' Lookup lists shared between the control builders and the dependency handlers.
    ''' GetGeneralCriteria creates it, so that call has to come before LoadControls. LoadRoutes,
    ''' LoadRouteSteps and LoadUsers later replace single lists inside it.
    ''' </summary>
    Private m_GeneralParameters As GeneralParameters
    'filefolders summary report additions
    Private m_RouteID As Integer

    Private Const RANGED_CONTROL_WIDTH As Integer = 100
    ''' <summary>
    ''' The 38 extra pixels cover the "To" label, so 100 + 38 + 100 = 238 and a single control spans
    ''' the same row width as a ranged From/To pair.
    ''' </summary>
    Private Const UNRANGED_CONTROL_WIDTH As Integer = RANGED_CONTROL_WIDTH + 38 + RANGED_CONTROL_WIDTH

#End Region

#Region "Public Methods/Functions"

    ''' <summary>
    ''' Rebuilds m_GeneralParameters on every call and returns it. With no business object the
    ''' result is empty and every list stays Nothing. Projects, users and groups are filled first,
    ''' then the action and entity DataSets are fetched through helper reports. AddControls reads
    ''' these lists, so this call must come before LoadControls.
    ''' </summary>
    Public Function GetGeneralCriteria() As GeneralParameters Implements JalneVan.Interfaces.iAutomationReport.GetGeneralCriteria

        m_GeneralParameters = New GeneralParameters
        If m_FBBusiness IsNot Nothing Then
            m_FBBusiness.Projects.Fill()
            ' The name test ignores case. For the file destruction report only projects with file
            ' tracking enabled are copied into a new collection. If none qualify, ProjectList
            ' stays Nothing and the project combo is built empty.
            If m_Report IsNot Nothing AndAlso m_Report.Name.ToUpper.Equals("FILE DESTRUCTION REPORT") Then
                For Each projectObject As Project In m_FBBusiness.Projects
                    If projectObject.EnableFileTracking Then
                        If m_GeneralParameters.ProjectList Is Nothing Then
                            m_GeneralParameters.ProjectList = New ProjectCollection
                        End If
                        m_GeneralParameters.ProjectList.Add(projectObject)
                    End If
                Next
            Else
                ' Other reports share the business object's own Projects collection rather than a
                ' copy.
                m_GeneralParameters.ProjectList = m_FBBusiness.Projects
            End If
            m_FBBusiness.Users.Fill()
            ' A separate UserCollection is wired and then filled in order: the "All Users" entry
            ' first, then every user, so the placeholder is the first item of the user combo.
            m_GeneralParameters.UserList = New UserCollection
            m_FBBusiness.WireCollection(m_GeneralParameters.UserList)

            CheckAndInsertAllUsersOption()

            For Each thisUser As User In m_FBBusiness.Users
                m_GeneralParameters.UserList.Add(thisUser)
            Next
            ' Groups are shared directly, as projects are for most reports.
            m_FBBusiness.Groups.Fill()
            m_GeneralParameters.GroupList = m_FBBusiness.Groups

            ' Either DataSet is Nothing when its helper report fails or returns no table.
            m_GeneralParameters.ActionList = GetLoggableActions()

            m_GeneralParameters.EntityTypeList = GetLoggableEntities()

        End If
        Return m_GeneralParameters
    End Function

    ''' <summary>
    ''' Adds an "All Users" pseudo-user to m_GeneralParameters.UserList, so that list must already
    ''' exist. The activity audit log source gets ID -999, matching the -999 "All Activity Types"
    ''' row from GetLoggableActions; any other source gets ID 0. The source comparison ignores case.
    ''' With no report, nothing is added.
    ''' </summary>
    Public Sub CheckAndInsertAllUsersOption()
        Dim insertAllUsers As Boolean = False
        Dim ThisUser As New User()
        If m_Report Is Nothing Then
            insertAllUsers = False
        Else
            If m_Report.Source.ToUpper = "FBReport_ActivityAuditLog".ToUpper Then
                ThisUser.Name = "All Users"
                ThisUser.DisplayName = "All Users"
                ThisUser.ID = -999
                insertAllUsers = True
            Else
                ThisUser.Name = "All Users"
                ThisUser.DisplayName = "All Users"
                ThisUser.ID = 0
                insertAllUsers = True
            End If
        End If
        If insertAllUsers Then
            m_GeneralParameters.UserList.Add(ThisUser)
        End If
    End Sub


    ''' <summary>
    ''' Wires the report and fills its parameter collection. This must happen before LoadControls,
    ''' which iterates ReportParms. It does nothing unless both the business object and the report
    ''' are set.
    ''' </summary>
    Public Sub GetReportCriteria() Implements JalneVan.Interfaces.iAutomationReport.GetReportCriteria
        If m_FBBusiness IsNot Nothing AndAlso m_Report IsNot Nothing Then
            m_FBBusiness.WireObject(m_Report)
            m_Report.ReportParms.Fill()
        End If
    End Sub

    ''' <summary>
    ''' Required by the interface; it has no work to do here.
    ''' </summary>
    Public Sub Init() Implements JalneVan.Interfaces.iAutomationReport.Init

    End Sub
    ''' <summary>
    ''' Builds the criteria UI from the current report's parameters, so m_Report must be set.
    ''' </summary>
    Private Sub LoadControls()
        AddControls(m_Report.ReportParms)
    End Sub

    ''' <summary>
    ''' Copies the paging and sort arguments onto the report, runs it and returns its DataSet. A
    ''' missing report raises FBException before anything runs. A result with no tables comes back
    ''' as Nothing, so callers must handle Nothing as well as an empty table.
    ''' </summary>
    Public Function RunReport(rangeBegin As Integer, rangeLength As Integer, Sort As String) As System.Data.DataSet Implements JalneVan.Interfaces.iAutomationReport.RunReport

        If m_Report Is Nothing Then
            Throw New FBException(JalneVan.FBEnumerations.ErrorCodes.Error_None, New Exception("Report instance not found in RunReport - Generic Report class"), m_FBBusiness)
        End If

        ' The values pass through unchanged; this class does not validate the range or the sort
        ' text.
        m_Report.RangeBegin = rangeBegin
        m_Report.RangeLength = rangeLength
        m_Report.Sort = Sort

        m_Report.Run()

        If m_Report IsNot Nothing AndAlso m_Report.DataSet IsNot Nothing AndAlso m_Report.DataSet.Tables.Count > 0 Then
            Return m_Report.DataSet
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' GetGeneralCriteria and GetReportCriteria do nothing useful until this is set.
    ''' </summary>
    Public Property FBBusiness() As JalneVan.Business.BaseBusiness Implements JalneVan.Interfaces.iAutomationReport.FBBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(ByVal value As JalneVan.Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning another report does not rebuild anything; LoadControls has to be called again for
    ''' the new parameters.
    ''' </summary>
    Public Property FBReport() As Report Implements Interfaces.iAutomationReport.FBReport
        Get
            Return m_Report
        End Get
        Set(ByVal value As Report)
            m_Report = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the same root panel that LoadControls replaces and AddControls fills.
    ''' </summary>
    Public Property SetContainer() As FlowLayoutPanel Implements Interfaces.iAutomationReport.SetContainer
        Get
            Return m_FlowLayoutPanel
        End Get
        Set(ByVal value As FlowLayoutPanel)
            m_FlowLayoutPanel = value
        End Set
    End Property

    ''' <summary>
    ''' This can either be the starting point for File Folder Summary Report or it can be asigned as filter by the automation creator
    ''' </summary>
    Public Property RouteID() As Integer Implements Interfaces.iAutomationReport.RouteID
        Get
            Return m_RouteID
        End Get
        Set(ByVal value As Integer)
            m_RouteID = value
        End Set
    End Property

#End Region

#Region "Private Methods/Functions"
    ''' <summary>
    ''' Runs the FBReport_LoggableActions stored procedure through a throwaway report. Column 0 of
    ''' the first table is treated as the ID and column 1 as the text, both here and in the combo
    ''' and checked-list binders. Any exception is swallowed and Nothing is returned, as it is for a
    ''' result without tables.
    ''' </summary>
    Private Function GetLoggableActions() As DataSet
        Dim tempReport As New Report("Loggable Actions", "FBReport_LoggableActions", CommandType.StoredProcedure, JalneVan.FBEnumerations.ReportLevel.LevelCustom)
        m_FBBusiness.WireObject(tempReport)
        Try
            tempReport.Run()
            If tempReport.DataSet IsNot Nothing AndAlso tempReport.DataSet.Tables.Count > 0 Then

                Dim returnDataset As DataSet = tempReport.DataSet
                If m_Report IsNot Nothing Then
                    ' Only the activity audit log gets a synthetic -999 "All Activity Types" row.
                    ' It is inserted at index 0 so it is listed first.
                    Select Case m_Report.Source.ToUpper
                        Case "FBReport_ActivityAuditLog".ToUpper
                            Dim dr As DataRow = returnDataset.Tables(0).NewRow
                            dr(0) = -999
                            dr(1) = "All Activity Types"
                            returnDataset.Tables(0).Rows.InsertAt(dr, 0)

                    End Select
                End If

                ' returnDataset and tempReport.DataSet are the same object, so the inserted row is
                ' part of what is returned.
                Return tempReport.DataSet
            End If
        Catch ex As Exception

        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern as GetLoggableActions, for the FBReport_LoggableEntities procedure and without
    ''' a placeholder row. Failures and table-less results give Nothing.
    ''' </summary>
    Private Function GetLoggableEntities() As DataSet

        Dim tempReport As New Report("Loggable Entities", "FBReport_LoggableEntities", CommandType.StoredProcedure, JalneVan.FBEnumerations.ReportLevel.LevelCustom)
        m_FBBusiness.WireObject(tempReport)
        Try
            tempReport.Run()
            If tempReport.DataSet IsNot Nothing AndAlso tempReport.DataSet.Tables.Count > 0 Then
                Return tempReport.DataSet
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the whole criteria panel from the report parameters. The root is reset to a
    ''' top-down, scrolling, non-wrapping layout and cleared. One row is then added per visible
    ''' parameter according to its type. Afterwards, hidden field parameters are ensured for the
    ''' selected project, and LoadFilters copies the stored values into the new controls.
    ''' </summary>
    Private Sub AddControls(ReportParams As ReportParmCollection)
        Dim FBRP As ReportParm = Nothing
        Dim AddParameterLevel As FlowLayoutPanel = Nothing
        If m_FlowLayoutPanel Is Nothing Then
            m_FlowLayoutPanel = New FlowLayoutPanel
        End If

        With m_FlowLayoutPanel
            .AutoScroll = True
            .AutoSize = True
            .Dock = DockStyle.Fill
            .FlowDirection = FlowDirection.TopDown
            .Padding = New Windows.Forms.Padding(3, 3, 3, 3)
            .Margin = New Windows.Forms.Padding(3)
            .WrapContents = False
            .Controls.Clear()
        End With
        ' Hidden parameters are counted first. When every parameter is hidden, including an empty
        ' collection where 0 equals 0, only the no-criteria message is shown and no value controls
        ' are created.
        Dim hiddenCount As Integer = 0
        For Each parm As ReportParm In ReportParams
            If parm.Hidden Then hiddenCount += 1
        Next

        If ReportParams.Count = hiddenCount Then
            AddParameterLevel = AddRowLevelFlowLayoutPanel()
            AddParameterLevel.Controls.Add(GetLabel(My.Resources.Automation_Process_AutoReport_NoReportCriteria, True))
            m_FlowLayoutPanel.Controls.Add(AddParameterLevel)
            Exit Sub
        End If

        Dim bAddFieldsCalled As Boolean = False
        ' The order of the parameters matters. Route, reason and field lists read the project
        ' combo through GetSelectedProjectID when they are built, and a project combo starts with
        ' no selection, so they begin empty. They are filled later, when LoadFilters selects a
        ' project and its SelectedIndexChanged handler runs LoadProjectDependents.
        For Each FBRP In ReportParams
            If FBRP.Hidden Then Continue For 'Skip this field if Report Param is hidden.
            Select Case FBRP.Type
                Case ReportParmType.OptionList
                    AddComboBox(FBRP)
                Case ReportParmType.DateField
                    AddDateTimePicker(FBRP)
                Case ReportParmType.Number
                    AddText(FBRP)
                Case ReportParmType.GroupListUserSelection
                    AddComboBox(FBRP, m_GeneralParameters.GroupList)
                Case ReportParmType.UserList
                    AddComboBox(FBRP, m_GeneralParameters.UserList)
                ' Both project parameter types add the project combo plus the light-blue
                ' "FLPFields" panel that field rows are later placed into, even when the report
                ' has no FieldList parameter.
                Case ReportParmType.ProjectList, ReportParmType.ProjectListFieldSelection
                    AddComboBox(FBRP, m_GeneralParameters.ProjectList)
                    AddFieldsPanel()
                ' Field controls are loaded for whichever project is selected now; with none
                ' selected, nothing is added. The flag makes sure the hidden Field parameters
                ' exist after the loop.
                Case ReportParmType.FieldList
                    AddFieldList()
                    bAddFieldsCalled = True

                ' The source list is chosen by parameter name, ignoring case. PROJECTSIDS uses the
                ' project collection overload and ACTIVITIES the DataSet overload. A checked-list
                ' parameter with any other name gets no control.
                Case ReportParmType.ObjectCheckBoxList
                    If FBRP.Name.ToUpper.Equals("PROJECTSIDS") Then
                        AddCheckBoxList(FBRP, m_GeneralParameters.ProjectList)
                    Else
                        If FBRP.Name.ToUpper.Equals("ACTIVITIES") Then
                            AddCheckBoxList(FBRP, m_GeneralParameters.ActionList)
                        End If
                    End If
                ' Entity and activity types go through the DataSet overload, which shows column 1
                ' and stores column 0.
                Case ReportParmType.EntityTypeList
                    AddComboBox(FBRP, m_GeneralParameters.EntityTypeList)

                Case ReportParmType.ActivityTypeList
                    AddComboBox(FBRP, m_GeneralParameters.ActionList)

                Case ReportParmType.RouteList
                    AddRouteLlist(FBRP)

                Case ReportParmType.ReasonList
                    AddReasonList(FBRP)

                Case ReportParmType.CheckBox
                    AddCheckBox(FBRP)
                Case ReportParmType.RouteStepList
                    AddRouteStepList(FBRP)
                Case ReportParmType.Text
                    AddText(FBRP)

            End Select
        Next
        ' LoadFilters runs last, so every control, including the dependent lists, exists before
        ' stored values are pushed into them.
        If bAddFieldsCalled Then
            AddFieldParamters(GetSelectedProjectID())
        End If
        LoadFilters(m_FlowLayoutPanel)
    End Sub
    ''' <summary>
    ''' Ensures that every field of the project has a report parameter for its controls. Field
    ''' number 7, for example, gets a parameter "Field7" with the To name "Field7To", matching the
    ''' names GetControlNames gives field controls. New parameters are hidden so AddControls skips
    ''' them, and all of them get Size 255. A project ID of 0 or less does nothing.
    ''' </summary>
    Private Sub AddFieldParamters(ProjectID As Long)
        If ProjectID > 0 Then

            Dim projobj As Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
            If projobj IsNot Nothing Then
                ' Fields are filled only when the collection is not already marked as filled.
                If Not projobj.Fields.Filled Then
                    projobj.Fields.Fill()
                End If
                For Each fld As Field In projobj.Fields


                    Dim FBRP As ReportParm = m_Report.ReportParms("Field" & fld.Number.ToString)
                    If FBRP Is Nothing Then
                        FBRP = m_Report.ReportParms.AddNew
                        FBRP.Name = "Field" & fld.Number.ToString
                        FBRP.TOParmName = "Field" & fld.Number.ToString & "To"
                        FBRP.Size = 255
                        FBRP.Hidden = True
                    Else
                        FBRP.Size = 255
                    End If

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a left-to-right row for one label/control group and attaches it to its parent before
    ''' returning it. Rows for a Field go into the panel named "FLPFields", which must already
    ''' exist; everything else goes straight under the root.
    ''' </summary>
    Private Function AddRowLevelFlowLayoutPanel(Optional ByVal Parm As Object = Nothing) As FlowLayoutPanel
        Dim parentControl As Control = m_FlowLayoutPanel
        Dim ReturnPanel As New FlowLayoutPanel
        With ReturnPanel
            .FlowDirection = FlowDirection.LeftToRight
            .ForeColor = Color.Black
            .Margin = New Padding(0)
            .Padding = New Padding(0)
            .Dock = DockStyle.Fill
            .AutoSize = True
        End With
        If Parm IsNot Nothing AndAlso TypeOf (Parm) Is Field Then
            parentControl = FindControl("FLPFields", m_FlowLayoutPanel)
        End If
        parentControl.Controls.Add(ReturnPanel)


        Return ReturnPanel
    End Function


    ''' <summary>
    ''' Creates the field container by reusing a row panel and switching it to top-down. The name
    ''' "FLPFields" is the key that AddRowLevelFlowLayoutPanel, LoadFields and AddControls use to
    ''' find it again.
    ''' </summary>
    Private Function AddFieldsPanel() As FlowLayoutPanel
        Dim ProjectLevelPanel As FlowLayoutPanel = AddRowLevelFlowLayoutPanel()
        ProjectLevelPanel.FlowDirection = FlowDirection.TopDown
        ProjectLevelPanel.BackColor = Color.LightBlue
        ProjectLevelPanel.Name = "FLPFields"
        m_FlowLayoutPanel.Controls.Add(ProjectLevelPanel)

        Return ProjectLevelPanel

    End Function
    ''' <summary>
    ''' Searches all descendants of Parent by Name. When several controls share a name, the first
    ''' match from Controls.Find is returned. No match gives Nothing.
    ''' </summary>
    Private Function FindControl(ByVal KeyName As String, ByVal Parent As Control) As Control
        Dim ctrlArray() As Control = Parent.Controls.Find(KeyName, True)
        If ctrlArray.Length > 0 Then
            Return ctrlArray(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Entry point for building the UI into a caller-supplied control. The assignment converts the
    ''' control to FlowLayoutPanel, so any other control type fails here with an invalid cast.
    ''' </summary>
    Public Sub LoadControls(targetControl As System.Windows.Forms.Control) Implements Interfaces.iAutomationReport.LoadControls
        m_FlowLayoutPanel = targetControl
        LoadControls()
    End Sub

    ''' <summary>
    ''' Writes the From and To control names into slots 0 and 1 of the caller's array, which must
    ''' hold at least two entries. Report parameters use their own Name and TOParmName; fields and
    ''' project-link tags both map to "Field&lt;n&gt;" and "Field&lt;n&gt;To". A tag of any other
    ''' type leaves the array as it was, so earlier names remain.
    ''' </summary>
    Public Sub GetControlNames(Parm As Object, ByRef ControlNames() As String)
        If TypeOf (Parm) Is ReportParm Then
            Dim ReportParamPrm As ReportParm = CType(Parm, ReportParm)
            ControlNames(0) = ReportParamPrm.Name
            ControlNames(1) = ReportParamPrm.TOParmName
        ElseIf TypeOf (Parm) Is Field Then
            Dim fld As Field = CType(Parm, Field)
            ControlNames(0) = "Field" & fld.Number
            ControlNames(1) = "Field" & fld.Number & "To"
        ElseIf TypeOf (Parm) Is ProjectLinkUtilClass Then
            Dim fld As Field = CType(Parm, ProjectLinkUtilClass).Fld
            ControlNames(0) = "Field" & fld.Number
            ControlNames(1) = "Field" & fld.Number & "To"
        End If
    End Sub

    ''' <summary>
    ''' Decides whether a second To control is drawn. Date and number report parameters are ranged
    ''' only when TOParmName is not blank; project-link combos never are; date, number and
    ''' auto-counter fields always are. Anything that is not a ReportParm or ProjectLinkUtilClass is
    ''' cast to Field, so other tag types throw.
    ''' </summary>
    Public Function ControlHasRange(Parm As Object) As Boolean
        If TypeOf (Parm) Is ReportParm Then
            Dim ReportParamPrm As ReportParm = CType(Parm, ReportParm)
            Select Case ReportParamPrm.Type
                Case ReportParmType.DateField, ReportParmType.Number : Return Not String.IsNullOrWhiteSpace(ReportParamPrm.TOParmName)
            End Select
        ElseIf TypeOf (Parm) Is ProjectLinkUtilClass Then
            Return False
        Else
            Dim fld As Field = CType(Parm, Field)
            Select Case fld.Type
                Case FieldType.DateField, FieldType.Number, FieldType.AutoCounter : Return True
            End Select
        End If
        Return False
    End Function

    ''' <summary>
    ''' Bundles the control names, the range flag and the caption for the row builders. The caption
    ''' is the parameter's Description or the field's Name; only those two tag types are handled
    ''' here.
    ''' </summary>
    Public Sub GetParameterAttributes(Parm As Object, ByRef ControlNames() As String, ByRef ParmDescription As String, ByRef HasRange As Boolean)
        Me.GetControlNames(Parm, ControlNames)
        HasRange = Me.ControlHasRange(Parm)
        If TypeOf Parm Is ReportParm Then
            ParmDescription = CType(Parm, ReportParm).Description
        Else
            ParmDescription = CType(Parm, Field).Name
        End If
    End Sub

    ''Common UI Elements AddAt

    Private Function GetLabel(Text As String, Optional ByVal AutoSize As Boolean = False) As Label
        ' Fixed-width labels are 110 pixels wide (RANGED_CONTROL_WIDTH + 10), so captions line up
        ' in a column. Auto-sized labels are used for "To" and for the no-criteria message.
        Dim tempLabel As New Label
        With tempLabel
            If AutoSize Then
                .AutoSize = True
            Else
                .AutoSize = False
                .Width = RANGED_CONTROL_WIDTH + 10
            End If
            .Margin = New Padding(3)
            .Padding = New Padding(3)
            .Text = Text
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Return tempLabel
    End Function

    ''' <summary>
    ''' Pickers show a check box, and the unchecked state stands for no value: SetFilters writes an
    ''' empty string for it, and LoadFilters unchecks the picker when the stored text is not a date.
    ''' The width starts unranged; ranged callers narrow it to 100.
    ''' </summary>
    Private Function GetDatePicker(Name As String) As DateTimePicker
        Dim dtP As New DateTimePicker
        With dtP
            .Width = UNRANGED_CONTROL_WIDTH
            .Name = Name
            .Text = String.Empty
            .Format = DateTimePickerFormat.Short
            .DropDownAlign = LeftRightAlignment.Left
            .Margin = New Padding(3)
            .ShowCheckBox = True
            .Margin = New Padding(3)
        End With

        Return dtP
    End Function

    ''' <summary>
    ''' The parameter object is stored on the link itself, because the click handler reads it from
    ''' e.Link.Tag.
    ''' </summary>
    Private Function GetDatePickerLinkLabel(Parm As Object) As LinkLabel
        Dim lb As LinkLabel = New LinkLabel
        With lb
            .Width = 90
            .Text = "Apply Variables"
            .Tag = Parm
            .Links(0).Tag = Parm
            .Padding = New Padding(5)
        End With
        AddHandler lb.LinkClicked, AddressOf btnVariablePicker_LinkClicked
        Return lb

    End Function

    ''' <summary>
    ''' Adds a date row: the caption and From picker first, then, for ranged parameters, both
    ''' pickers narrowed to 100 pixels, a "To" label, the To picker and the "Apply Variables" link.
    ''' Both pickers carry the parameter as Tag, which SetFilters and LoadFilters use to map them
    ''' back to a report parameter.
    ''' </summary>
    Private Sub AddDateTimePicker(Parm As Object)
        Dim DateTimePickerLevel As FlowLayoutPanel = AddRowLevelFlowLayoutPanel(Parm)

        Dim ControlNames() As String = {String.Empty, String.Empty}
        Dim ParmDescription As String = String.Empty
        Dim HasRange As Boolean = Nothing
        Me.GetParameterAttributes(Parm, ControlNames, ParmDescription, HasRange)

        Dim dtP As DateTimePicker
        dtP = GetDatePicker(ControlNames(0))
        dtP.Tag = Parm

        DateTimePickerLevel.Controls.Add(GetLabel(ParmDescription))
        DateTimePickerLevel.Controls.Add(dtP)
        If HasRange Then
            dtP.Width = RANGED_CONTROL_WIDTH
            Dim dtPto = GetDatePicker(ControlNames(1))
            dtPto.Width = RANGED_CONTROL_WIDTH
            dtPto.Tag = Parm
            DateTimePickerLevel.Controls.Add(GetLabel("To", True))
            DateTimePickerLevel.Controls.Add(dtPto)
            DateTimePickerLevel.Controls.Add(GetDatePickerLinkLabel(Parm))
        End If
    End Sub

    ''' <summary>
    ''' Opens frmUseVariables for the report parameter behind the clicked link; only the left button
    ''' counts. On OK, the parameter's Value and TOParmValue are shown in the pickers of the same
    ''' row. Empty text leaves a picker unchanged, and text that CDate cannot convert unchecks the
    ''' picker instead of raising an error.
    ''' </summary>
    Private Sub btnVariablePicker_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            Dim ControlNames() As String = {String.Empty, String.Empty}
            If e.Link.Tag Is Nothing Then Exit Sub

            Me.GetControlNames(e.Link.Tag, ControlNames)
            Dim FBRP As ReportParm = m_Report.ReportParms.Item(ControlNames(0))
            Dim fm As New frmUseVariables
            fm.ReportParameter = FBRP
            If fm.ShowDialog = DialogResult.OK Then
                ' The lookup is limited to the row panel holding the link, so controls with the
                ' same name elsewhere are not picked up.
                Dim ParentFlp As FlowLayoutPanel = CType(CType(sender, LinkLabel).Parent, FlowLayoutPanel)
                Dim dtP As DateTimePicker = CType(FindControl(ControlNames(0), ParentFlp), DateTimePicker)
                Try
                    If Not String.IsNullOrEmpty(FBRP.Value) Then
                        dtP.Value = CDate(FBRP.Value)
                    End If
                Catch
                    dtP.Checked = False
                End Try
                Dim dtPTo As DateTimePicker = CType(FindControl(ControlNames(1), ParentFlp), DateTimePicker)
                Try
                    If Not String.IsNullOrEmpty(FBRP.TOParmValue) Then
                        dtPTo.Value = CDate(FBRP.TOParmValue)
                    End If
                Catch
                    dtPTo.Checked = False
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a text row: one 238-pixel box, or, for ranged parameters, two 100-pixel boxes around a
    ''' "To" label. The box names come from GetControlNames, which is how SetFilters tells From from
    ''' To by comparing them with TOParmName.
    ''' </summary>
    Private Sub AddText(ByVal Parm As Object)
        Dim ControlNames() As String = {String.Empty, String.Empty}
        Dim ParmDescription As String = String.Empty
        Dim HasRange As Boolean = Nothing
        Me.GetParameterAttributes(Parm, ControlNames, ParmDescription, HasRange)

        Dim TextLevel As FlowLayoutPanel = AddRowLevelFlowLayoutPanel(Parm)
        Dim Text As New TextBox
        With Text
            .Tag = Parm
            .Margin = New Padding(3)
            .TextAlign = HorizontalAlignment.Left
            .Name = ControlNames(0)
            .Width = UNRANGED_CONTROL_WIDTH
        End With


        TextLevel.Controls.Add(GetLabel(ParmDescription))
        TextLevel.Controls.Add(Text)


        If HasRange Then
            Text.Width = RANGED_CONTROL_WIDTH
            Dim ToText As New TextBox
            With ToText
                .Tag = Parm
                .Margin = New Padding(3)
                .TextAlign = HorizontalAlignment.Left
                .Name = ControlNames(1)
                .Width = RANGED_CONTROL_WIDTH
            End With
            TextLevel.Controls.Add(GetLabel("To", True))
            TextLevel.Controls.Add(ToText)
        End If
    End Sub

    ''' <summary>
    ''' Creates the basic combo row for a report parameter and returns the combo so the overloads
    ''' can bind data to it. Name and Tag let FindControl, SetFilters and LoadFilters locate the
    ''' combo and map it back to its parameter. Option lists are bound here to their own
    ''' FieldOptions.
    ''' </summary>
    Private Function AddComboBox(ByVal FBRP As ReportParm) As ComboBox
        Dim FLP As FlowLayoutPanel = AddRowLevelFlowLayoutPanel()
        Dim comboBox As New ComboBox

        With comboBox
            If FBRP.Type = ReportParmType.OptionList Then
                ' Sorting and inserting change the parameter's own FieldOptions list. A blank
                ' first entry is guaranteed so that no choice is possible: options "B","A" become
                ' "","A","B". A list that already starts with "" after sorting is left alone.
                FBRP.FieldOptions.Sort()
                If FBRP.FieldOptions.Count = 0 OrElse FBRP.FieldOptions(0) <> String.Empty Then
                    FBRP.FieldOptions.Insert(0, String.Empty)
                End If
                Try
                    Dim g As Graphics
                    Dim f As Font
                    Dim scrollBarWidth As Integer
                    Dim itemWidth As Integer
                    Dim dropDownWidth As Integer = .DropDownWidth
                    Dim index As Integer
                    g = .CreateGraphics
                    f = .Font
                    If .Items.Count > .MaxDropDownItems Then
                        scrollBarWidth = SystemInformation.VerticalScrollBarWidth
                    Else
                        scrollBarWidth = 0
                    End If
                    '' Add data source to combo box 
                    .DataSource = FBRP.FieldOptions
                    For index = 0 To FBRP.FieldOptions.Count - 1
                        ' The drop-down only widens: each option's measured text width, plus any
                        ' scroll-bar width, is compared with the current width. For example, a
                        ' 180-pixel option with a 17-pixel scroll bar needs 197 pixels. Measuring
                        ' errors are ignored and leave the earlier width.
                        itemWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(FBRP.FieldOptions(index)), f).Width) + scrollBarWidth

                        If dropDownWidth < itemWidth Then
                            dropDownWidth = itemWidth
                        End If
                    Next
                    .DropDownWidth = dropDownWidth
                    g.Dispose()


                Catch
                End Try

            End If
            .Margin = New Padding(3)
            .Width = UNRANGED_CONTROL_WIDTH
            .DropDownStyle = ComboBoxStyle.DropDown

            ' Typing in the DropDown-style combo is handled by the shared autocomplete KeyPress
            ' handler.
            AddHandler comboBox.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress

            .Name = FBRP.Name.ToString
            .Tag = FBRP
        End With

        With FLP
            .Controls.Add(GetLabel(FBRP.Description))
            .Controls.Add(comboBox)
        End With
        Return comboBox
    End Function

    ''' <summary>
    ''' Binds the combo to a business collection's first table, showing DisplayName when that column
    ''' exists and Name otherwise, with ID as the value. A Nothing collection leaves the combo empty
    ''' and adds no handler. Project combos then drive LoadProjectDependents, and group combos drive
    ''' LoadUsers.
    ''' </summary>
    Private Sub AddComboBox(ByVal FBRP As ReportParm, ByVal thisCollection As BaseCollection)

        Dim comboBox As ComboBox = AddComboBox(FBRP)

        With comboBox
            If Not thisCollection Is Nothing Then
                ' The SelectedValue binding uses DataSourceUpdateMode.Never, so choosing an item
                ' does not write back into the collection.
                Dim thisBind As Binding = New Binding("SelectedValue", thisCollection, "ID", True, DataSourceUpdateMode.Never)
                .DataBindings.Add(thisBind)
                If thisCollection.Dataset.Tables(0).Columns.Contains("DisplayName") Then
                    .DisplayMember = "DisplayName"
                    .ValueMember = "ID"
                Else
                    .DisplayMember = "Name"
                    .ValueMember = "ID"
                End If

                .DataSource = thisCollection.Dataset.Tables(0)
                Dim g As Graphics
                Dim f As Font
                Dim scrollBarWidth As Integer
                Dim itemWidth As Integer
                Dim dropDownWidth As Integer = .DropDownWidth
                Dim index As Integer
                g = .CreateGraphics
                f = .Font
                If .Items.Count > .MaxDropDownItems Then
                    scrollBarWidth = SystemInformation.VerticalScrollBarWidth
                Else
                    scrollBarWidth = 0
                End If
                For index = 0 To thisCollection.Count - 1
                    ' The width is measured from each collection item's string form rather than
                    ' from the displayed column.
                    itemWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(thisCollection(index)), f).Width) + scrollBarWidth
                    If dropDownWidth < itemWidth Then
                        dropDownWidth = itemWidth
                    End If
                Next
                .DropDownWidth = dropDownWidth
                g.Dispose()

                ' The selection is cleared before the dependency handlers are attached below, so
                ' this reset does not trigger LoadProjectDependents or LoadUsers.
                .SelectedIndex = -1
            End If
        End With
        'If you need to inject logic based on which collection we are talking about.
        If TypeOf thisCollection Is ProjectCollection Then
            AddHandler comboBox.SelectedIndexChanged, AddressOf LoadProjectDependents
        ElseIf TypeOf (thisCollection) Is GroupCollection Then
            AddHandler comboBox.SelectedIndexChanged, AddressOf LoadUsers
        End If

    End Sub

    ''' <summary>
    ''' Binds a DataSet-backed combo: column 1 of the first table is shown and column 0 is the
    ''' value, the layout GetLoggableActions relies on for its -999 row. DataSource is cleared
    ''' before Items.Clear because WinForms does not allow the items of a data-bound combo to be
    ''' changed. Width and selection errors are ignored.
    ''' </summary>
    Private Sub AddComboBox(ByVal FBRP As ReportParm, ByVal thisDataSet As DataSet)
        Dim comboBox As ComboBox = AddComboBox(FBRP)
        With comboBox
            .DataSource = Nothing
            .Items.Clear()
            .DataSource = thisDataSet.Tables(0)
            .DisplayMember = thisDataSet.Tables(0).Columns(1).ColumnName
            .ValueMember = thisDataSet.Tables(0).Columns(0).ColumnName
            .Margin = New Padding(3)
            .Width = UNRANGED_CONTROL_WIDTH
            Try
                Dim g As Graphics
                Dim f As Font
                Dim scrollBarWidth As Integer
                Dim itemWidth As Integer
                Dim dropDownWidth As Integer = .DropDownWidth
                Dim index As Integer
                g = .CreateGraphics
                f = .Font
                If .Items.Count > .MaxDropDownItems Then
                    scrollBarWidth = SystemInformation.VerticalScrollBarWidth
                Else
                    scrollBarWidth = 0
                End If
                For index = 0 To thisDataSet.Tables(0).Rows.Count - 1
                    itemWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(thisDataSet.Tables(0).Rows(index)(1)), f).Width) + scrollBarWidth

                    If dropDownWidth < itemWidth Then
                        dropDownWidth = itemWidth
                    End If
                Next
                .DropDownWidth = dropDownWidth
                g.Dispose()

                .SelectedIndex = -1
            Catch
            End Try
        End With
    End Sub
#End Region

#Region "Dependency Logic"

    ''' <summary>
    ''' Runs when the project combo changes and reloads every list that depends on the project. The
    ''' parameters are copied to a separate list first because AddFieldParamters adds new parameters
    ''' to m_Report.ReportParms, which would break a For Each over that collection. Field lists get
    ''' their hidden parameters and controls rebuilt; route and reason lists are rebound.
    ''' </summary>
    Private Sub LoadProjectDependents(ByVal CB As Object, ByVal e As EventArgs)
        Dim selectedCB As ComboBox = CType(CB, ComboBox)
        If selectedCB.SelectedValue IsNot Nothing Then
            Dim projectID As Long = CLng(selectedCB.SelectedValue)
            Dim parmList As New ReportParmCollection

            For Each parm As ReportParm In m_Report.ReportParms
                parmList.Add(parm)
            Next

            For Each parm As ReportParm In parmList
                Select Case parm.Type
                    Case ReportParmType.FieldList
                        AddFieldParamters(projectID)
                        LoadFields(projectID)
                    Case ReportParmType.RouteList
                        LoadRoutes(projectID)
                    Case ReportParmType.ReasonList
                        LoadReasons(projectID)
                End Select
            Next
        Else
            ' With no selected value, the combo is set to the first project's ID, which needs a
            ' non-empty project list. When that changes the selection, the change event runs this
            ' handler again.
            selectedCB.SelectedValue = m_GeneralParameters.ProjectList(0).ProjectID
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the field rows inside "FLPFields" for the project. A project ID of 0 or less, or an
    ''' unknown project, leaves the existing rows untouched. When the panel cannot be found,
    ''' AddControls creates a new one.
    ''' </summary>
    Private Sub LoadFields(ProjectID As Long)
        If ProjectID > 0 Then
            Dim projobj As Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
            If projobj IsNot Nothing Then
                If Not projobj.Fields.Filled Then
                    projobj.Fields.Fill()
                End If
                AddControls(projobj.Fields, CType(FindControl("FLPFields", m_FlowLayoutPanel), FlowLayoutPanel))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the first ReasonList combo to the project's reasons, with Name shown and ReasonID as
    ''' the value, and clears its selection. A project ID of 0 or less, no ReasonList parameter, an
    ''' unknown project or a missing combo each leave it unchanged.
    ''' </summary>
    Private Sub LoadReasons(ProjectID As Long)
        If ProjectID > 0 Then
            Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.ReasonList).FirstOrDefault
            If FBRP IsNot Nothing Then
                Dim projobj As Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
                If projobj IsNot Nothing Then
                    projobj.Reasons.Fill()

                    Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)
                    If ctrl IsNot Nothing Then
                        With ctrl
                            .DataSource = Nothing
                            .Items.Clear()
                            .DataSource = projobj.Reasons.Dataset.Tables(0)
                            .DisplayMember = "Name"
                            .ValueMember = "ReasonID"
                            .SelectedIndex = -1
                        End With
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces m_GeneralParameters.RouteList with a new collection filtered to the project and
    ''' rebinds the first RouteList combo to it, clearing the selection. The combo's change event is
    ''' wired to LoadRouteSteps here, so route steps only follow the chosen route once a project has
    ''' loaded its routes.
    ''' </summary>
    Private Sub LoadRoutes(ProjectID As Long)
        If ProjectID > 0 Then
            Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.RouteList).FirstOrDefault
            If FBRP IsNot Nothing Then

                m_GeneralParameters.RouteList = New RouteCollection
                m_GeneralParameters.RouteList.Filter.ProjectID = ProjectID
                FBBusiness.WireCollection(m_GeneralParameters.RouteList)
                m_GeneralParameters.RouteList.Fill()

                ' Only for the workflow status source, an "Ad-hoc Route" row with RouteID -1 is
                ' put first. -1 is also what GetSelectedRouteID returns when no route is chosen.
                If m_Report.Source.ToUpper = "FBReport_WorkflowStatus".ToUpper Then
                    Dim dr As DataRow = m_GeneralParameters.RouteList.Dataset.Tables(0).NewRow
                    dr("Name") = "Ad-hoc Route"
                    dr("RouteID") = "-1"
                    m_GeneralParameters.RouteList.Dataset.Tables(0).Rows.InsertAt(dr, 0)
                End If
                Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)
                If ctrl IsNot Nothing Then
                    With ctrl
                        .DataSource = Nothing
                        .Items.Clear()
                        .DataSource = m_GeneralParameters.RouteList.Dataset.Tables(0)
                        .DisplayMember = "Name"
                        .ValueMember = "RouteID"
                        .SelectedIndex = -1
                    End With
                    AddHandler ctrl.SelectedIndexChanged, AddressOf LoadRouteSteps
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' load routesteps for routeID selected - CB - combobox selected
    ''' </summary>
    Private Sub LoadRouteSteps(ByVal CB As Object, ByVal e As EventArgs)
        ' The selected value is converted with CLng. When nothing is selected, SelectedValue is
        ' Nothing and CLng gives 0, so steps are loaded for route 0.
        Dim selectedCB As ComboBox = CType(CB, ComboBox)
        Dim routeid As Long = CLng(selectedCB.SelectedValue)
        LoadRouteSteps(routeid)
    End Sub

    ''' <summary>
    ''' load routesteps for routeID selected
    ''' </summary>
    Private Sub LoadRouteSteps(ByVal RouteID As Long)
        ' Loads the steps of one route into m_GeneralParameters.RouteStepList. The first
        ' RouteStepList combo is then bound to a filtered copy without the steps named END and
        ' EXCEPTION STEP, compared ignoring case. The full list stays in RouteStepList; the combo
        ' shows Name and stores RouteStepID.
        Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.RouteStepList).FirstOrDefault
        If FBRP IsNot Nothing Then
            m_GeneralParameters.RouteStepList = New RouteStepCollection
            m_GeneralParameters.RouteStepList.Filter.RouteID = RouteID
            FBBusiness.WireCollection(m_GeneralParameters.RouteStepList)
            m_GeneralParameters.RouteStepList.Fill()

            Dim rc As New RouteStepCollection
            For Each rs As RouteStep In m_GeneralParameters.RouteStepList
                If rs.Name.ToUpper <> "END" AndAlso
                    rs.Name.ToUpper <> "EXCEPTION STEP" Then
                    rc.Add(rs)
                End If
            Next

            Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)
            If ctrl IsNot Nothing Then
                With ctrl
                    .DataSource = Nothing
                    .Items.Clear()
                    .DataSource = rc
                    .DisplayMember = "Name"
                    .ValueMember = "RouteStepID"
                    .SelectedIndex = -1
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the group combo changes. For a group ID above 0, the group's users replace
    ''' m_GeneralParameters.UserList and the first UserList combo is rebound with DisplayName shown
    ''' and ID as the value. The group's list has no "All Users" entry. No selection, or an ID of 0
    ''' or less, leaves the user combo as it is.
    ''' </summary>
    Private Sub LoadUsers(ByVal sender As Object, ByVal e As EventArgs)
        Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.UserList).FirstOrDefault
        If FBRP IsNot Nothing Then
            Dim selectedCB As ComboBox = CType(sender, ComboBox)

            If selectedCB.SelectedValue IsNot Nothing Then
                Dim GroupID As Long = CType(selectedCB.SelectedValue, Long)
                If GroupID > 0 Then
                    Dim groupobj As Group = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Group, GroupID)
                    groupobj.Users.Fill()
                    m_GeneralParameters.UserList = groupobj.Users
                    Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)

                    If ctrl IsNot Nothing Then
                        With ctrl
                            .DataSource = m_GeneralParameters.UserList
                            .DisplayMember = "DisplayName"
                            .ValueMember = "ID"
                            .SelectedIndex = -1
                        End With
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads only the first parameter of type ProjectList; ProjectListFieldSelection combos are not
    ''' consulted. Returns 0 when there is no such parameter, no combo or no selection, and each
    ''' project-dependent loader treats 0 as nothing to load.
    ''' </summary>
    Private Function GetSelectedProjectID() As Long
        Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.ProjectList).FirstOrDefault
        If FBRP IsNot Nothing Then
            Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)
            If ctrl IsNot Nothing AndAlso ctrl.SelectedItem IsNot Nothing Then
                Return Convert.ToInt64(ctrl.SelectedValue)
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Same lookup for the first RouteList parameter, with -1 as the no-selection result.
    ''' </summary>
    Private Function GetSelectedRouteID() As Long
        Dim FBRP As ReportParm = (From parms As ReportParm In m_Report.ReportParms Where parms.Type = ReportParmType.RouteList).FirstOrDefault
        If FBRP IsNot Nothing Then
            Dim ctrl As ComboBox = CType(FindControl(FBRP.Name, m_FlowLayoutPanel), Windows.Forms.ComboBox)
            If ctrl IsNot Nothing AndAlso ctrl.SelectedItem IsNot Nothing Then
                Return Convert.ToInt64(ctrl.SelectedValue)
            Else
                Return -1
            End If
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' set up reason list combo box if we are filtering based on projectlist/projectid
    ''' </summary>
    Private Sub AddReasonList(ByVal FBRP As ReportParm)
        ' The project is read before the combo is added. The combo starts empty, and LoadReasons
        ' fills it only if a project is already selected.
        Dim ProjectID As Long = GetSelectedProjectID()
        AddComboBox(FBRP)

        LoadReasons(ProjectID)
    End Sub

    ''' <summary>
    ''' ROUTE - set up Route combobox - dependent field - combobox selection = project
    ''' </summary>
    Private Sub AddRouteLlist(ByVal FBRP As ReportParm)
        ' Same pattern for routes; LoadRoutes also wires the combo to LoadRouteSteps.
        Dim ProjectID As Long = GetSelectedProjectID()
        AddComboBox(FBRP)
        LoadRoutes(ProjectID)
    End Sub

    ''' <summary>
    ''' ROUTESTEP - set up routestep list
    ''' </summary>
    Private Sub AddRouteStepList(ByVal FBRP As ReportParm)
        ' Route steps are loaded even when no route is selected; in that case the ID passed is -1.
        Dim routeid As Long = GetSelectedRouteID()
        AddComboBox(FBRP)
        LoadRouteSteps(routeid)
    End Sub

#End Region

    ''' <summary>
    ''' Copies the values shown in the controls back into the report parameters, recursing through
    ''' nested row panels. Each tagged control is mapped to the parameter named by its From name,
    ''' and the control's class name decides how its value is read. Controls are visited in the
    ''' order they were added, so within a row the From control is handled before the To control.
    ''' </summary>
    Public Sub SetFilters(ByVal flp As FlowLayoutPanel) Implements Interfaces.iAutomationReport.SetFilters
        Dim controlNames() As String = {String.Empty, String.Empty}
        Dim FBRP As ReportParm
        For Each ctrl As Control In flp.Controls
            If TypeOf (ctrl) Is FlowLayoutPanel Then
                SetFilters(CType(ctrl, FlowLayoutPanel))
            Else
                If ctrl.Tag IsNot Nothing Then
                    GetControlNames(ctrl.Tag, controlNames)
                    FBRP = m_Report.ReportParms.Item(controlNames(0))

                    'set value for parm
                    Select Case ctrl.GetType.Name.ToUpper
                        ' A ranged box whose name equals TOParmName fills TOParmValue; every other
                        ' box fills Value.
                        Case "TEXTBOX"
                            Dim tb As TextBox = CType(ctrl, TextBox)
                            If ControlHasRange(tb.Tag) Then
                                If tb.Name = FBRP.TOParmName Then
                                    FBRP.TOParmValue = tb.Text
                                Else
                                    FBRP.Value = tb.Text
                                End If
                            Else
                                FBRP.Value = tb.Text
                            End If
                        ' Project-link combos store the selected key followed by "~", so key "A12"
                        ' becomes "A12~"; LoadFilters strips the trailing "~" again. No selection
                        ' gives an empty value.
                        Case "CUSTOMCOMBOBOX"
                            Dim cm = CType(ctrl, BusinessObjects.ProjectLinkComboBox.CustomComboBox)
                            Dim descriptionComboBoxItem As BusinessObjects.ProjectLinkComboBox.DropDownItem

                            If CType(cm, ComboBox).SelectedItem IsNot Nothing Then
                                descriptionComboBoxItem = CType(CType(cm, ComboBox).SelectedItem, BusinessObjects.ProjectLinkComboBox.DropDownItem)
                                FBRP.Value = descriptionComboBoxItem.KeyValue & "~"
                            Else
                                FBRP.Value = String.Empty
                            End If
                        ' For option lists bound without a ValueMember, SelectedValue is the
                        ' selected string itself. Typed text that matches no item leaves
                        ' SelectedValue as Nothing and the parameter empty.
                        Case "COMBOBOX"
                            Dim combo As ComboBox = CType(ctrl, ComboBox)

                            If combo.SelectedValue IsNot Nothing Then
                                FBRP.Value = combo.SelectedValue.ToString
                            Else
                                FBRP.Value = String.Empty
                            End If
                        ' In a ranged date row, a checked picker writes either the variable
                        ' expression kept in FBRP.Tag as "from|to" or its short date in the
                        ' current culture. The To picker writes TOParmValue only when the From
                        ' picker of that row has already set Value; otherwise it writes Value.
                        Case "DATETIMEPICKER"
                            Dim dtP As DateTimePicker = CType(ctrl, DateTimePicker)
                            If ControlHasRange(dtP.Tag) Then
                                If dtP.Checked Then
                                    If FBRP.Tag IsNot Nothing Then
                                        Dim sTemp As String = CType(FBRP.Tag, String)
                                        If dtP.Name = FBRP.TOParmName AndAlso Not String.IsNullOrEmpty(FBRP.Value) Then
                                            FBRP.TOParmValue = sTemp.Split("|"c)(1)
                                        Else
                                            FBRP.Value = sTemp.Split("|"c)(0)
                                        End If

                                    Else
                                        If dtP.Name = FBRP.TOParmName AndAlso Not String.IsNullOrEmpty(FBRP.Value) Then
                                            FBRP.TOParmValue = dtP.Value.Date.ToShortDateString
                                        Else
                                            FBRP.Value = dtP.Value.Date.ToShortDateString
                                        End If
                                    End If
                                Else
                                    ' Any unchecked picker in a ranged row clears Value,
                                    ' TOParmValue and the variable tag, and unchecks the To
                                    ' picker. A range is therefore kept only when both pickers are
                                    ' checked.
                                    FBRP.Value = String.Empty
                                    FBRP.TOParmValue = String.Empty
                                    FBRP.Tag = Nothing
                                    Dim dtPTo As DateTimePicker = TryCast(FindControl(controlNames(1), dtP.Parent), DateTimePicker)
                                    If dtPTo IsNot Nothing Then dtPTo.Checked = False
                                End If
                            Else
                                ' Unranged pickers write the short date when checked and an empty
                                ' string otherwise.
                                If dtP.Checked Then
                                    FBRP.Value = dtP.Value.Date.ToShortDateString
                                Else
                                    FBRP.Value = String.Empty
                                End If

                            End If
                        ' Checked items are joined with a leading comma; for example, IDs 3 and 5
                        ' give ",3,5". KeyValuePair items contribute their Value. Other items are
                        ' read through their default indexer at 0, which for rows bound from a
                        ' DataTable is the ID column used as ValueMember.
                        Case "CHECKEDLISTBOX"
                            Dim clb As CheckedListBox = CType(ctrl, CheckedListBox)
                            Dim sb As New StringBuilder
                            For index As Integer = 0 To clb.Items.Count - 1
                                If clb.GetItemChecked(index) Then
                                    If clb.Items(index).GetType.Name.IndexOf("KeyValuePair") > -1 Then
                                        sb.Append(",").Append(CType(clb.Items(index), KeyValuePair(Of String, Integer)).Value)
                                    ElseIf clb.Items.GetType.Name.IndexOf("ObjectCollection") > -1 Then
                                        sb.Append(",").Append(clb.Items(index)(0).ToString)
                                    End If
                                End If
                            Next
                            FBRP.Value = sb.ToString
                        Case "CHECKBOX"
                            Dim checkBox As CheckBox = CType(ctrl, CheckBox)
                            ' Check boxes store "1" or "0".
                            FBRP.Value = CType(IIf(checkBox.Checked, 1, 0), String)
                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pushes stored parameter values into the controls, the reverse of SetFilters, recursing
    ''' through nested row panels. AddControls calls it last. Selecting a project here raises the
    ''' combo's change event, which is how the dependent lists get filled during the initial load.
    ''' </summary>
    Public Sub LoadFilters(ByVal flp As FlowLayoutPanel) Implements Interfaces.iAutomationReport.LoadFilters
        Dim controlNames() As String = {String.Empty, String.Empty}
        Dim FBRP As ReportParm
        For Each ctrl As Control In flp.Controls
            If TypeOf (ctrl) Is FlowLayoutPanel Then
                LoadFilters(CType(ctrl, FlowLayoutPanel))
            Else
                If ctrl.Tag IsNot Nothing Then
                    GetControlNames(ctrl.Tag, controlNames)
                    FBRP = m_Report.ReportParms.Item(controlNames(0))

                    'set value for parm
                    Select Case ctrl.GetType.Name.ToUpper
                        Case "TEXTBOX"
                            Dim tb As TextBox = CType(ctrl, TextBox)
                            If ControlHasRange(tb.Tag) Then
                                If tb.Name = FBRP.TOParmName Then
                                    tb.Text = FBRP.TOParmValue
                                Else
                                    tb.Text = FBRP.Value
                                End If
                            Else
                                tb.Text = FBRP.Value
                            End If
                        ' The stored "key~" form is trimmed back to the key before
                        ' SelectProjectLinkCombo looks it up. A blank value selects nothing.
                        Case "CUSTOMCOMBOBOX"
                            Dim strValue As String = FBRP.Value
                            If Not String.IsNullOrWhiteSpace(FBRP.Value) Then
                                strValue = FBRP.Value.TrimEnd("~"c)
                            End If
                            Dim cm As BusinessObjects.ProjectLinkComboBox.CustomComboBox = CType(ctrl, BusinessObjects.ProjectLinkComboBox.CustomComboBox)
                            Me.SelectProjectLinkCombo(cm, strValue)
                        ' Option-list combos, for both fields and report parameters, are selected
                        ' by matching the stored string as an item. Combos bound to Base items are
                        ' searched by ID, so a stored "42" selects the item whose ID is 42. Other
                        ' bound combos get SelectedValue set to the integer. Non-numeric or empty
                        ' values leave the selection unchanged.
                        Case "COMBOBOX"
                            Dim combo As ComboBox = CType(ctrl, ComboBox)
                            If TypeOf (combo.Tag) Is Field Then
                                Dim fld As Field = CType(combo.Tag, Field)
                                If fld.Type = FieldType.OptionList Then
                                    If Not String.IsNullOrEmpty(FBRP.Value) Then
                                        combo.SelectedItem = FBRP.Value
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(FBRP.Value) Then
                                        combo.SelectedValue = FBRP.Value
                                    End If
                                End If
                            ElseIf TypeOf (combo.Tag) Is ReportParm Then
                                Dim parm As ReportParm = CType(combo.Tag, ReportParm)
                                If parm.Type = ReportParmType.OptionList Then
                                    If Not String.IsNullOrEmpty(FBRP.Value) Then
                                        combo.SelectedItem = FBRP.Value
                                    End If
                                ElseIf combo.Items.Count > 0 AndAlso TypeOf (combo.Items(0)) Is Base Then
                                    If IsNumeric(FBRP.Value) Then
                                        Dim targetID = CType(FBRP.Value, Integer)
                                        Dim max = combo.Items.Count
                                        For i As Integer = 0 To max - 1
                                            Dim target = CType(combo.Items(i), Base)
                                            If target.ID = targetID Then
                                                combo.SelectedItem = target
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else
                                    If IsNumeric(FBRP.Value) Then
                                        combo.SelectedValue = CInt(FBRP.Value)
                                    End If
                                End If
                            End If
                        ' Ranged pickers prefer the variable expression in FBRP.Tag. It is split
                        ' on "|" into From and To parts and evaluated by clsFunctions.EvalDate,
                        ' and the picker changes only when the result is a date. Without a tag,
                        ' the stored Value or TOParmValue is parsed, and anything that is not a
                        ' date unchecks the picker.
                        Case "DATETIMEPICKER"
                            Dim dtP As DateTimePicker = CType(ctrl, DateTimePicker)
                            If ControlHasRange(dtP.Tag) Then
                                If Not String.IsNullOrEmpty(FBRP.Tag) Then
                                    Dim sTemp() As String = FBRP.Tag.Split("|")
                                    Dim sVal As String
                                    If dtP.Name = FBRP.TOParmName Then
                                        sVal = clsFunctions.EvalDate(sTemp(1))
                                        If IsDate(sVal) Then dtP.Value = CDate(sVal)
                                    Else
                                        sVal = clsFunctions.EvalDate(sTemp(0))
                                        If IsDate(sVal) Then dtP.Value = CDate(sVal)
                                    End If

                                Else
                                    If dtP.Name = FBRP.TOParmName Then
                                        If IsDate(FBRP.TOParmValue) Then
                                            dtP.Value = CDate(FBRP.TOParmValue)
                                        Else
                                            dtP.Checked = False
                                        End If
                                    Else
                                        If IsDate(FBRP.Value) Then
                                            dtP.Value = CDate(FBRP.Value)
                                        Else
                                            dtP.Checked = False
                                        End If
                                    End If

                                End If
                            Else
                                If IsDate(FBRP.Value) Then
                                    dtP.Value = CDate(FBRP.Value)
                                Else
                                    dtP.Checked = False
                                End If
                            End If
                        ' The parameter is found through the list box's own Name. Each
                        ' comma-separated stored value checks every item whose pair value or first
                        ' column matches it as a string. Items already checked are not unchecked,
                        ' and errors while reading an item are ignored.
                        Case "CHECKEDLISTBOX"
                            Dim clb As CheckedListBox = CType(ctrl, CheckedListBox)
                            Dim strValue As String = m_Report.ReportParms.Item(clb.Name).Value
                            Dim values As String() = strValue.Split(CChar(","))
                            For j As Integer = 0 To values.Length - 1
                                For index As Integer = 0 To clb.Items.Count - 1
                                    Try
                                        If (clb.Items(index).GetType.Name.IndexOf("KeyValuePair") > -1 AndAlso CType(clb.Items(index), KeyValuePair(Of String, Integer)).Value.ToString = values(j)) Then
                                            clb.SetItemChecked(index, True)
                                        Else
                                            If clb.Items(index)(0).ToString = values(j) Then
                                                clb.SetItemChecked(index, True)
                                            End If
                                        End If
                                    Catch
                                    End Try
                                Next
                            Next
                        ' Only the stored string "1" checks the box.
                        Case "CHECKBOX"
                            Dim checkBox As CheckBox = CType(ctrl, CheckBox)
                            checkBox.Checked = If(m_Report.ReportParms.Item(checkBox.Name).Value = "1", True, False)
                    End Select
                End If
            End If
        Next

    End Sub

#Region "Artifacts/Add Fields Section"
    ''' <summary>
    ''' Builds field rows for whichever project is selected when the FieldList parameter is reached.
    ''' With none selected, nothing is added until LoadProjectDependents runs.
    ''' </summary>
    Private Sub AddFieldList()
        Dim projectid As Long = GetSelectedProjectID()
        LoadFields(projectid)
    End Sub

    ''' <summary>
    ''' Replaces the field rows for one project. The panel is created if missing and then cleared,
    ''' so rows from a previous project disappear. Its height is set to 30 pixels per field, so 12
    ''' fields give 360, though AutoSize is also on. Option-list and project-link fields become
    ''' combos, date fields become pickers, and every other type becomes a text box, ranged for
    ''' number and auto-counter fields.
    ''' </summary>
    Private Sub AddControls(ByVal FieldList As FieldCollection, ByRef flpFields As FlowLayoutPanel)

        If flpFields Is Nothing Then flpFields = AddFieldsPanel()
        With flpFields
            .AutoScroll = False
            .AutoSize = True
            .Dock = DockStyle.None
            .FlowDirection = FlowDirection.TopDown
            .Height = FieldList.Count * 30
            .WrapContents = False
            .Controls.Clear()
        End With

        For Each fld As Field In FieldList
            Select Case fld.Type
                Case FieldType.OptionList, FieldType.ProjectLink
                    AddFieldComboBox(fld)
                Case FieldType.DateField
                    AddDateTimePicker(fld)
                Case FieldType.Number, FieldType.AutoCounter
                    AddText(fld)
                Case Else
                    AddText(fld)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Adds a field combo inside the field panel. Project-link fields get a CustomComboBox tagged
    ''' with ProjectLinkUtilClass, prefilled by FillProjectLinkCombo and refiltered on its
    ''' FilterList event. Other fields get a standard combo over their sorted options with a blank
    ''' first entry, tagged with the Field itself. In both cases the name "Field&lt;n&gt;" matches
    ''' the hidden parameter from AddFieldParamters.
    ''' </summary>
    Private Sub AddFieldComboBox(ByVal FBF As Field)
        Dim FLP As FlowLayoutPanel = AddRowLevelFlowLayoutPanel(FBF)

        If FBF.Type = FieldType.ProjectLink Then
            Dim cm As New BusinessObjects.ProjectLinkComboBox.CustomComboBox
            With cm
                .Tag = New ProjectLinkUtilClass(FBF, String.Empty)
                .Name = "Field" & FBF.Number.ToString
                .ClearFilterBoxOnOpen = False
                CType(cm, ComboBox).Margin = New Padding(3)
                CType(cm, ComboBox).Width = UNRANGED_CONTROL_WIDTH
            End With
            AddHandler cm.FilterList, AddressOf CustomComboBox1_FilterList1
            FillProjectLinkCombo(cm)

            With FLP
                .Controls.Add(GetLabel(FBF.Name & ":"))
                .Controls.Add(cm)
            End With
        Else
            Dim comboBox As New ComboBox()
            FBF.FieldOptions.Sort()
            ' As with report option lists, a blank first option lets the user leave the field
            ' empty; the sort and insert change the field's own option list.
            If FBF.FieldOptions.Count = 0 OrElse FBF.FieldOptions(0) <> String.Empty Then
                FBF.FieldOptions.Insert(0, String.Empty)
            End If
            With comboBox
                .DataSource = FBF.FieldOptions
                .Margin = New Padding(3)
                .Width = UNRANGED_CONTROL_WIDTH

                Try
                    Dim g As Graphics
                    Dim f As Font
                    Dim scrollBarWidth As Integer
                    Dim itemWidth As Integer
                    Dim dropDownWidth As Integer = .DropDownWidth
                    Dim index As Integer
                    g = .CreateGraphics
                    f = .Font
                    If .Items.Count > .MaxDropDownItems Then
                        scrollBarWidth = SystemInformation.VerticalScrollBarWidth
                    Else
                        scrollBarWidth = 0
                    End If
                    For index = 0 To FBF.FieldOptions.Count - 1
                        itemWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(FBF.FieldOptions(index)), f).Width) + scrollBarWidth

                        If dropDownWidth < itemWidth Then
                            dropDownWidth = itemWidth
                        End If
                    Next
                    .DropDownWidth = dropDownWidth
                    g.Dispose()
                Catch

                End Try

                .DropDownStyle = ComboBoxStyle.DropDown

                AddHandler comboBox.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress

                .Name = "Field" & FBF.Number.ToString
                .Tag = FBF
            End With

            With FLP
                .Controls.Add(GetLabel(FBF.Name & ":"))
                .Controls.Add(comboBox)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Handles the CustomComboBox filter event by rebuilding its drop-down items from the
    ''' project-link files returned for the typed text. A blank item is put first when the text is
    ''' empty or nothing matched, so the list holds at least one entry. Exceptions are passed on to
    ''' the caller.
    ''' </summary>
    Private Sub CustomComboBox1_FilterList1(ByVal sender As Object, ByVal e As BusinessObjects.ProjectLinkComboBox.ItemEventArgs)
        Try
            Dim cm As BusinessObjects.ProjectLinkComboBox.CustomComboBox = CType(sender, BusinessObjects.ProjectLinkComboBox.CustomComboBox)
            Dim plu As ProjectLinkUtilClass = CType(cm.Tag, ProjectLinkUtilClass)

            'FILTER THE FILES


            Dim proj As Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, plu.Fld.ProjectLinkID)
            proj.Fields.Fill()
            Dim projectLinkField As Integer = proj.Fields.KeyVisualField.Number
            Dim files As FileCollection

            If Not String.IsNullOrEmpty(e.SearchText) Then
                files = plu.Fld.GetProjectLinkFiles(m_FBBusiness, 0, e.SearchText, False, 1, 50, String.Empty, True)
            Else
                files = plu.Fld.GetProjectLinkFiles(m_FBBusiness, 0, String.Empty, False, 1, 50, e.SearchText, True)
            End If

            cm.CustomDropDownItems.Clear()


            If String.IsNullOrEmpty(e.SearchText) OrElse files.Count = 0 Then
                Dim dList As New BusinessObjects.ProjectLinkComboBox.DropDownItem
                dList.KeyValue = String.Empty
                dList.KeyVisualValue = String.Empty
                cm.CustomDropDownItems.Add(dList)
            End If

            If files.Count > 0 Then
                Dim item As BusinessObjects.ProjectLinkComboBox.DropDownItem
                For Each f As File In files
                    item = New BusinessObjects.ProjectLinkComboBox.DropDownItem()
                    item.KeyValue = f.KeyValue
                    item.KeyVisualValue = f.GetKeyVisualMaskValue()
                    cm.CustomDropDownItems.Add(item)
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gives a new project-link combo its initial items: a blank entry first, then one item per
    ''' returned file, with KeyValue as the key and the masked visual value as the text. The
    ''' selection is cleared, so the combo starts empty.
    ''' </summary>
    Private Sub FillProjectLinkCombo(ByRef projectLinkCombo As BusinessObjects.ProjectLinkComboBox.CustomComboBox)
        Try
            Dim plu As ProjectLinkUtilClass = CType(projectLinkCombo.Tag, ProjectLinkUtilClass)

            Dim proj As Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, plu.Fld.ProjectLinkID)
            proj.Fields.Fill()
            Dim projectLinkField As Integer = proj.Fields.KeyVisualField.Number


            Dim files = plu.Fld.GetProjectLinkFiles(m_FBBusiness, 0, String.Empty, True, 1, 50, String.Empty, True)
            projectLinkCombo.CustomDropDownItems.Clear()

            'ADD THE BLANK LINE
            Dim firstItem = New BusinessObjects.ProjectLinkComboBox.DropDownItem
            firstItem.KeyValue = String.Empty
            firstItem.KeyVisualValue = String.Empty
            projectLinkCombo.CustomDropDownItems.Add(firstItem)
            Dim foundFirst As Boolean = False
            CType(projectLinkCombo, ComboBox).SelectedItem = Nothing

            Dim item As BusinessObjects.ProjectLinkComboBox.DropDownItem
            For Each f As File In files
                item = New BusinessObjects.ProjectLinkComboBox.DropDownItem()
                item.KeyValue = f.KeyValue
                item.KeyVisualValue = f.GetKeyVisualMaskValue()
                projectLinkCombo.CustomDropDownItems.Add(item)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Selects a stored key in a project-link combo. The key is looked up among the current
    ''' drop-down items and, if absent, fetched with GetProjectLinkFiles and appended. The found
    ''' item becomes the only entry of Items and is selected, while SelectedIndexInList points at
    ''' its place in CustomDropDownItems. A blank key, or a key with no matching file, leaves the
    ''' combo unselected.
    ''' </summary>
    Private Sub SelectProjectLinkCombo(ByRef control As BusinessObjects.ProjectLinkComboBox.CustomComboBox, ByVal selectedValue As String)
        Dim plu As ProjectLinkUtilClass = CType(control.Tag, ProjectLinkUtilClass)
        If plu IsNot Nothing Then
            Dim fld As Field = plu.Fld
            Dim autoCompleteValue As String = selectedValue
            If String.IsNullOrWhiteSpace(autoCompleteValue) Then
                'Item is blank, there is nothing to search for. So get out of this sub.
                Return
            End If


            Try

                Dim item As BusinessObjects.ProjectLinkComboBox.DropDownItem


                With control

                    'look for item in dropdownitems
                    item = (From i As BusinessObjects.ProjectLinkComboBox.DropDownItem In .CustomDropDownItems Where i.KeyValue = autoCompleteValue).FirstOrDefault
                    If item Is Nothing Then
                        'The item is not in the list, so search the database for it.

                        Dim files = fld.GetProjectLinkFiles(m_FBBusiness, fld.ProjectLinkID, String.Empty, False, 1, 1, autoCompleteValue, False)

                        If files IsNot Nothing AndAlso files.Count > 0 Then

                            item = New BusinessObjects.ProjectLinkComboBox.DropDownItem()
                            item.KeyValue = files(0).KeyValue
                            item.KeyVisualValue = files(0).GetKeyVisualMaskValue()
                            control.CustomDropDownItems.Add(item)
                            control.SelectedIndexInList = control.CustomDropDownItems.Count - 1

                        End If
                    End If

                    'Load and select now. Purely if we have something to work with.
                    If item IsNot Nothing Then
                        'This is the part that gets the autocomplete load and selected.
                        With control
                            .DisplayMember = "KeyVisualValue"
                            .ValueMember = "KeyValue"
                            .Items.Clear()
                            .Items.Add(item)
                            CType(control, ComboBox).SelectedIndex = 0
                            Dim lst As List(Of BusinessObjects.ProjectLinkComboBox.DropDownItem) = .CustomDropDownItems.Cast(Of BusinessObjects.ProjectLinkComboBox.DropDownItem)().ToList()
                            Dim indx As Integer = lst.IndexOf(item)
                            ' IndexOf gives -1 when the item is not in the list; the index then
                            ' falls back to 0.
                            If indx < 0 Then indx = 0
                            .SelectedIndexInList = indx
                        End With
                    End If

                End With
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a multi-column checked list over a collection's first table, showing column 1 and using
    ''' column 0 as the value. Name and Tag come from the parameter, and LoadFilters finds the
    ''' parameter by the list's Name. The column width is the widest text plus 20, so a widest entry
    ''' of 130 pixels gives columns of 150. Ctrl+A and Ctrl+Z are wired through clb_KeyDown.
    ''' </summary>
    Private Sub AddCheckBoxList(ByVal FBRP As ReportParm, ByVal thisCollection As BaseCollection)
        Dim checkList As New CheckedListBox
        Dim FLP As FlowLayoutPanel = AddRowLevelFlowLayoutPanel()

        With FLP
            .Controls.Add(GetLabel(FBRP.Description))
            .Controls.Add(checkList)
        End With

        With checkList
            .Items.Clear()
            .DataSource = thisCollection.Dataset.Tables(0)
            .DisplayMember = thisCollection.Dataset.Tables(0).Columns(1).ColumnName
            .ValueMember = thisCollection.Dataset.Tables(0).Columns(0).ColumnName   ' .ID
            .Margin = New Padding(3)
            .Width = UNRANGED_CONTROL_WIDTH
            .Name = FBRP.Name.ToString
            .Tag = FBRP
            .CheckOnClick = True
            .MultiColumn = True

            Dim g As Graphics = .CreateGraphics
            Dim f As Font = .Font
            Dim columnWidth As Integer = 0
            Dim currentWidth As Integer = 5
            'get column width
            For index = 0 To thisCollection.Dataset.Tables(0).Rows.Count - 1
                currentWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(thisCollection.Dataset.Tables(0).Rows(index)(1)), f).Width)
                If columnWidth < currentWidth Then
                    columnWidth = currentWidth
                End If
            Next
            .ColumnWidth = columnWidth + 20 'padding
            g.Dispose()

        End With
        AddHandler checkList.KeyDown, AddressOf clb_KeyDown
    End Sub

    ''' <summary>
    ''' Same layout for a DataSet. For the activity audit log, the -999 "All Activity Types" row
    ''' from GetLoggableActions appears here as a checkable entry.
    ''' </summary>
    Private Sub AddCheckBoxList(ByVal FBRP As ReportParm, ByVal thisDataSet As DataSet)
        Dim checkList As New CheckedListBox
        Dim FLP As FlowLayoutPanel = AddRowLevelFlowLayoutPanel()

        With FLP
            .Controls.Add(GetLabel(FBRP.Description))
            .Controls.Add(checkList)
        End With

        With checkList
            .Items.Clear()
            .DataSource = thisDataSet.Tables(0)
            .DisplayMember = thisDataSet.Tables(0).Columns(1).ColumnName
            .ValueMember = thisDataSet.Tables(0).Columns(0).ColumnName   ' .ID
            .Margin = New Padding(3)
            .Width = UNRANGED_CONTROL_WIDTH
            .Name = FBRP.Name.ToString
            .Tag = FBRP
            .CheckOnClick = True
            .MultiColumn = True

            Dim g As Graphics = .CreateGraphics
            Dim f As Font = .Font
            Dim columnWidth As Integer = 0
            Dim currentWidth As Integer = 5
            'get column width
            For index = 0 To thisDataSet.Tables(0).Rows.Count - 1
                currentWidth = Convert.ToInt32(g.MeasureString(Convert.ToString(thisDataSet.Tables(0).Rows(index)(1)), f).Width)
                If columnWidth < currentWidth Then
                    columnWidth = currentWidth
                End If
            Next
            .ColumnWidth = columnWidth + 20 'padding
            g.Dispose()

        End With
        AddHandler checkList.KeyDown, AddressOf clb_KeyDown
    End Sub

    ''' <summary>
    ''' Adds a plain check box. SetFilters stores "1" or "0", and LoadFilters checks it only for
    ''' "1".
    ''' </summary>
    Private Sub AddCheckBox(ByVal FBRP As ReportParm)
        Dim cb As New CheckBox
        Dim FLP As FlowLayoutPanel = AddRowLevelFlowLayoutPanel()

        With FLP
            .Controls.Add(GetLabel(FBRP.Description))
            .Controls.Add(cb)
        End With

        With cb
            .Margin = New Padding(3)
            .Width = UNRANGED_CONTROL_WIDTH
            .Name = FBRP.Name.ToString
            .Tag = FBRP
        End With

    End Sub

    ''' <summary>
    ''' Ctrl+A checks every item and Ctrl+Z unchecks every item. ModifierKeys must equal Control
    ''' exactly, so Ctrl+Shift+A does nothing.
    ''' </summary>
    Private Sub clb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim clb As CheckedListBox = CType(sender, CheckedListBox)
        If e.KeyCode = Keys.A And Control.ModifierKeys = Keys.Control Then

            For index As Integer = 0 To clb.Items.Count - 1
                clb.SetItemChecked(index, True)
            Next
        ElseIf e.KeyCode = Keys.Z And Control.ModifierKeys = Keys.Control Then

            For index As Integer = 0 To clb.Items.Count - 1
                clb.SetItemChecked(index, False)
            Next
        End If

    End Sub
#End Region

End Class
