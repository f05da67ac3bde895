' Edits the settings of one scheduled route, showing a different panel for each RouteType:
' SiteOCR, RecordsDeclaration, RecordsDestruction, RecycleBinCleaner, ScheduledWorkflow, and a
' shared panel for the remaining types. The caller fills the public properties first. The Load
' handler picks the panel, resizes the form and copies those properties into that panel's
' controls. btnOK_Click reads the same panel's controls back into the properties, or sets
' DialogResult to None to keep the form open when validation fails. In ScheduledWorkflow mode,
' choosing a project triggers a chain of list bindings: routes, separators, dividers, route
' actions and the field-criteria editor. SetFileFilters and SaveFileFilters move filter values
' between that editor's controls and the FileFilter object, matching them by control name.
' FBBusiness and a non-Nothing ProjectFilterID are needed before Load for the ScheduledWorkflow
' and default panels, because Load calls FBBusiness and reads ProjectFilterID.Count.
Imports Core.Extensions
Imports JalneVan.Filter
Imports JalneVan.UI.Forms
Imports JalneVan.UI.Helper
Imports Core.UI.Extensions

Namespace StencilExtensions
''' <summary>
''' The properties serve as both input and output. Load copies them into controls, and btnOK_Click
''' overwrites only the ones that belong to the current RouteType's panel, so the others keep
''' whatever the caller set.
''' </summary>
Public Class FindForm

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so EmailActive and the email text boxes get a
    ''' string even when the caller never sets ToEmail.
    ''' </summary>
    Dim m_ToEmail As String = String.Empty
    Dim m_EmailActive As Boolean
    Dim m_SendErrorNotification As Boolean
    Dim m_SendFoundCountReport As Boolean
    ''' <summary>
    ''' Load treats 2 as "selected projects" and any other value as "all projects". btnOK_Click
    ''' writes only 1 or 2.
    ''' </summary>
    Dim m_ProjectSelectionType As Integer
    ''' <summary>
    ''' Holds the checked project IDs when ProjectSelectionType is 2. The ScheduledWorkflow and
    ''' default panels use only the first entry, as the single chosen project.
    ''' </summary>
    Dim m_ProjectFilterID As List(Of Integer) = New List(Of Integer)
    Dim m_UserSelectionType As Integer
    Dim m_UserFilterID As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' DeleteDays and DeleteHours are read and written only by the RecycleBinCleaner panel.
    ''' </summary>
    Dim m_DeleteDays As Integer
    Dim m_DeleteHours As Integer
    ''' <summary>
    ''' Defaults to Document, so a new ScheduledWorkflow setting without a stored choice restores
    ''' the "find document" radio button.
    ''' </summary>
    Dim m_TypeSelection As RoutedObjectType = RoutedObjectType.Document
    Dim m_FileFilter As Filter.IFileFilter
    Dim m_RouteAction As FBEnumerations.WorkflowOptions
    Dim m_Route As Route
    Dim m_Separator As Separator
    Dim m_Divider As Divider
    Dim m_Eform As Eform
    Dim m_DoNotRouteAgain As Boolean
    ''' <summary>
    ''' Load clamps this to 1..250 for most route types and puts 250 in the control when it is zero
    ''' or out of range. RecycleBinCleaner keeps any positive value.
    ''' </summary>
    Dim m_NumberOfDocuments As Integer
    Dim m_RouteType As FBEnumerations.RouteType
    Dim lastMousePosition As Point
    ''' <summary>
    ''' Index of the project list item whose tooltip is showing, or -1 for none. The MouseMove
    ''' handler compares against it so the tooltip is rebuilt only when the cursor moves onto a
    ''' different item.
    ''' </summary>
    Dim ttIndex As Integer = -1
    ''' <summary>
    ''' Used to wire projects before their collections are filled, and to look up Route objects by
    ''' ID in BindRoutesCombo, SetRoute and btnOK_Click.
    ''' </summary>
    Dim m_FBBusiness As Business.BaseBusiness
    Dim m_SendProcessedNotification As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property ToEmail As String
        Get
            Return m_ToEmail
        End Get
        Set(ByVal value As String)
            m_ToEmail = value
        End Set
    End Property

    ''' <summary>
    ''' True only when ToEmail passes IsValidEmail and at least one of the three notification flags
    ''' is set. Example: a valid address with all flags False gives False, so Load disables the
    ''' email box. IIf returns Object, which is converted to Boolean here.
    ''' </summary>
    Public ReadOnly Property EmailActive As Boolean
        Get
            Return IIf(JalneVan.Extensions.Text.IsValidEmail(m_ToEmail) AndAlso
                (m_SendFoundCountReport Or m_SendErrorNotification Or m_SendProcessedNotification),
                 True, False)
        End Get
    End Property

    ''' <summary>
    ''' The numeric values 1 and 2 are what m_TypeSelection holds. Load maps them to
    ''' rdFindDocument_FW and rdFindFile_FW, and btnOK_Click maps the radio buttons back.
    ''' </summary>
    Public Enum RoutedObjectType
        Document = 1
        File = 2
    End Enum

    Public Property SendErrorNotification As Boolean
        Get
            Return m_SendErrorNotification
        End Get
        Set(ByVal value As Boolean)
            m_SendErrorNotification = value
        End Set
    End Property

    Public Property SendFoundCountReport As Boolean
        Get
            Return m_SendFoundCountReport
        End Get
        Set(ByVal value As Boolean)
            m_SendFoundCountReport = value
        End Set
    End Property

    Public Property ProjectSelectionType As Integer
        Get
            Return m_ProjectSelectionType
        End Get
        Set(ByVal value As Integer)
            m_ProjectSelectionType = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the list reference, but btnOK_Click usually clears and refills the
    ''' existing list. A caller that kept the list it passed in therefore sees it change.
    ''' </summary>
    Public Property ProjectFilterID As List(Of Integer)
        Get
            Return m_ProjectFilterID
        End Get
        Set(ByVal value As List(Of Integer))
            m_ProjectFilterID = value
        End Set
    End Property

    Public Property UserSelectionType As Integer
        Get
            Return m_UserSelectionType
        End Get
        Set(ByVal value As Integer)
            m_UserSelectionType = value
        End Set
    End Property

    Public Property UserFilterID As List(Of Integer)
        Get
            Return m_UserFilterID
        End Get
        Set(ByVal value As List(Of Integer))
            m_UserFilterID = value
        End Set
    End Property

    Public Property DeleteDays As Integer
        Get
            Return m_DeleteDays
        End Get
        Set(ByVal value As Integer)
            m_DeleteDays = value
        End Set
    End Property

    Public Property DeleteHours As Integer
        Get
            Return m_DeleteHours
        End Get
        Set(ByVal value As Integer)
            m_DeleteHours = value
        End Set
    End Property

    Public Property NumberOfDocuments As Integer
        Get
            Return m_NumberOfDocuments
        End Get
        Set(ByVal value As Integer)
            m_NumberOfDocuments = value
        End Set
    End Property

    Public Property DoNotRouteAgain As Boolean
        Get
            Return m_DoNotRouteAgain
        End Get
        Set(ByVal value As Boolean)
            m_DoNotRouteAgain = value
        End Set
    End Property

    Public Property RouteType As FBEnumerations.RouteType
        Get
            Return m_RouteType
        End Get
        Set(ByVal value As FBEnumerations.RouteType)
            m_RouteType = value
        End Set
    End Property

    Public Property TypeSelection As RoutedObjectType
        Get
            Return m_TypeSelection
        End Get
        Set(ByVal value As RoutedObjectType)
            m_TypeSelection = value
        End Set
    End Property
    ''' <summary>
    ''' SetFileFilters reads criteria through this property, so in ScheduledWorkflow mode it must
    ''' hold a filter before Load restores saved criteria.
    ''' </summary>
    Public Property FileFilter As Filter.FileFilter
        Get
            Return m_FileFilter
        End Get
        Set(value As Filter.FileFilter)
            m_FileFilter = value
        End Set
    End Property

    Public Property FBBusiness As Business.BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(value As Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property
    Public Property RouteAction As FBEnumerations.WorkflowOptions
        Get
            Return m_RouteAction
        End Get
        Set(value As FBEnumerations.WorkflowOptions)
            m_RouteAction = value
        End Set
    End Property
    Public Property Route As Route
        Get
            Return m_Route
        End Get
        Set(value As Route)
            m_Route = value
        End Set
    End Property
    Public Property Separator As Separator
        Get
            Return m_Separator
        End Get
        Set(value As Separator)
            m_Separator = value
        End Set
    End Property
    Public Property Divider As Divider
        Get
            Return m_Divider
        End Get
        Set(value As Divider)
            m_Divider = value
        End Set
    End Property
    Public Property Eform As Eform
        Get
            Return m_Eform
        End Get
        Set(value As Eform)
            m_Eform = value
        End Set
    End Property

    Public Property SendProcessedNotification As Boolean
        Get
            Return m_SendProcessedNotification
        End Get
        Set(ByVal value As Boolean)
            m_SendProcessedNotification = value
        End Set
    End Property

    ''' <summary>
    ''' Attached to all four document-count spin boxes. Load raises their Maximum to 1000000, so the
    ''' control itself accepts larger numbers, and this handler pulls anything above 250 back down
    ''' when focus leaves. Example: typing 400 shows the message and sets the value to 250.
    ''' </summary>
    Private Sub documentCount_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim nud = CType(sender, NumericUpDown)

        ' CType has already thrown if sender is not a NumericUpDown, so this only guards a Nothing
        ' sender.
        If nud Is Nothing Then Return
        If nud.Value > 250 Then
            MessageBox.Show("Number of documents cannot exceed 250.", "Invalid number", MessageBoxButtons.OK)
            nud.Value = 250
        End If
    End Sub

    ''' <summary>
    ''' Chooses one of six panels by m_RouteType, brings it to the front, hides the others and sizes
    ''' the form for it. It then copies the stored properties into that panel's controls. In
    ''' ScheduledWorkflow mode the order of steps matters, because setting combo selections raises
    ''' the handlers that fill the next combo.
    ''' </summary>
    Private Sub TemplateMatchForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' A large Maximum keeps the spin boxes from rejecting stored values. For
        ' RecycleBinCleaner, NumberOfDocuments above 250 is written straight into
        ' nudNumDocs_RBinCleaner, which would throw if the Maximum were lower.
        Dim theMaxValue As Int64 = 1000000
        nudNumDocs.Maximum = theMaxValue
        nudNumDocs_SiteOCR.Maximum = theMaxValue
        nudNumDocs_RBinCleaner.Maximum = theMaxValue
        nudNumDocs_RecordDestruction.Maximum = theMaxValue

        ' Removing before adding keeps exactly one subscription per control even if Load runs more
        ' than once. RemoveHandler does nothing when the handler is not attached.
        RemoveHandler nudNumDocs.Validating, AddressOf documentCount_Validating
        RemoveHandler nudNumDocs_SiteOCR.Validating, AddressOf documentCount_Validating
        RemoveHandler nudNumDocs_RBinCleaner.Validating, AddressOf documentCount_Validating
        RemoveHandler nudNumDocs_RecordDestruction.Validating, AddressOf documentCount_Validating

        AddHandler nudNumDocs.Validating, AddressOf documentCount_Validating
        AddHandler nudNumDocs_SiteOCR.Validating, AddressOf documentCount_Validating
        AddHandler nudNumDocs_RBinCleaner.Validating, AddressOf documentCount_Validating
        AddHandler nudNumDocs_RecordDestruction.Validating, AddressOf documentCount_Validating


        'SiteOCR
        If (m_RouteType = FBEnumerations.RouteType.SiteOCR) Then

            ' The chosen panel is brought to the top of the z-order while the others are hidden.
            ' Its own Visible property is not changed here.
            PanelSiteOCRFind.BringToFront()
            PanelRMFind.Visible = False
            PanelIndexingOCRFind.Visible = False
            PanelRecycleBinCleanerFind.Visible = False
            pnlFindAndWorkflow.Visible = False
            Me.Size = New System.Drawing.Size(400, 550)
            ckbSendErrorNotification_SiteOCR.Checked = SendErrorNotification
            tbEmail_SiteOCR.Text = m_ToEmail
            tbEmail_SiteOCR.Enabled = EmailActive

            ' Example: NumberOfDocuments 0 or 300 puts 250 in the box, and 120 is kept as is.
            If NumberOfDocuments > 0 AndAlso NumberOfDocuments <= 250 Then
                nudNumDocs_SiteOCR.Value = NumberOfDocuments
            Else
                nudNumDocs_SiteOCR.Value = 250
            End If

            ckbSendFoundReport_SiteOCR.Checked = SendFoundCountReport
            ' In the nested loop, each stored ID scans the checked list and stops at its first
            ' matching Project. IDs with no matching item are ignored, and non-Project items are
            ' skipped. The list must already hold its Project items when Load runs, or nothing
            ' gets checked.
            Select Case ProjectSelectionType
                Case 2
                    rbSelectedProjects_SiteOCR.Checked = True
                    If (m_ProjectFilterID IsNot Nothing) Then
                        For Each k_i In m_ProjectFilterID
                            ' With more than 12 items the list switches to several columns. The
                            ' check is repeated for every stored ID but has the same effect each
                            ' time.
                            If clbProjects_SiteOCR.Items.Count > 12 Then clbProjects_SiteOCR.MultiColumn = True
                            For i = 0 To clbProjects_SiteOCR.Items.Count - 1
                                If TypeOf clbProjects_SiteOCR.Items(i) Is Project Then
                                    Dim p As Project = clbProjects_SiteOCR.Items(i)
                                    If p.ProjectID = k_i Then
                                        clbProjects_SiteOCR.SetItemChecked(i, True)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                Case Else
                    rbAllProjects_SiteOCR.Checked = True
            End Select

            'Check if RecordsManagement
        ElseIf (m_RouteType = FBEnumerations.RouteType.RecordsDeclaration) Then


            ' The records declaration panel has no document count, so NumberOfDocuments is not
            ' shown here.
            PanelRMFind.BringToFront()
            PanelSiteOCRFind.Visible = False
            PanelIndexingOCRFind.Visible = False
            PanelRecycleBinCleanerFind.Visible = False
            pnlFindAndWorkflow.Visible = False
            Me.Size = New System.Drawing.Size(400, 465)

            ckbSendErrorNotification_RM.Checked = SendErrorNotification
            tbEmail_RM.Text = m_ToEmail
            tbEmail_RM.Enabled = EmailActive
            Select Case ProjectSelectionType
                Case 2
                    rbSelectedProjects_RM.Checked = True
                    If (m_ProjectFilterID IsNot Nothing) Then
                        For Each k_i In m_ProjectFilterID
                            If clbProjects_RM.Items.Count > 12 Then clbProjects_RM.MultiColumn = True
                            For i = 0 To clbProjects_RM.Items.Count - 1
                                If TypeOf clbProjects_RM.Items(i) Is Project Then
                                    Dim p As Project = clbProjects_RM.Items(i)
                                    If p.ProjectID = k_i Then
                                        clbProjects_RM.SetItemChecked(i, True)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                Case Else
                    rbAllProjects_RM.Checked = True
            End Select

        ElseIf (m_RouteType = FBEnumerations.RouteType.RecordsDestruction) Then

            ' This panel restores only the document count and the error notification; it has no
            ' project list.
            PanelRDestruction.BringToFront()
            PanelRMFind.Visible = False
            PanelSiteOCRFind.Visible = False
            PanelIndexingOCRFind.Visible = False
            PanelRecycleBinCleanerFind.Visible = False
            pnlFindAndWorkflow.Visible = False
            Me.Size = New System.Drawing.Size(296, 250)

            If NumberOfDocuments > 0 AndAlso NumberOfDocuments <= 250 Then
                nudNumDocs_RecordDestruction.Value = NumberOfDocuments
            Else
                nudNumDocs_RecordDestruction.Value = 250
            End If

            ckbSendErrorNotification_RDestruction.Checked = SendErrorNotification

            tbEmail_RDestruction.Text = m_ToEmail
            tbEmail_RDestruction.Enabled = EmailActive

        ElseIf (m_RouteType = FBEnumerations.RouteType.RecycleBinCleaner) Then

            ' Unlike the other panels, the count is checked only for being positive, so 400 is
            ' accepted and stays 400. Zero or a negative value becomes 250.
            PanelRecycleBinCleanerFind.Size = New System.Drawing.Size(861, 450)
            PanelRecycleBinCleanerFind.BringToFront()
            PanelIndexingOCRFind.Visible = False
            PanelSiteOCRFind.Visible = False
            PanelRMFind.Visible = False
            pnlFindAndWorkflow.Visible = False
            Me.Size = New System.Drawing.Size(884, 539)
            tbEmail_RBCleaner.Text = m_ToEmail
            tbEmail_RBCleaner.Enabled = m_EmailActive
            If NumberOfDocuments > 0 Then
                nudNumDocs_RBinCleaner.Value = NumberOfDocuments
            Else
                nudNumDocs_RBinCleaner.Value = 250
            End If
            ckbSendFoundReport_RBCleaner.Checked = SendFoundCountReport
            Select Case ProjectSelectionType
                Case 2
                    rbSelectedProjects_RBCleaner.Checked = True
                    If (m_ProjectFilterID IsNot Nothing) Then
                        For Each k_i In m_ProjectFilterID
                            If clbProjects_RBCleaner.Items.Count > 12 Then clbProjects_RBCleaner.MultiColumn = True
                            For i = 0 To clbProjects_RBCleaner.Items.Count - 1
                                If TypeOf clbProjects_RBCleaner.Items(i) Is Project Then
                                    Dim p As Project = clbProjects_RBCleaner.Items(i)
                                    If p.ProjectID = k_i Then
                                        clbProjects_RBCleaner.SetItemChecked(i, True)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                Case Else
                    rbAllProjects_RBinCleaner.Checked = True
            End Select
            ' Users are restored the same way as projects, matching UserID against each stored ID
            ' in m_UserFilterID.
            Select Case UserSelectionType
                Case 2
                    rbSelectedUsers_RBCleaner.Checked = True
                    If (m_UserFilterID IsNot Nothing) Then
                        For Each k_i In m_UserFilterID
                            If clbUsers_RBCleaner.Items.Count > 12 Then clbUsers_RBCleaner.MultiColumn = True
                            For i = 0 To clbUsers_RBCleaner.Items.Count - 1
                                If TypeOf clbUsers_RBCleaner.Items(i) Is User Then
                                    Dim p As User = clbUsers_RBCleaner.Items(i)
                                    If p.UserID = k_i Then
                                        clbUsers_RBCleaner.SetItemChecked(i, True)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                Case Else
                    rbAllUsers_RBCleaner.Checked = True
            End Select
            ' NumericUpDown throws ArgumentOutOfRangeException if DeleteDays or DeleteHours lies
            ' outside the control's Minimum..Maximum.
            nudDeleteDays.Value = DeleteDays
            nudDeleteHours.Value = DeleteHours

        ElseIf (m_RouteType = FBEnumerations.RouteType.ScheduledWorkflow) Then
            ' Stays Nothing unless a stored project ID matches an item in cmbProject_FW. In that
            ' case the whole restore block below is skipped and only the notification settings are
            ' restored.
            Dim fi As Project = Nothing
            pnlFindAndWorkflow.Size = New Size(1123, 615)

            pnlFindAndWorkflow.BringToFront()
            PanelIndexingOCRFind.Visible = False
            PanelRecycleBinCleanerFind.Visible = False
            PanelSiteOCRFind.Visible = False
            PanelRMFind.Visible = False
            Me.Size = New System.Drawing.Size(1109, 729)
            frmFileFields_FW.ApplyVariables = True
            ' Selecting an item here raises cmbProject_FW_SelectedIndexChanged. That handler binds
            ' the route, separator, divider and route action lists, which SetRoute, SetSeparator,
            ' SetDivider and SetEform need later. With no stored ID, fi stays Nothing, so no saved
            ' settings are restored.
            If ProjectFilterID.Count = 0 Then
                cmbProject_FW.SelectedIndex = 0
            Else
                For Each FBProject As Project In cmbProject_FW.Items
                    If FBProject.ID = ProjectFilterID(0) Then
                        cmbProject_FW.SelectedItem = FBProject
                        fi = FBProject
                        Exit For
                    End If
                Next
            End If
            If Not fi Is Nothing Then
                Try


                    ' The project is wired to FBBusiness before its Fields collection is filled.
                    FBBusiness.WireObject(fi)

                    fi.Fields.Fill()
                    frmFileFields_FW.Visible = True
                    frmFileFields_FW.Dock = DockStyle.Fill
                    frmFileFields_FW.Show()
                    frmFileFields_FW.Fields = fi.Fields
                    frmFileFields_FW.FBObject = fi.Fields
                    ' The selection-changed handler already gave the editor a fresh filter.
                    ' Assigning m_FileFilter here replaces it with the saved criteria, and
                    ' SetFileFilters then pushes those values into the editor's controls.
                    frmFileFields_FW.FileFilter = m_FileFilter
                    SetFileFilters()

                    ' The stored enum value is used directly as a list position, which matches
                    ' only while the list built by BindRouteActionCombo follows the enum order.
                    ' Selecting position 4 raises cmbRouteAction_FW_SelectedIndexChanged, which
                    ' fills cmbEform_FW before SetEform looks for the saved form.
                    cmbRouteAction_FW.SelectedIndex = m_RouteAction

                    SetRoute()
                    ' The separator must be restored before the divider. Changing the separator
                    ' selection raises cmbSeperator_FW_SelectedIndexChanged, which refills
                    ' cmbDivider_FW with only the dividers allowed for that separator.
                    SetSeparator(fi.EnableManualSeparatorEntry)
                    SetDivider(fi.EnableManualDividerEntry)
                    SetEform()

                    ckbNotRouteAgain.Checked = m_DoNotRouteAgain

                    If (m_TypeSelection = RoutedObjectType.Document) Then
                        rdFindDocument_FW.Checked = True
                    ElseIf (m_TypeSelection = RoutedObjectType.File) Then
                        rdFindFile_FW.Checked = True
                    End If
                Catch ex As Exception
                    ' Only the inner exception's message is carried into the new exception.
                    Throw New Exception("Error restoring settings :" & ex.Message)
                End Try
            End If

            ' These three are restored even when no project matched, so notification settings
            ' survive a missing project.
            ckbErrorNotification_FW.Checked = SendErrorNotification
            chkSendProcessedNotification.Checked = SendProcessedNotification
            tbEmail_FW.Text = ToEmail

        Else
            ' Covers every route type not handled above, including AutoOCR and AutoIndex. Only
            ' those two also restore the document count.
            PanelIndexingOCRFind.BringToFront()
            PanelSiteOCRFind.Visible = False
            PanelRMFind.Visible = False
            PanelRecycleBinCleanerFind.Visible = False
            pnlFindAndWorkflow.Visible = False
            Me.Size = New System.Drawing.Size(375, 330)
            ckbSendErrorNotification.Checked = SendErrorNotification
            tbEmail.Text = m_ToEmail
            tbEmail.Enabled = EmailActive

            If (m_RouteType = FBEnumerations.RouteType.AutoOCR) Then
                If NumberOfDocuments > 0 AndAlso NumberOfDocuments <= 250 Then
                    nudNumDocs.Value = NumberOfDocuments
                Else
                    nudNumDocs.Value = 250
                End If
            End If

            If (m_RouteType = FBEnumerations.RouteType.AutoIndex) Then
                If NumberOfDocuments > 0 AndAlso NumberOfDocuments <= 250 Then
                    nudNumDocs.Value = NumberOfDocuments
                Else
                    nudNumDocs.Value = 250
                End If
            End If
            ckbSendFoundReport.Checked = SendFoundCountReport
            ' With no stored project, a 0 placeholder is added to the caller's list during Load,
            ' even if the dialog is later cancelled, and the first project entry is selected.
            If ProjectFilterID.Count = 0 Then
                ProjectFilterID.Add(0)
                cmbProjectFilter.SelectedIndex = 0
            Else
                For Each FBProject As Project In cmbProjectFilter.Items
                    If FBProject.ID = ProjectFilterID(0) Then
                        cmbProjectFilter.SelectedItem = FBProject
                        Exit For
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates and saves the controls of the panel that matches m_RouteType. On a validation
    ''' failure it shows a message, focuses the faulty control and sets DialogResult to None so the
    ''' form does not close. The properties of that branch keep their earlier values, apart from any
    ''' steps taken before the check.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click


        If (m_RouteType = FBEnumerations.RouteType.SiteOCR) Then
            'Determine if they want to send either notification
            If (ckbSendErrorNotification_SiteOCR.Checked Or ckbSendFoundReport_SiteOCR.Checked) Then
                'If so, an email address is required.
                If (JalneVan.Extensions.Text.IsValidEmail(tbEmail_SiteOCR.Text)) Then
                    SendErrorNotification = ckbSendErrorNotification_SiteOCR.Checked
                    ToEmail = tbEmail_SiteOCR.Text
                    SendFoundCountReport = ckbSendFoundReport_SiteOCR.Checked
                    ' The Decimal value passes through string conversion before Integer.Parse. A
                    ' whole-number value such as 120 becomes "120" and then 120.
                    NumberOfDocuments = Integer.Parse(nudNumDocs_SiteOCR.Value)
                    If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                    ProjectFilterID.Clear()
                    If rbSelectedProjects_SiteOCR.Checked = True Then
                        ProjectSelectionType = 2
                        For i = 0 To clbProjects_SiteOCR.Items.Count - 1
                            If clbProjects_SiteOCR.GetItemChecked(i) Then
                                ProjectFilterID.Add(CType(clbProjects_SiteOCR.Items(i), Project).ProjectID)
                            End If
                        Next
                    Else
                        ProjectSelectionType = 1
                    End If
                    ' Choosing "selected projects" without checking any falls back to type 1, so
                    ' an empty selection is stored as "all projects".
                    If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
                Else
                    MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                    tbEmail_SiteOCR.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                ' No notification is wanted, so the settings are saved without checking the
                ' address, and ToEmail takes whatever text is in the box.
                SendErrorNotification = ckbSendErrorNotification_SiteOCR.Checked
                SendFoundCountReport = ckbSendFoundReport_SiteOCR.Checked
                ToEmail = tbEmail_SiteOCR.Text
                NumberOfDocuments = Integer.Parse(nudNumDocs_SiteOCR.Value)
                If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                ProjectFilterID.Clear()
                If rbSelectedProjects_SiteOCR.Checked = True Then
                    ProjectSelectionType = 2
                    For i = 0 To clbProjects_SiteOCR.Items.Count - 1
                        If clbProjects_SiteOCR.GetItemChecked(i) Then
                            ProjectFilterID.Add(CType(clbProjects_SiteOCR.Items(i), Project).ProjectID)
                        End If
                    Next
                Else
                    ProjectSelectionType = 1
                End If
                If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
            End If

        ElseIf (m_RouteType = FBEnumerations.RouteType.RecordsDeclaration) Then
            ' Here only the error notification requires an email address. The project selection is
            ' saved only when the address is valid or the notification is off.
            If (ckbSendErrorNotification_RM.Checked) Then
                'If so, an email address is required.
                If (JalneVan.Extensions.Text.IsValidEmail(tbEmail_RM.Text)) Then
                    SendErrorNotification = ckbSendErrorNotification_RM.Checked
                    ToEmail = tbEmail_RM.Text
                    If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                    ProjectFilterID.Clear()
                    If rbSelectedProjects_RM.Checked = True Then
                        ProjectSelectionType = 2
                        For i = 0 To clbProjects_RM.Items.Count - 1
                            If clbProjects_RM.GetItemChecked(i) Then
                                ProjectFilterID.Add(CType(clbProjects_RM.Items(i), Project).ProjectID)
                            End If
                        Next
                    Else
                        ProjectSelectionType = 1
                    End If
                    If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
                Else
                    MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                    tbEmail_RM.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                SendErrorNotification = ckbSendErrorNotification_RM.Checked
                SendFoundCountReport = ckbSendErrorNotification_RM.Checked
                ToEmail = tbEmail_RM.Text
                If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                ProjectFilterID.Clear()
                If rbSelectedProjects_RM.Checked = True Then
                    ProjectSelectionType = 2
                    For i = 0 To clbProjects_RM.Items.Count - 1
                        If clbProjects_RM.GetItemChecked(i) Then
                            ProjectFilterID.Add(CType(clbProjects_RM.Items(i), Project).ProjectID)
                        End If
                    Next
                Else
                    ProjectSelectionType = 1
                End If
                If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
            End If
        ElseIf (m_RouteType = FBEnumerations.RouteType.RecordsDestruction) Then
            ' The count is saved before the email check, so it is kept even when the address is
            ' rejected. When the notification box is unchecked, SendErrorNotification and ToEmail
            ' keep their previous values.
            NumberOfDocuments = Integer.Parse(nudNumDocs_RecordDestruction.Value)

            If (ckbSendErrorNotification_RDestruction.Checked) Then
                'If so, an email address is required.
                If (JalneVan.Extensions.Text.IsValidEmail(tbEmail_RDestruction.Text)) Then
                    SendErrorNotification = ckbSendErrorNotification_RDestruction.Checked
                    ToEmail = tbEmail_RDestruction.Text

                Else
                    MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                    tbEmail_RDestruction.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        ElseIf m_RouteType = FBEnumerations.RouteType.RecycleBinCleaner Then
            ' The found-count report is the only option on this panel that requires an address.
            ' Counts, delete age, projects and users are all saved only after it passes or is
            ' unchecked.
            If (ckbSendFoundReport_RBCleaner.Checked) Then
                'If so, an email address is required.
                If (JalneVan.Extensions.Text.IsValidEmail(tbEmail_RBCleaner.Text)) Then
                    ToEmail = tbEmail_RBCleaner.Text
                    SendFoundCountReport = ckbSendFoundReport_RBCleaner.Checked
                    NumberOfDocuments = Integer.Parse(nudNumDocs_RBinCleaner.Value)
                    DeleteDays = Integer.Parse(nudDeleteDays.Value)
                    DeleteHours = Integer.Parse(nudDeleteHours.Value)
                    If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                    ProjectFilterID.Clear()
                    If rbSelectedProjects_RBCleaner.Checked = True Then
                        ProjectSelectionType = 2
                        For i = 0 To clbProjects_RBCleaner.Items.Count - 1
                            If clbProjects_RBCleaner.GetItemChecked(i) Then
                                ProjectFilterID.Add(CType(clbProjects_RBCleaner.Items(i), Project).ProjectID)
                            End If
                        Next
                    Else
                        ProjectSelectionType = 1
                    End If
                    If UserFilterID Is Nothing Then UserFilterID = New List(Of Integer)
                    UserFilterID.Clear()
                    If rbSelectedUsers_RBCleaner.Checked = True Then
                        UserSelectionType = 2
                        For i = 0 To clbUsers_RBCleaner.Items.Count - 1
                            If clbUsers_RBCleaner.GetItemChecked(i) Then
                                UserFilterID.Add(CType(clbUsers_RBCleaner.Items(i), User).UserID)
                            End If
                        Next
                    Else
                        UserSelectionType = 1
                    End If
                    ' Each empty "selected" list falls back to type 1 on its own, so projects and
                    ' users can end up with different selection types.
                    If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
                    If UserFilterID.Count = 0 Then UserSelectionType = 1

                Else
                    MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                    tbEmail_RBCleaner.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                SendFoundCountReport = ckbSendFoundReport_RBCleaner.Checked
                ToEmail = tbEmail_RBCleaner.Text
                NumberOfDocuments = Integer.Parse(nudNumDocs_RBinCleaner.Value)
                DeleteDays = Integer.Parse(nudDeleteDays.Value)
                DeleteHours = Integer.Parse(nudDeleteHours.Value)
                If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
                ProjectFilterID.Clear()
                If rbSelectedProjects_RBCleaner.Checked = True Then
                    ProjectSelectionType = 2
                    For i = 0 To clbProjects_RBCleaner.Items.Count - 1
                        If clbProjects_RBCleaner.GetItemChecked(i) Then
                            ProjectFilterID.Add(CType(clbProjects_RBCleaner.Items(i), Project).ProjectID)
                        End If
                    Next
                Else
                    ProjectSelectionType = 1
                End If
                If UserFilterID Is Nothing Then UserFilterID = New List(Of Integer)
                UserFilterID.Clear()
                If rbSelectedUsers_RBCleaner.Checked = True Then
                    UserSelectionType = 2
                    For i = 0 To clbUsers_RBCleaner.Items.Count - 1
                        If clbUsers_RBCleaner.GetItemChecked(i) Then
                            UserFilterID.Add(CType(clbUsers_RBCleaner.Items(i), User).UserID)
                        End If
                    Next
                Else
                    UserSelectionType = 1
                End If
                If ProjectFilterID.Count = 0 Then ProjectSelectionType = 1
                If UserFilterID.Count = 0 Then UserSelectionType = 1
            End If
        ElseIf m_RouteType = FBEnumerations.RouteType.ScheduledWorkflow Then
            ' The checks run in order, and the first failure stops the save. Index 0 of
            ' cmbWFProcess_FW is the blank entry that BindRoutesCombo adds, so it counts as no
            ' process. A route action is required only in file mode, where both the blank position
            ' 0 and no selection (-1) are rejected.
            If cmbProject_FW.SelectedItem Is Nothing Then
                MessageBox.Show("Please select a Project.", "Invalid Project", MessageBoxButtons.OK)
                cmbProject_FW.Focus()
                Me.DialogResult = DialogResult.None
            ElseIf cmbWFProcess_FW.SelectedIndex = 0 Then
                MessageBox.Show("Please select a Process.", "Invalid Process", MessageBoxButtons.OK)
                cmbWFProcess_FW.Focus()
                Me.DialogResult = DialogResult.None
            ElseIf rdFindFile_FW.Checked And ((cmbRouteAction_FW.SelectedIndex = 0) Or (cmbRouteAction_FW.SelectedIndex = -1)) Then
                MessageBox.Show("Please select a Route Action.", "Invalid Route Action", MessageBoxButtons.OK)
                cmbRouteAction_FW.Focus()
                Me.DialogResult = DialogResult.None
            Else
                ' At position 3 a divider is required. With an editable (DropDown) list the typed
                ' text must be non-blank. With a DropDownList an item must be selected. Return
                ' stops the save before anything is written.
                If cmbRouteAction_FW.SelectedIndex = 3 Then 'auto separator selected
                    Dim divider_invalid As Boolean = False
                    If cmbDivider_FW.DropDownStyle = ComboBoxStyle.DropDown And cmbDivider_FW.Text.Trim = "" Then
                        divider_invalid = True
                    ElseIf cmbDivider_FW.DropDownStyle = ComboBoxStyle.DropDownList And cmbDivider_FW.SelectedIndex = -1 Then
                        divider_invalid = True
                    End If
                    If divider_invalid Then
                        MessageBox.Show("Please select a Divider.", "Invalid Divider", MessageBoxButtons.OK)
                        cmbDivider_FW.Focus()
                        Me.DialogResult = DialogResult.None
                        Return
                    End If
                End If

                ' Position 4 of the route action list requires a form, which
                ' cmbRouteAction_FW_SelectedIndexChanged loaded into cmbEform_FW.
                If (cmbEform_FW.SelectedIndex = -1) And (cmbRouteAction_FW.SelectedIndex) = 4 Then
                    MessageBox.Show("Please select a Form.", "Invalid Form", MessageBoxButtons.OK)
                    cmbEform_FW.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                Else
                    'Determine if either notification was checked and verify that an email address has been provided.
                    If (ckbErrorNotification_FW.Checked Or chkSendProcessedNotification.Checked) Then
                        'Verify that a valid email address was provided.
                        If Not JalneVan.Extensions.Text.IsValidEmail(tbEmail_FW.Text) Then
                            MessageBox.Show("Please enter valid E-mail address.", "Invalid E-mail Address", MessageBoxButtons.OK)
                            tbEmail_FW.Focus()
                            Me.DialogResult = DialogResult.None
                            Exit Sub
                        End If
                    End If
                    ' The workflow mode stores exactly one project, the selected one, replacing
                    ' any earlier entries.
                    ProjectFilterID.Clear()
                    ProjectFilterID.Add(CType(cmbProject_FW.SelectedItem, Project).ProjectID)
                    If (rdFindDocument_FW.Checked = True) Then
                        m_TypeSelection = RoutedObjectType.Document
                    ElseIf (rdFindFile_FW.Checked = True) Then
                        m_TypeSelection = RoutedObjectType.File
                    End If
                    ' SaveFileFilters writes into the editor's FileFilter object. That same object
                    ' is then kept as m_FileFilter and given a RangeLength of 1000 plus the
                    ' separator and divider text.
                    SaveFileFilters()
                    m_FileFilter = frmFileFields_FW.FileFilter
                    m_FileFilter.RangeLength = 1000
                    m_FileFilter.Separator = cmbSeperator_FW.Text
                    m_FileFilter.Divider = cmbDivider_FW.Text

                    ' SelectedValue is the Value side of the Description-to-enum dictionary bound
                    ' in BindRouteActionCombo.
                    m_RouteAction = CType(cmbRouteAction_FW.SelectedValue, FBEnumerations.WorkflowOptions)

                    ' The Key of the selected dictionary entry is a RouteID, which may be a
                    ' regular route, a process route or a published revision route.
                    m_Route = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, cmbWFProcess_FW.SelectedValue)

                    ' TryCast yields Nothing when the text was typed rather than picked. If the
                    ' project allows manual separator entry and the text is not empty, a new
                    ' Separator is built from it. SetSeparator later shows that name as text when
                    ' it matches no list item.
                    m_Separator = TryCast(cmbSeperator_FW.SelectedItem, Separator)
                    'This ensures that even if the separator is not found in the list, the user-entered value gets selected.
                    If m_Separator Is Nothing AndAlso CType(cmbProject_FW.SelectedItem, Project).EnableManualSeparatorEntry AndAlso
                           Not String.IsNullOrEmpty(cmbSeperator_FW.Text) Then
                        m_Separator = New Separator(cmbSeperator_FW.Text)
                    End If

                    m_Divider = TryCast(cmbDivider_FW.SelectedItem, Divider)
                    'This ensures that even if the divider is not found in the list, the user-entered value gets selected.
                    If m_Divider Is Nothing AndAlso CType(cmbProject_FW.SelectedItem, Project).EnableManualDividerEntry AndAlso
                        Not String.IsNullOrEmpty(cmbDivider_FW.Text) Then
                        m_Divider = New Divider(cmbDivider_FW.Text)
                    End If

                    ' Nothing when no form is selected. That is allowed for every route action
                    ' except the one at position 4.
                    m_Eform = TryCast(cmbEform_FW.SelectedItem, Eform)
                    m_DoNotRouteAgain = ckbNotRouteAgain.Checked

                    SendErrorNotification = ckbErrorNotification_FW.Checked
                    SendProcessedNotification = chkSendProcessedNotification.Checked
                    ToEmail = tbEmail_FW.Text
                End If
            End If
        Else
            ' These settings are saved before the email check, so they are kept even when the
            ' address is rejected. ToEmail changes only when the address is valid.
            SendErrorNotification = ckbSendErrorNotification.Checked
            SendFoundCountReport = ckbSendFoundReport.Checked
            NumberOfDocuments = Integer.Parse(nudNumDocs.Value)
            If ProjectFilterID Is Nothing Then ProjectFilterID = New List(Of Integer)
            ProjectFilterID.Clear()
            ' Stores the selected project as the only entry. Load added a 0 placeholder when none
            ' was stored and selected the first entry.
            ProjectFilterID.Add(CType(cmbProjectFilter.SelectedItem, Project).ProjectID)
            If (ckbSendErrorNotification.Checked Or ckbSendFoundReport.Checked) Then

                'If so, an email address is required.
                If (JalneVan.Extensions.Text.IsValidEmail(tbEmail.Text)) Then
                    ToEmail = tbEmail.Text
                Else
                    MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                    tbEmail.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by both checkboxes of the default panel. The email box is enabled while either is
    ''' checked.
    ''' </summary>
    Private Sub ckbSendErrorNotification_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSendErrorNotification.CheckedChanged, ckbSendFoundReport.CheckedChanged
        If Not ckbSendErrorNotification.Checked And Not ckbSendFoundReport.Checked Then
            tbEmail.Enabled = False
        Else
            tbEmail.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected project's full text as a tooltip, which helps when the combo is too
    ''' narrow to display it.
    ''' </summary>
    Private Sub cmbProjectFilter_MouseHover(sender As Object, e As EventArgs) Handles cmbProjectFilter.MouseHover
        tipProjectFilter.SetToolTip(cmbProjectFilter, cmbProjectFilter.SelectedItem.ToString)
        tipProjectFilter.Active = True
    End Sub

    Private Sub ckbSendErrorNotification_SiteOCR_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSendErrorNotification_SiteOCR.CheckedChanged, ckbSendFoundReport_SiteOCR.CheckedChanged
        If Not ckbSendErrorNotification_SiteOCR.Checked And Not ckbSendFoundReport_SiteOCR.Checked Then
            tbEmail_SiteOCR.Enabled = False
        Else
            tbEmail_SiteOCR.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons raise this handler. Disabling first and re-enabling only for "selected
    ''' projects" leaves the list disabled in every other state.
    ''' </summary>
    Private Sub rbChanged(sender As Object, e As EventArgs) Handles rbSelectedProjects_SiteOCR.CheckedChanged, rbAllProjects_SiteOCR.CheckedChanged
        clbProjects_SiteOCR.Enabled = False
        If rbSelectedProjects_SiteOCR.Checked Then
            clbProjects_SiteOCR.Enabled = True
        End If
    End Sub

    Private Sub rbChanged_RM(sender As Object, e As EventArgs) Handles rbSelectedProjects_RM.CheckedChanged, rbAllProjects_RM.CheckedChanged
        clbProjects_RM.Enabled = False
        If rbSelectedProjects_RM.Checked Then
            clbProjects_RM.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Only the found-count report uses an address on this panel, so it alone controls the email
    ''' box.
    ''' </summary>
    Private Sub ckbSendFoundReport_RBCleaner_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSendFoundReport_RBCleaner.CheckedChanged
        If ckbSendFoundReport_RBCleaner.Checked Then
            tbEmail_RBCleaner.Enabled = True
        Else
            tbEmail_RBCleaner.Enabled = False
        End If
    End Sub

    Private Sub rbSelectedProjects_RBCleaner_CheckedChanged(sender As Object, e As EventArgs) Handles rbSelectedProjects_RBCleaner.CheckedChanged
        If rbSelectedProjects_RBCleaner.Checked Then
            clbProjects_RBCleaner.Enabled = True
        Else
            clbProjects_RBCleaner.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Choosing "all projects" also unchecks every item. btnOK_Click then saves an empty list with
    ''' type 1, and a later switch to "selected" starts from a clean list.
    ''' </summary>
    Private Sub rbAllProjects_RBinCleaner_CheckedChanged(sender As Object, e As EventArgs) Handles rbAllProjects_RBinCleaner.CheckedChanged
        If rbAllProjects_RBinCleaner.Checked Then
            clbProjects_RBCleaner.Enabled = False
            For i = 0 To clbProjects_RBCleaner.Items.Count - 1
                clbProjects_RBCleaner.SetItemChecked(i, False)
            Next
        Else
            clbProjects_RBCleaner.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the project handler for the user list, unchecking every user when "all users" is
    ''' chosen.
    ''' </summary>
    Private Sub rbAllUsers_RBCleaner_CheckedChanged(sender As Object, e As EventArgs) Handles rbAllUsers_RBCleaner.CheckedChanged
        If rbAllUsers_RBCleaner.Checked Then
            clbUsers_RBCleaner.Enabled = False
            For i = 0 To clbUsers_RBCleaner.Items.Count - 1
                clbUsers_RBCleaner.SetItemChecked(i, False)
            Next
        Else
            clbUsers_RBCleaner.Enabled = True
        End If
    End Sub

    Private Sub rbSelectedUsers_RBCleaner_CheckedChanged(sender As Object, e As EventArgs) Handles rbSelectedUsers_RBCleaner.CheckedChanged
        If rbSelectedUsers_RBCleaner.Checked Then
            clbUsers_RBCleaner.Enabled = True
        Else
            clbUsers_RBCleaner.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+A checks every project. Because "=" binds tighter than And, this tests KeyCode = A and
    ''' ModifierKeys = Control. Ctrl+Shift+A does not match, because ModifierKeys would then also
    ''' include Shift.
    ''' </summary>
    Private Sub clbProjects_RBCleaner_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles clbProjects_RBCleaner.KeyDown
        If (e.KeyCode = Keys.A And Control.ModifierKeys = Keys.Control) Then
            ' CheckOnClick is turned off and the selection cleared while items are checked.
            ' Application.DoEvents then processes queued messages before the selection is cleared
            ' again and CheckOnClick restored.
            clbProjects_RBCleaner.CheckOnClick = False
            clbProjects_RBCleaner.ClearSelected()

            For i = 0 To clbProjects_RBCleaner.Items.Count - 1
                clbProjects_RBCleaner.SetItemChecked(i, True)
            Next

            Application.DoEvents()
            clbProjects_RBCleaner.ClearSelected()
            clbProjects_RBCleaner.CheckOnClick = True
        End If
    End Sub

    ''' <summary>
    ''' Same Ctrl+A behaviour as the project list, applied to the users list.
    ''' </summary>
    Private Sub clbUsers_RBCleaner_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles clbUsers_RBCleaner.KeyDown
        If (e.KeyCode = Keys.A And Control.ModifierKeys = Keys.Control) Then
            clbUsers_RBCleaner.CheckOnClick = False
            clbUsers_RBCleaner.ClearSelected()

            For i = 0 To clbUsers_RBCleaner.Items.Count - 1
                clbUsers_RBCleaner.SetItemChecked(i, True)
            Next

            Application.DoEvents()
            clbUsers_RBCleaner.ClearSelected()
            clbUsers_RBCleaner.CheckOnClick = True
        End If
    End Sub

    ''' <summary>
    ''' Same Ctrl+A behaviour for the SiteOCR project list.
    ''' </summary>
    Private Sub clbProjects_SiteOCR_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles clbProjects_SiteOCR.KeyDown
        If (e.KeyCode = Keys.A And Control.ModifierKeys = Keys.Control) Then
            clbProjects_SiteOCR.CheckOnClick = False
            clbProjects_SiteOCR.ClearSelected()

            For i = 0 To clbProjects_SiteOCR.Items.Count - 1
                clbProjects_SiteOCR.SetItemChecked(i, True)
            Next

            Application.DoEvents()
            clbProjects_SiteOCR.ClearSelected()
            clbProjects_SiteOCR.CheckOnClick = True
        End If
    End Sub

    ''' <summary>
    ''' IndexFromPoint returns -1 when the cursor is not over an item. The tooltip is rebuilt only
    ''' when that index differs from the last one, which avoids flicker while moving within one
    ''' item.
    ''' </summary>
    Private Sub clbProjects_SiteOCR_MouseMove(sender As Object, e As MouseEventArgs) Handles clbProjects_SiteOCR.MouseMove
        If ttIndex <> clbProjects_SiteOCR.IndexFromPoint(clbProjects_SiteOCR.PointToClient(MousePosition)) Then
            ShowToolTip()
        End If
    End Sub

    ''' <summary>
    ''' Stores the new index first, so the next MouseMove compares against it. Switching Active off
    ''' and back on makes the tooltip pick up the new text and title.
    ''' </summary>
    Private Sub ShowToolTip()
        ttIndex = clbProjects_SiteOCR.IndexFromPoint(clbProjects_SiteOCR.PointToClient(MousePosition))
        If ttIndex > -1 Then
            Dim pnt As Point = Me.PointToClient(MousePosition)
            tipProjectFilter.ToolTipTitle = My.Resources.Project_String1
            tipProjectFilter.Active = False
            tipProjectFilter.SetToolTip(clbProjects_SiteOCR, clbProjects_SiteOCR.Items(ttIndex).ToString)
            tipProjectFilter.Active = True
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever a workflow project is chosen, both from the user and from Load. It gives the
    ''' criteria editor the project's fields and a fresh filter for that project: active files,
    ''' range 1 to 1000. It then rebinds every dependent list, so earlier process, separator,
    ''' divider and route action choices are replaced.
    ''' </summary>
    Private Sub cmbProject_FW_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProject_FW.SelectedIndexChanged

        frmFileFields_FW.Visible = True
        frmFileFields_FW.Dock = DockStyle.Fill
        frmFileFields_FW.Show()
        Dim fi As Project = TryCast(cmbProject_FW.SelectedItem, Project)
        If Not fi Is Nothing Then
            Try
                fi.Fields.Fill()
                frmFileFields_FW.Fields = fi.Fields
                Dim fldFilter As New Filter.FileFilter
                fldFilter.ProjectID = fi.ID
                fldFilter.Status = FBEnumerations.FileStatus.Active
                fldFilter.RangeBegin = 1
                fldFilter.RangeLength = 1000
                frmFileFields_FW.FBObject = fi.Fields
                frmFileFields_FW.FileFilter = fldFilter
                BindRoutesCombo(fi)
                ' Projects without separators get an empty, disabled separator list. Data bindings
                ' and items are both cleared so nothing from the previous project remains.
                If fi.EnableSeparators Then
                    cmbSeperator_FW.Enabled = True
                    BindSeparatorCombo(fi)
                Else
                    cmbSeperator_FW.Enabled = False
                    cmbSeperator_FW.DataBindings.Clear()
                    cmbSeperator_FW.Items.Clear()
                End If
                BindDividerCombo(fi)
                BindRouteActionCombo()
            Catch ex As Exception
                Throw New Exception("Cannot load parameters for selected Project : " & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Walks each nested FlowLayoutPanel inside the editor and fills its controls from FileFilter.
    ''' The field number comes from the control name: "FIELDTO3" reads FieldTo(3), and "FIELD3"
    ''' reads Field(3). FIELDTO is tested before FIELD because "FIELDTO3" also contains "FIELD", and
    ''' stripping only "FIELD" would leave "TO3", which CInt cannot convert.
    ''' </summary>
    Private Sub SetFileFilters()
        Me.Cursor = Cursors.WaitCursor
        For Each ctrl As Control In frmFileFields_FW.FlowLayoutPanel1.Controls
            If TypeOf ctrl Is FlowLayoutPanel Then
                Try
                    For Each fbelement As Control In ctrl.Controls
                        If TypeOf fbelement Is TextBox Then
                            Dim txtControl As TextBox = CType(fbelement, TextBox)
                            If txtControl.Name.ToUpper.IndexOf("FIELDTO") >= 0 Then
                                txtControl.Text = FileFilter.FieldTo(CInt(txtControl.Name.ToUpper().Replace("FIELDTO", "")))
                            ElseIf txtControl.Name.ToUpper.IndexOf("FIELD") >= 0 Then
                                txtControl.Text = FileFilter.Field(CInt(txtControl.Name.ToUpper().Replace("FIELD", "")))
                            ElseIf txtControl.Name.ToUpper.Equals("FULL TEXT") Then
                                txtControl.Text = FileFilter.FullText
                            ElseIf txtControl.Name.ToUpper.Equals("FILE NOTES") Then
                                txtControl.Text = FileFilter.FileNotes
                            ElseIf txtControl.Name.ToUpper.Equals("DOCUMENT NOTES") Then
                                txtControl.Text = FileFilter.DocNotes
                            End If
                        ElseIf TypeOf fbelement Is BusinessObjects.ProjectLinkComboBox.CustomComboBox Then
                            Dim cboControl As BusinessObjects.ProjectLinkComboBox.CustomComboBox = CType(fbelement, BusinessObjects.ProjectLinkComboBox.CustomComboBox)
                            Dim keyValue As String = FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", ""))
                            If Not String.IsNullOrWhiteSpace(keyValue) Then keyValue = keyValue.TrimEnd("~")
                            SelectProjectLinkCombo(cboControl, keyValue)
                        ElseIf TypeOf fbelement Is ComboBox Then
                            Dim cboControl As ComboBox = CType(fbelement, ComboBox)
                            ' Setting SelectedValue is tried first. If that throws, the raw value
                            ' is shown as text, which also covers editable combos whose value is
                            ' not in the list.
                            Try
                                cboControl.SelectedValue = FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", ""))
                            Catch ex As Exception
                                cboControl.Text = FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", ""))
                            End Try
                        ElseIf TypeOf fbelement Is DateTimePicker Then
                            Dim dtpControl As DateTimePicker = CType(fbelement, DateTimePicker)
                            If dtpControl.Name.ToUpper.IndexOf("FIELDTO") >= 0 Then
                                ' A value starting with "$$" is passed through
                                ' clsFunctions.EvalDate and then converted to a date. Other
                                ' non-empty values are parsed with CDate, and an empty value
                                ' leaves the picker unchanged.
                                If FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", "")).StartsWith("$$") Then
                                    dtpControl.Value = Convert.ToDateTime(clsFunctions.EvalDate(FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", ""))))
                                Else
                                    If Not String.IsNullOrEmpty(FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", ""))) Then
                                        dtpControl.Value = CDate(FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", "")))
                                    End If
                                End If
                            ElseIf dtpControl.Name.ToUpper.IndexOf("FIELD") >= 0 Then
                                If FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", "")).StartsWith("$$") Then
                                    dtpControl.Value = Convert.ToDateTime(clsFunctions.EvalDate(FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", ""))))
                                Else
                                    If Not String.IsNullOrEmpty(FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", ""))) Then
                                        dtpControl.Value = CDate(FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", "")))
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' One failing control aborts restoring the whole panel, and the message
                    ' carries only the inner error text.
                    Throw New Exception("Error restoring File Search Criteria : " & ex.Message)
                End Try
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The combo's Tag holds the Field that supplies project-link lookups. Without a Tag or a value
    ''' nothing happens. When the key is not among the loaded drop-down items, one file matching the
    ''' key is fetched through GetProjectLinkFiles and added. The combo's own Items are then reduced
    ''' to that single entry so it displays as selected.
    ''' </summary>
    Private Sub SelectProjectLinkCombo(ByRef linkCombo As BusinessObjects.ProjectLinkComboBox.CustomComboBox, ByVal selectedValue As String)
        Dim u = CType(linkCombo.Tag, Viewers.ProjectLinkUtilClass)
        If u Is Nothing Then Return
        Dim fld As Field = u.Fld
        Dim searchValue As String = selectedValue
        If String.IsNullOrWhiteSpace(searchValue) Then Return
        Dim combo = linkCombo
        Try
            ' Looks for an already loaded drop-down item with exactly this key. FirstOrDefault
            ' gives Nothing when there is none.
            Dim dItem As BusinessObjects.ProjectLinkComboBox.DropDownItem = combo.CustomDropDownItems.Cast(Of BusinessObjects.ProjectLinkComboBox.DropDownItem).Where(Function(x) x.KeyValue = searchValue).FirstOrDefault()
            If dItem Is Nothing Then
                Dim projectFiles As FileCollection
                projectFiles = fld.GetProjectLinkFiles(m_FBBusiness, fld.ProjectLinkID, String.Empty, False, 1, 1, searchValue, False)
                If projectFiles IsNot Nothing AndAlso projectFiles.Count > 0 Then
                    dItem = New BusinessObjects.ProjectLinkComboBox.DropDownItem
                    dItem.KeyValue = projectFiles(0).KeyValue
                    dItem.KeyVisualValue = projectFiles(0).GetKeyVisualMaskValue()
                    linkCombo.CustomDropDownItems.Add(dItem)
                    linkCombo.SelectedIndexInList = linkCombo.CustomDropDownItems.Count - 1
                End If
            End If

            If dItem IsNot Nothing Then
                combo.DisplayMember = "KeyVisualValue"
                combo.ValueMember = "KeyValue"
                combo.Items.Clear()
                combo.Items.Add(dItem)
                combo.SelectedIndex = 0
                ' SelectedIndexInList points at the item's position in the full drop-down list,
                ' and falls back to 0 when it cannot be found.
                Dim theList As List(Of BusinessObjects.ProjectLinkComboBox.DropDownItem) = combo.CustomDropDownItems.Cast(Of BusinessObjects.ProjectLinkComboBox.DropDownItem).ToList()
                Dim theInt As Integer = theList.IndexOf(dItem)
                If theInt < 0 Then theInt = 0
                combo.SelectedIndexInList = theInt
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The reverse of SetFileFilters: it writes each editor control's value into
    ''' frmFileFields_FW.FileFilter, using the same name rules and the same FIELDTO-before-FIELD
    ''' order. Each top-level control is handled in its own Try, and the first error is re-thrown
    ''' with the control values saved up to that point kept.
    ''' </summary>
    Private Sub SaveFileFilters()
        For Each ctrl As Control In frmFileFields_FW.FlowLayoutPanel1.Controls
            Try
                If TypeOf ctrl Is FlowLayoutPanel Then
                    For Each fbelement As Control In ctrl.Controls
                        If TypeOf fbelement Is TextBox Then
                            Dim txtControl As TextBox = CType(fbelement, TextBox)

                            If txtControl.Name.ToUpper.IndexOf("FIELDTO") >= 0 Then
                                frmFileFields_FW.FileFilter.FieldTo(CInt(txtControl.Name.ToUpper().Replace("FIELDTO", ""))) = txtControl.Text
                            ElseIf txtControl.Name.ToUpper.IndexOf("FIELD") >= 0 Then
                                frmFileFields_FW.FileFilter.Field(CInt(txtControl.Name.ToUpper().Replace("FIELD", ""))) = txtControl.Text
                            ElseIf txtControl.Name.ToUpper.Equals("FULL TEXT") Then
                                frmFileFields_FW.FileFilter.FullText = txtControl.Text
                            ElseIf txtControl.Name.ToUpper.Equals("FILE NOTES") Then
                                frmFileFields_FW.FileFilter.FileNotes = txtControl.Text
                            ElseIf txtControl.Name.ToUpper.Equals("DOCUMENT NOTES") Then
                                frmFileFields_FW.FileFilter.DocNotes = txtControl.Text
                            End If
                        ElseIf TypeOf fbelement Is BusinessObjects.ProjectLinkComboBox.CustomComboBox Then
                            Dim cboControl As BusinessObjects.ProjectLinkComboBox.CustomComboBox = CType(fbelement, BusinessObjects.ProjectLinkComboBox.CustomComboBox)
                            If cboControl.SelectedItem IsNot Nothing Then
                                Dim dItem As BusinessObjects.ProjectLinkComboBox.DropDownItem = CType(cboControl.SelectedItem, BusinessObjects.ProjectLinkComboBox.DropDownItem)
                                ' The key is stored with a trailing "~", which SetFileFilters
                                ' trims when restoring. No selection stores an empty string.
                                frmFileFields_FW.FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", "")) = dItem.KeyValue & "~"
                            Else
                                frmFileFields_FW.FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", "")) = String.Empty
                            End If
                        ElseIf TypeOf fbelement Is ComboBox Then
                            Dim cboControl As ComboBox = CType(fbelement, ComboBox)

                            Try
                                ' CStr of SelectedValue is tried first, and the combo's text is
                                ' used if the conversion throws.
                                frmFileFields_FW.FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", "")) = CStr(cboControl.SelectedValue)
                            Catch ex As Exception
                                frmFileFields_FW.FileFilter.Field(cboControl.Name.ToUpper().Replace("FIELD", "")) = cboControl.Text
                            End Try
                        ElseIf TypeOf fbelement Is DateTimePicker Then
                            Dim dtpControl As DateTimePicker = CType(fbelement, DateTimePicker)
                            ' Only a checked picker contributes a date. An unchecked one clears
                            ' the matching Field or FieldTo value.
                            If dtpControl.Checked Then
                                If (dtpControl.Name.ToUpper.IndexOf("FIELDTO") >= 0) Then
                                    ' A string Tag starting with "$$" holds two parts separated by
                                    ' "|": the "from" picker stores part 0 and the "to" picker
                                    ' part 1. Example: Tag "$$A|$$B" stores "$$A" in Field and
                                    ' "$$B" in FieldTo.
                                    If dtpControl.Tag IsNot Nothing AndAlso Not TypeOf dtpControl.Tag Is Field AndAlso dtpControl.Tag.ToString.StartsWith("$$") Then
                                        Dim dateVals = dtpControl.Tag.ToString.Split("|")
                                        frmFileFields_FW.FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", "")) = dateVals(1)
                                    ElseIf TypeOf dtpControl.Tag Is Field Then
                                        Dim s As String = frmFileFields_FW.FileFilter.FieldTo(CInt(dtpControl.Name.ToUpper().Replace("FIELDTO", "")))
                                        If s.StartsWith("$$") Then
                                            frmFileFields_FW.FileFilter.FieldTo(dtpControl.Name.ToUpper().Replace("FIELDTO", "")) = s
                                        Else
                                            frmFileFields_FW.FileFilter.FieldTo(CInt(dtpControl.Name.ToUpper().Replace("FIELDTO", ""))) = CStr(dtpControl.Value)
                                        End If
                                    End If
                                ElseIf (dtpControl.Name.ToUpper.IndexOf("FIELD") >= 0) Then
                                    If dtpControl.Tag IsNot Nothing AndAlso Not TypeOf dtpControl.Tag Is Field AndAlso dtpControl.Tag.ToString.StartsWith("$$") Then
                                        Dim dateVals = dtpControl.Tag.ToString.Split("|")
                                        frmFileFields_FW.FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", "")) = dateVals(0)
                                    ElseIf TypeOf dtpControl.Tag Is Field Then
                                        Dim s As String = frmFileFields_FW.FileFilter.Field(CInt(dtpControl.Name.ToUpper().Replace("FIELD", "")))
                                        If s.StartsWith("$$") Then
                                            frmFileFields_FW.FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", "")) = s
                                        Else
                                            frmFileFields_FW.FileFilter.Field(CInt(dtpControl.Name.ToUpper().Replace("FIELD", ""))) = CStr(dtpControl.Value)
                                        End If
                                    End If
                                End If
                            Else
                                If (dtpControl.Name.ToUpper.IndexOf("FIELDTO") >= 0) Then
                                    frmFileFields_FW.FileFilter.FieldTo(CInt(dtpControl.Name.ToUpper().Replace("FIELDTO", ""))) = String.Empty
                                ElseIf (dtpControl.Name.ToUpper.IndexOf("FIELD") >= 0) Then
                                    frmFileFields_FW.FileFilter.Field(dtpControl.Name.ToUpper().Replace("FIELD", "")) = String.Empty
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception("Error saving File Search Criteria : " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Builds a RouteID-to-name dictionary with a blank entry under key 0 first, which btnOK_Click
    ''' treats as no choice. Regular routes come next, sorted by Name, then process routes sorted by
    ''' DisplayName, each followed by its published, non-hidden revision routes prefixed with "---".
    ''' Dictionary.Add throws if any RouteID appears twice. For ProjectID 0 the combo is not rebound
    ''' and keeps its previous source.
    ''' </summary>
    Private Sub BindRoutesCombo(ByVal FBProject As Project)
        cmbWFProcess_FW.DataBindings.Clear()
        Dim ds As New Dictionary(Of Integer, String)
        ds.Add(0, "")
        If FBProject.ProjectID <> 0 Then
            FBProject.Routes.Filter.Type = FBEnumerations.RouteType.Regular
            FBProject.Routes.Filter.Sort = "Name"
            FBProject.Routes.Fill()

            For Each FBRoute As Route In FBProject.Routes
                ds.Add(FBRoute.RouteID, FBRoute.Name)
            Next

            FBProject.Routes.Filter.Type = FBEnumerations.RouteType.Process
            FBProject.Routes.Filter.Sort = "DisplayName"
            FBProject.Routes.Fill()

            For Each FBRoute As Route In FBProject.Routes
                ds.Add(FBRoute.RouteID, FBRoute.Name)
                ' The revisions are loaded with LoadDiagram set to False.
                FBRoute.Revisions.Filter.LoadDiagram = False
                FBRoute.Revisions.Fill()
                Dim countOfTopRouteModel As Integer = 0
                For Each rev As ProcessRouteRevision In FBRoute.Revisions
                    If rev.PublishedRouteID <> 0 Then
                        Dim published As Route = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, rev.PublishedRouteID)
                        If Not published.Hidden Then
                            ds.Add(published.RouteID, "---" & published.Name)
                        End If
                    Else
                        ' Counts revisions that have no published route and are not marked
                        ' published. Example: a process route with two revisions, both
                        ' unpublished, reaches a count of 2, equal to Revisions.Count, and is
                        ' removed below. Any published revision routes added for it stay in the
                        ' list.
                        If Not rev.Published Then countOfTopRouteModel += 1
                    End If
                Next
                'We do not want to put the Process Route itself into the list of values if all of its revisions are not
                'published because technically there is nothing to Run until at least one revision has been published.  So...
                If countOfTopRouteModel = FBRoute.Revisions.Count Then
                    ds.Remove(FBRoute.RouteID)
                End If
            Next

            cmbWFProcess_FW.DisplayMember = "Value"
            cmbWFProcess_FW.ValueMember = "Key"
            cmbWFProcess_FW.DataSource = New BindingSource(ds, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Fills the separator list with Separator objects, so SelectedItem can be cast back in
    ''' btnOK_Click. Manual entry switches to DropDown so text can be typed, and DropDownList
    ''' otherwise.
    ''' </summary>
    Private Sub BindSeparatorCombo(ByVal FBProject As Project)

        If FBProject IsNot Nothing Then
            FBBusiness.WireObject(FBProject)
            FBProject.Separators.Fill()

            cmbSeperator_FW.Items.Clear()
            For Each sep As Separator In FBProject.Separators
                cmbSeperator_FW.Items.Add(sep)
            Next

            cmbSeperator_FW.DisplayMember = "Name"
            cmbSeperator_FW.ValueMember = "SeparatorID"
        End If
        If FBProject.EnableManualSeparatorEntry Then
            cmbSeperator_FW.DropDownStyle = ComboBoxStyle.DropDown
        Else
            cmbSeperator_FW.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub

    ''' <summary>
    ''' Keys are the Description attribute texts and values are the enum members. Members without a
    ''' Description are skipped, and a repeated description would make Add throw. The list follows
    ''' GetValues order, sorted by underlying value, which is what the position checks for 3 and 4
    ''' elsewhere in this form rely on.
    ''' </summary>
    Private Sub BindRouteActionCombo()

        cmbRouteAction_FW.DataBindings.Clear()
        Dim ds As New Dictionary(Of String, Integer)
        For Each action As FBEnumerations.WorkflowOptions In [Enum].GetValues(GetType(FBEnumerations.WorkflowOptions))
            Dim fi As Reflection.FieldInfo = GetType(FBEnumerations.WorkflowOptions).GetField(action.ToString)
            Dim ca As ComponentModel.DescriptionAttribute = Attribute.GetCustomAttribute(fi, GetType(ComponentModel.DescriptionAttribute))
            If ca IsNot Nothing Then
                ds.Add(ca.Description, action)
            End If
        Next
        cmbRouteAction_FW.DisplayMember = "Key"
        cmbRouteAction_FW.ValueMember = "Value"
        cmbRouteAction_FW.DataSource = New BindingSource(ds, Nothing)

    End Sub

    ''' <summary>
    ''' Loads every divider of the project. cmbSeperator_FW_SelectedIndexChanged later narrows this
    ''' list to the current separator.
    ''' </summary>
    Private Sub BindDividerCombo(ByVal FBProject As Project)
        If FBProject IsNot Nothing Then
            FBBusiness.WireObject(FBProject)
            FBProject.Dividers.Fill()

            cmbDivider_FW.Items.Clear()
            For Each Div As Divider In FBProject.Dividers
                cmbDivider_FW.Items.Add(Div)
            Next

            cmbDivider_FW.DisplayMember = "Name"
            cmbDivider_FW.ValueMember = "DividerID"
        End If
        If FBProject.EnableManualDividerEntry Then
            cmbDivider_FW.DropDownStyle = ComboBoxStyle.DropDown
        Else
            cmbDivider_FW.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub

    ''' <summary>
    ''' Each list entry is a KeyValuePair. A Route is fetched for every key, including the blank 0
    ''' entry, until one has the saved RouteID, so the number of lookups grows with the entries
    ''' before the match.
    ''' </summary>
    Private Sub SetRoute()
        If m_Route Is Nothing Then
            cmbWFProcess_FW.SelectedIndex = -1
        Else
            For Each item In cmbWFProcess_FW.Items
                Dim Display As KeyValuePair(Of Integer, String) = CType(item, KeyValuePair(Of Integer, String))
                Dim fbRoute As Route = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, Display.Key), Route)
                If fbRoute.RouteID = m_Route.RouteID Then
                    cmbWFProcess_FW.SelectedItem = Display
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the saved separator by SeparatorID. When it is not in the list and manual entry is
    ''' allowed, its Name is shown as typed text, matching how btnOK_Click builds a Separator from
    ''' typed text.
    ''' </summary>
    Private Sub SetSeparator(ByVal EnableManualSepEntry As Boolean)
        If m_Separator Is Nothing Then
            cmbSeperator_FW.SelectedIndex = -1
        Else
            For Each item In cmbSeperator_FW.Items
                Dim d As Separator = CType(item, Separator)
                If d.SeparatorID = m_Separator.SeparatorID Then
                    cmbSeperator_FW.SelectedItem = d
                    Exit For
                End If
            Next
            If cmbSeperator_FW.SelectedItem Is Nothing AndAlso EnableManualSepEntry Then
                cmbSeperator_FW.Text = m_Separator.Name
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same rule as SetSeparator, matching by DividerID and falling back to the divider's Name as
    ''' typed text.
    ''' </summary>
    Private Sub SetDivider(ByVal EnableManualDivEntry As Boolean)
        If m_Divider Is Nothing Then
            cmbDivider_FW.SelectedIndex = -1
        Else
            For Each item In cmbDivider_FW.Items
                Dim d As Divider = CType(item, Divider)
                If d.DividerID = m_Divider.DividerID Then
                    cmbDivider_FW.SelectedItem = d
                    Exit For
                End If
            Next
            If cmbDivider_FW.SelectedItem Is Nothing AndAlso EnableManualDivEntry Then
                cmbDivider_FW.Text = m_Divider.Name
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the GenEformAndRoute action uses a form. The list is matched by EformID, and no saved
    ''' form leaves nothing selected.
    ''' </summary>
    Private Sub SetEform()
        If m_RouteAction = FBEnumerations.WorkflowOptions.GenEformAndRoute Then
            If m_Eform Is Nothing Then
                cmbEform_FW.SelectedIndex = -1
            Else
                For Each item In cmbEform_FW.Items
                    Dim d As Eform = CType(item, Eform)
                    If d.EformID = m_Eform.EformID Then
                        cmbEform_FW.SelectedItem = d
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' File mode shows the route action selector and relabels the criteria text. Leaving file mode
    ''' clears the route action selection to -1, which also raises its SelectedIndexChanged handler
    ''' and hides the form panel.
    ''' </summary>
    Private Sub rdFindFile_FW_CheckedChanged(sender As Object, e As EventArgs) Handles rdFindFile_FW.CheckedChanged

        If rdFindFile_FW.Checked Then

            lblRouteAction.Visible = True
            cmbRouteAction_FW.Visible = True
            lblTop.Text = "Find files with the following criteria:"
            lblMiddle.Text = "And file has a document in:"
            lblBottom.Text = "Select the Workflow and Route Action to perform for the file that is found using the Find File" & Environment.NewLine & "search criteria above:"
        Else
            cmbRouteAction_FW.SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Document mode hides the route action selector and the form panel, since a route action is
    ''' required only for files.
    ''' </summary>
    Private Sub rdFindDocument_FW_CheckedChanged(sender As Object, e As EventArgs) Handles rdFindDocument_FW.CheckedChanged
        If rdFindDocument_FW.Checked Then
            pnlEform.Visible = False
            lblRouteAction.Visible = False
            cmbRouteAction_FW.Visible = False
            lblTop.Text = "Find Documents in a File with the following criteria:"
            lblMiddle.Text = "And document is in:"
            lblBottom.Text = "Select the Workflow for the document that is found using the Find Document search" & Environment.NewLine & "criteria above:"
        End If
    End Sub
    ''' <summary>
    ''' Keeps only the dividers that have a blank Separator or whose Separator matches the current
    ''' separator text, ignoring case and surrounding spaces. Example: separator text "Invoice"
    ''' keeps dividers with Separator "" or "INVOICE". It uses the project's Dividers collection as
    ''' already filled by BindDividerCombo.
    ''' </summary>
    Private Sub cmbSeperator_FW_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSeperator_FW.SelectedIndexChanged
        Dim FBProject As Project = TryCast(cmbProject_FW.SelectedItem, Project)
        If FBProject IsNot Nothing Then

            Dim tempDividers As DividerCollection = New DividerCollection
            For Each fbDivider As Divider In FBProject.Dividers
                If fbDivider.Separator.Trim = "" OrElse (fbDivider.Separator.Trim.ToUpper = cmbSeperator_FW.Text.Trim.ToUpper) Then
                    tempDividers.Add(fbDivider)
                End If
            Next

            FBBusiness.WireObject(FBProject)
            cmbDivider_FW.Items.Clear()
            For Each Div As Divider In tempDividers
                cmbDivider_FW.Items.Add(Div)
            Next

            cmbDivider_FW.DisplayMember = "Name"
            cmbDivider_FW.ValueMember = "DividerID"

        End If

    End Sub
    ''' <summary>
    ''' Position 4 of the route action list loads the project's non-hidden forms into cmbEform_FW
    ''' and shows the form panel. Any other position hides the panel.
    ''' </summary>
    Private Sub cmbRouteAction_FW_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRouteAction_FW.SelectedIndexChanged
        If cmbRouteAction_FW.SelectedIndex = 4 Then
            Dim FBProject As Project = TryCast(cmbProject_FW.SelectedItem, Project)
            If Not FBProject Is Nothing Then
                pnlEform.Visible = True
                cmbEform_FW.Items.Clear()
                FBProject.Eforms.Filter = New JalneVan.Filter.EformFilter()
                FBProject.Eforms.Filter.Hidden = FBEnumerations.TriState.False
                FBProject.Eforms.Fill()
                For Each fbEform As Eform In FBProject.Eforms
                    cmbEform_FW.Items.Add(fbEform)
                Next
                cmbEform_FW.DisplayMember = "Name"
                cmbEform_FW.ValueMember = "EformID"
            End If
        Else
            pnlEform.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Either workflow notification enables the address box. When both are off, the box is cleared
    ''' as well as disabled, so an old address is not saved.
    ''' </summary>
    Private Sub ckbErrorNotification_FW_CheckedChanged(sender As Object, e As EventArgs) Handles ckbErrorNotification_FW.CheckedChanged
        If ckbErrorNotification_FW.Checked Or chkSendProcessedNotification.Checked Then
            tbEmail_FW.Enabled = True
        Else
            tbEmail_FW.Clear()
            tbEmail_FW.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the error notification handler, raised from the other checkbox.
    ''' </summary>
    Private Sub chkSendProcessedNotification_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendProcessedNotification.CheckedChanged
        If chkSendProcessedNotification.Checked Or ckbErrorNotification_FW.Checked Then
            tbEmail_FW.Enabled = True
        Else
            tbEmail_FW.Clear()
            tbEmail_FW.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The records declaration address box follows only its error notification, and is cleared when
    ''' that is turned off.
    ''' </summary>
    Private Sub chkSendProcessedNotification_CheckedChanged_RM(sender As Object, e As EventArgs) Handles ckbSendErrorNotification_RM.CheckedChanged
        If ckbSendErrorNotification_RM.Checked Then
            tbEmail_RM.Enabled = True
        Else
            tbEmail_RM.Clear()
            tbEmail_RM.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the records destruction panel's address box.
    ''' </summary>
    Private Sub chkSendProcessedNotification_CheckedChanged_RDestruction(sender As Object, e As EventArgs) Handles ckbSendErrorNotification_RDestruction.CheckedChanged
        If ckbSendErrorNotification_RDestruction.Checked Then
            tbEmail_RDestruction.Enabled = True
        Else
            tbEmail_RDestruction.Clear()
            tbEmail_RDestruction.Enabled = False
        End If
    End Sub


End Class
End Namespace
