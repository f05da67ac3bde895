' Edits one routing step in a Windows Forms editor. InitData loads the step, its route, its
' project and the user lists into the tabs. GetProperties refreshes the task, checklist and
' reminder lists. FBObjectUpdate validates the form and writes the step type, users and routing
' rules back to the step. Most handlers change the shared m_RouteStep in place, flagging removed
' tasks and checklist items DeleteDbStore and swapping order fields to reorder them. Routing rules
' and the value-check and value-range settings are kept as ExtendedProperty rows keyed by FBARR_
' strings, and the rule list is serialized to XML split across numbered rows.
Imports JalneVan.DiagramDesigner
Imports CyreRa
Imports System.Xml
Imports System.Text
Imports System.IO
Imports JalneVan.Interfaces
Imports JalneVan.Conditions
Imports JalneVan.Actions

Namespace UI.Forms
Public Class StandardStep
    Inherits BaseControl
    ''' <summary>
    ''' The step being edited. InitData sets it from m_FBObject, or to a new RouteStep when none was
    ''' supplied, and every handler below reads or changes this same object.
    ''' </summary>
    Private m_RouteStep As JalneVan.RouteStep
#Region "Private Variables"
    ''' <summary>
    ''' Codes stored in KeyGroup10 of the FBARR_SSVCInfo row. XpInfoSet matches member names against
    ''' "F" plus a field number or against option text with spaces removed, so renaming a member
    ''' breaks that lookup. XpInfoGet maps codes 21 to 27 back to option text equal to the
    ''' descriptions.
    ''' </summary>
    Private Enum SSValueCheckCompareObject As Integer
        <ComponentModel.Description("F1")> F1 = 1
        <ComponentModel.Description("F2")> F2 = 2
        <ComponentModel.Description("F3")> F3 = 3
        <ComponentModel.Description("F4")> F4 = 4
        <ComponentModel.Description("F5")> F5 = 5
        <ComponentModel.Description("F6")> F6 = 6
        <ComponentModel.Description("F7")> F7 = 7
        <ComponentModel.Description("F8")> F8 = 8
        <ComponentModel.Description("F9")> F9 = 9
        <ComponentModel.Description("F10")> F10 = 10
        <ComponentModel.Description("F11")> F11 = 11
        <ComponentModel.Description("F12")> F12 = 12
        <ComponentModel.Description("F13")> F13 = 13
        <ComponentModel.Description("F14")> F14 = 14
        <ComponentModel.Description("F15")> F15 = 15
        <ComponentModel.Description("F16")> F16 = 16
        <ComponentModel.Description("F17")> F17 = 17
        <ComponentModel.Description("F18")> F18 = 18
        <ComponentModel.Description("F19")> F19 = 19
        <ComponentModel.Description("F20")> F20 = 20
        <ComponentModel.Description("File Notes")> FileNotes = 21
        <ComponentModel.Description("Document Separator")> DocumentSeparator = 22
        <ComponentModel.Description("Document Divider")> DocumentDivider = 23
        <ComponentModel.Description("Document Name")> DocumentName = 24
        <ComponentModel.Description("Document Notes")> DocumentNotes = 25
        <ComponentModel.Description("Routed Item Comment")> RoutedItemComment = 26
        <ComponentModel.Description("Scripted")> Scripted = 27
    End Enum

    Private _ChildRouteTypeList As ArrayList = Nothing
    Private _RejectStepTypeList As ArrayList = Nothing
    ''' <summary>
    ''' Looked up in InitData from the step's RouteID and the route's ProjectID, then used by the
    ''' user queries, the group binding and the rules context.
    ''' </summary>
    Private _FBProject As JalneVan.Project = Nothing
    Private _FBRoute As JalneVan.Route = Nothing
    ''' <summary>
    ''' Diagram connections handed to the reminder editor; set from outside through the Connections
    ''' property.
    ''' </summary>
    Private _Connections As List(Of DiagramDesigner.Connection)
    ''' <summary>
    ''' _ShowMulti chooses which user combo AssignToUser fills and whether the -6 entry is added to
    ''' the multi-user source.
    ''' </summary>
    Private _ShowSingle As Boolean = False
    Private _ShowMulti As Boolean = False
    ''' <summary>
    ''' Rule context shared with RoutingRules1 and CustomEmail1; InitData fills in its business,
    ''' project, route and step.
    ''' </summary>
    Private _context As RoutingRuleContext = Nothing
#End Region

#Region "Public Sub & Functions"
    ''' <summary>
    ''' Default layout: the advanced routing rules tab and the multiple-assign tab are removed, and
    ''' each Tabs helper also removes the anonymous tab, leaving the single-user assign tab.
    ''' </summary>
    Public Sub New(context As RoutingRuleContext)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _context = context

        TabsShowLegacy()
        TabsShowSingle()

        ' Reading Handle makes the tab control create its window handle now if it has none yet;
        ' the value itself is not used.
        Dim handle As IntPtr = Me.TabControl1.Handle

    End Sub
    ''' <summary>
    ''' Each flag removes tabs. Without showRoutingRules the advanced rules tab goes, showSingle
    ''' drops the multi-user tab, and showMulti drops the assign-to-user tab. Each Tabs call also
    ''' removes the anonymous tab, and the flags are kept for AssignToUser and the user source
    ''' handlers.
    ''' </summary>
    Public Sub New(context As RoutingRuleContext, showSingle As Boolean, showMulti As Boolean, showRoutingRules As Boolean)
        InitializeComponent()
        _ShowMulti = showMulti
        _ShowSingle = showSingle
        _context = context

        If Not showRoutingRules Then
            TabsShowLegacy()
        End If
        If (showSingle) Then
            TabsShowSingle()
        End If
        If (showMulti) Then
            TabsShowMulti()
        End If

        Dim handle As IntPtr = Me.TabControl1.Handle
    End Sub
#End Region

    ''' <summary>
    ''' Validates the form, then copies it into m_RouteStep. It returns Cancel at the first failed
    ''' check: an empty name, no default user on a Standard step, no assign term on the Assignable
    ''' Step screen, or a comma in a checked custom email item. Failures later in the multi-user and
    ''' rule-saving parts are caught and reported, but the method still returns OK.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As DialogResult
        Dim frmCurrent As Control

        If Me.StepName.Text.Trim.Length = 0 Then
            frmCurrent = Me.StepName
            HandleError(frmCurrent, My.Resources.Route_Step_String1)
            Return DialogResult.Cancel
        Else
            ' Clears an earlier name error so a corrected field no longer shows the icon.
            Me.ErrorProvider1.SetError(Me.StepName, String.Empty)
            If Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.Standard AndAlso Me.cmbNameUser.SelectedItem Is Nothing Then
                frmCurrent = Me.cmbNameUser
                HandleError(frmCurrent, My.Resources.Route_Step_String2)
                Return DialogResult.Cancel
            End If
            'This should only validate the Assignable Step Task Editor. This validation also created an issue with the Route Step Teamplate Editor
            If m_CaptionTitle = "Assignable Step" Then
                If TermUC_StandardStep_AssignUser.Term Is Nothing Then
                    frmCurrent = Me.TermUC_StandardStep_AssignUser
                    HandleError(frmCurrent, My.Resources.Route_Step_String3)
                    Return DialogResult.Cancel
                End If
            End If

            Try
                With Me.m_RouteStep
                    '' As a result of the pivot to using text instead of rdiobutton for WRM actions, 
                    '' there is an issue with the LoadProperties with Workflow Actions in that the destination steps
                    '' do not pick up on the 'changes' to the WRM. This is a bandaid fix to blow away the WRM whenever
                    '' the step gets updated. The problem with this is that anyone that has tasks, checklist items on
                    '' WRM will have to reset the value since if will be blown away when the step is updated.

                    .RouteStepTasks.Clean()
                    .Checklist.Items.Clean()
                    ' The LIFO radio button maps to sort order 1; anything else maps to 0.
                    If rdbLIFO.Checked Then
                        Me.m_RouteStep.QueueItemsSortOrder = 1
                    Else
                        Me.m_RouteStep.QueueItemsSortOrder = 0
                    End If

                    ' The combo text decides the step type. MULTI-ALL and MULTI-LOAD map to their
                    ' own types, and every other text maps to Standard. An exception here, such as
                    ' no selection, is ignored and StepType keeps its old value.
                    Try
                        If cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-ALL") Then
                            Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiAll
                        ElseIf cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-LOAD") Then
                            Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad
                        Else
                            Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.Standard
                        End If
                    Catch
                    End Try

                    MyBase.FBObjectUpdate()


                    'added 11-23-09 - trap comma in custom email
                    For Each l As ListViewItem In CustomEmail1.lstIncludedItems.CheckedItems
                        If l.Text.Contains(",") Then
                            MessageBox.Show("Selected item(s) contain invalid character (,)", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return DialogResult.Cancel
                        End If
                    Next
                    CustomEmail1.SaveSettings(Me.m_RouteStep)

                End With
            Catch ex As Exception
                FBFunctions.HandleError(My.Resources.Route_Step_String3)
            End Try

            ' init new groups and users list
            If (Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiAll Or Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad) Then
                Try
                    Dim obj As Object = Me.TermUC_StandardStep_AssignUser.Term.Evaluate(Nothing)
                    If obj IsNot Nothing Then

                        If TypeOf obj Is JalneVan.Group Then
                            Me.m_RouteStep.Groups.Add(obj)

                        ElseIf TypeOf obj Is JalneVan.User Then
                            Me.m_RouteStep.Users.Add(obj)
                        End If

                    End If
                Catch
                End Try
            End If

            ' Runs for every step type, after Groups and Users may have changed.
            Me.m_RouteStep.UpdateUserList()


            ' save routing rules
            If Me.RoutingRules1.Rules IsNot Nothing AndAlso Me.RoutingRules1.Rules.Count > 0 Then
                Try
                    Dim xpString As String
                    Dim ParentXP As ExtendedProperty = Nothing
                    '1.  Check existing ExtendedProperties and Delete DbStores
                    If Me.m_RouteStep.ExtendedProperties.Count > 0 Then
                        For Each xp As ExtendedProperty In Me.m_RouteStep.ExtendedProperties
                            If xp.PropertyKey = "FBARR_XML" Then
                                xp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteDbStore
                            End If
                        Next
                        Me.m_RouteStep.ExtendedProperties.Clean()
                    End If
                    '2.  Save routing rules
                    If Me.RoutingRules1.Rules IsNot Nothing AndAlso Me.RoutingRules1.Rules.Count > 0 Then

                        'Make sure the Rules are properly ordered (for the Rule tab deal with VI)
                        Me.RoutingRules1.Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))

                        ' The XML is split into rows. While more than 2000 characters remain, a
                        ' 1500-character chunk is stored, and the remainder goes in a last row.
                        ' For example, 3200 characters give a 1500-character row 00000001 and a
                        ' 1700-character row 00000002.
                        xpString = FBFunctions.SerializeToString(Me.RoutingRules1.Rules)

                        ' i numbers the chunks from 1. KeyGroup1 is i left-padded with zeros to
                        ' eight characters for values below 10,000,000, so InitData's text sort on
                        ' KeyGroup1 rejoins the chunks in order (00000002 before 00000010).
                        Dim i As Integer = 1
                        Do While xpString.Length > 2000
                            ParentXP = Me.m_RouteStep.ExtendedProperties.AddNew
                            If i < 10 Then
                                ParentXP.KeyGroup1 = String.Format("0000000{0}", i)
                            ElseIf i < 100 Then
                                ParentXP.KeyGroup1 = String.Format("000000{0}", i)
                            ElseIf i < 1000 Then
                                ParentXP.KeyGroup1 = String.Format("00000{0}", i)
                            ElseIf i < 10000 Then
                                ParentXP.KeyGroup1 = String.Format("0000{0}", i)
                            ElseIf i < 100000 Then
                                ParentXP.KeyGroup1 = String.Format("000{0}", i)
                            ElseIf i < 1000000 Then
                                ParentXP.KeyGroup1 = String.Format("00{0}", i)
                            Else
                                ParentXP.KeyGroup1 = String.Format("0{0}", i)
                            End If
                            ' All chunks share the FBARR_XML key; only KeyGroup1 tells them apart.
                            ParentXP.PropertyKey = "FBARR_XML"
                            ParentXP.PropertyValue = xpString.Substring(0, 1500)

                            xpString = xpString.Substring(1500)
                            i += 1
                        Loop
                        ' The tail chunk uses the same padding as the loop. It is skipped only for
                        ' an empty string, because a loop that ran at least once always leaves
                        ' more than 500 characters.
                        If xpString.Length > 0 Then
                            ParentXP = Me.m_RouteStep.ExtendedProperties.AddNew
                            If i < 10 Then
                                ParentXP.KeyGroup1 = String.Format("0000000{0}", i)
                            ElseIf i < 100 Then
                                ParentXP.KeyGroup1 = String.Format("000000{0}", i)
                            ElseIf i < 1000 Then
                                ParentXP.KeyGroup1 = String.Format("00000{0}", i)
                            ElseIf i < 10000 Then
                                ParentXP.KeyGroup1 = String.Format("0000{0}", i)
                            ElseIf i < 100000 Then
                                ParentXP.KeyGroup1 = String.Format("000{0}", i)
                            ElseIf i < 1000000 Then
                                ParentXP.KeyGroup1 = String.Format("00{0}", i)
                            Else
                                ParentXP.KeyGroup1 = String.Format("0{0}", i)
                            End If
                            ParentXP.PropertyKey = "FBARR_XML"
                            ParentXP.PropertyValue = xpString
                        End If
                    End If


                Catch ex As Exception
                    ' Errors while saving rules are shown, but the method still goes on to return
                    ' OK.
                    MessageBox.Show(My.Resources.Route_Step_String26 & " : " & vbCrLf & ex.Message)
                End Try


            End If

            Return DialogResult.OK
        End If
    End Function

    ''' <summary>
    ''' Connections passed to the reminder editor in EditRouteStepReminder.
    ''' </summary>
    Public Property Connections() As List(Of DiagramDesigner.Connection)
        Get
            Return _Connections
        End Get
        Set(ByVal value As List(Of DiagramDesigner.Connection))
            _Connections = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the step and everything the tabs need. The route and project are fetched through FBBus
    ''' from the step's RouteID and the route's ProjectID. The order matters: AssignToUser and the
    ''' group binding need _FBProject, and the RoutingRules1 context must be filled before loadTree.
    ''' </summary>
    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then
            Me.m_RouteStep = New JalneVan.RouteStep
        Else
            Me.m_RouteStep = CType(m_FBObject, JalneVan.RouteStep)
        End If


        Me.m_CaptionTitle = My.Resources.Route_Step_String4


        ' When FBBus was not set, it is taken from the step's Business parent; any failure leaves
        ' it Nothing.
        If FBBus Is Nothing Then
            Try
                FBBus = CType(CType(Me.m_FBObject, Base).FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            Catch ex As Exception
            End Try
        End If

        Me._FBRoute = CType(Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.Route, CType(Me.m_FBObject, JalneVan.RouteStep).RouteID), JalneVan.Route)
        Me._FBProject = CType(Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.Project, _FBRoute.ProjectID), JalneVan.Project)

        ' Fills the default-user combo; it depends on _FBProject being set above.
        AssignToUser()

        ' Fill Multi Users Collection
        Me.PerformByUsers.FBProperty = "Users"
        ' PerformByUsers binds the step's Users to the business users, and PerformByGroups binds
        ' Groups to the project groups. The users source gets MultiIDs in
        ' PerformByUsers_BeforeFillSource and extra negative entries in
        ' PerformByUsers_AfterFillSource.
        Me.PerformByUsers.FBObject = Me.m_RouteStep
        Me.PerformByUsers.FBSource = FBBus.Users
        Me.PerformByUsers.FBBind()

        Me.PerformByGroups.FBProperty = "Groups"
        Me.PerformByGroups.FBObject = Me.m_RouteStep
        Me.PerformByGroups.FBSource = Me._FBProject.Groups
        Me.PerformByGroups.FBBind()

        ToolTip1.SetToolTip(ID, "System Code: " & Me.m_RouteStep.IDCode)

        ' The checklist tab is removed for every step.
        Me.TabControl1.TabPages.Remove(tabRSChkLst)

        Try
            ' OEM projects lose the tasks and custom email tabs and all four lock/unlock
            ' checkboxes; an error reading ProjectType is ignored by the empty Catch.
            If Me._FBProject.ProjectType.ToUpper = "OEM" Then
                'oem project
                Me.TabControl1.TabPages.Remove(TabTasks)
                Me.TabControl1.TabPages.Remove(tabCustomEmail)
                Me.chkLockDocument1.Visible = False
                Me.chkLockDocument2.Visible = False
                Me.chkUnlockDocument1.Visible = False
                Me.chkUnlockDocument2.Visible = False
            End If
        Catch ex As Exception

        End Try

        'Load Routing Rules
        Try
            Dim xpBlock As New StringBuilder
            Dim doc As New XmlDocument
            ' Sorting by KeyGroup1 restores the chunk order that FBObjectUpdate wrote; then all
            ' FBARR_XML values are joined into one XML string.
            If Me.m_RouteStep.ExtendedProperties.Count > 0 Then
                Me.m_RouteStep.ExtendedProperties.Sort("KeyGroup1")
                For Each xp As ExtendedProperty In Me.m_RouteStep.ExtendedProperties
                    If xp.PropertyKey = "FBARR_XML" Then
                        xpBlock.Append(xp.PropertyValue)
                    End If
                Next
            End If

            ' The list starts empty, so the rules tree always gets a list, even when nothing is
            ' stored or parsing fails.
            Me.RoutingRules1.Rules = New List(Of Rule)
            Try
                If xpBlock.Length > 0 Then
                    ' LoadXml checks that the joined text is well-formed before deserializing. Bad
                    ' text is reported with the LoadXML tag, and the list stays empty.
                    doc.LoadXml(xpBlock.ToString())
                    If doc IsNot Nothing Then
                        Dim r As New List(Of Rule)

                        r = CType(FBFunctions.DeserializeFromString(xpBlock.ToString(), r.GetType()), List(Of Rule))

                        Me.RoutingRules1.Rules = r
                    End If
                End If
            Catch ex2 As Exception
                MessageBox.Show(My.Resources.Route_Step_String25 & " : LoadXML : " & vbCrLf & ex2.Message)
            End Try
        Catch ex As Exception
            MessageBox.Show(My.Resources.Route_Step_String25 & " : " & vbCrLf & ex.Message)
        End Try

        ' The shared context gets this step's business, project, route and step before loadTree,
        ' and a new Dictionary when it has none.
        Me.RoutingRules1.Context = Me._context
        Me.RoutingRules1.Context.Business = Me.FBBus
        If Me.RoutingRules1.Context.Dictionary Is Nothing Then
            Me.RoutingRules1.Context.Dictionary = New Hashtable
        End If
        Me.RoutingRules1.Context.Project = _FBProject
        Me.RoutingRules1.Context.Route = _FBRoute
        Me.RoutingRules1.Context.RouteStep = Me.m_RouteStep
        Me.RoutingRules1.loadTree()


        ' The custom email list is filled from the project and the step, using the same context as
        ' the rules.
        Me.CustomEmail1.Context = Me._context
        Me.CustomEmail1.FillListView(Me._FBProject, Me.m_RouteStep)
    End Sub

    ''' <summary>
    ''' Refreshes the task, checklist and reminder lists after MyBase.GetProperties. It then
    ''' reapplies the step type from cboStepType using the same text mapping as FBObjectUpdate.
    ''' </summary>
    Protected Overrides Sub GetProperties()
        MyBase.GetProperties()

        With Me.m_RouteStep
            FillRouteStepTaskListBox()
            FillRouteStepChecklistListBox()
            FillRouteStepReminderListBox(Nothing)

        End With

        ' Skipped when the combo has no selection, which leaves StepType unchanged.
        If Me.cboStepType IsNot Nothing AndAlso Me.cboStepType.SelectedItem IsNot Nothing Then
            If cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-ALL") Then
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiAll
            ElseIf cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-LOAD") Then
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad
            Else
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.Standard
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills one of two user combos, depending on _ShowMulti. Multi mode puts User objects with IDs
    ''' -7 and -6 in cmbNameUsers and selects the one matching the step's UserID. Single mode fills
    ''' cmbNameUser with the fixed negative entries and then the first 250 active, visible project
    ''' users sorted by display name.
    ''' </summary>
    Private Sub AssignToUser()
        Dim oUser As New JalneVan.User
        Dim x As Integer

        If Me._ShowMulti Then
            If m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiQueue Or _
                m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiQueue Or _
                m_RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous Then
                ' UserID -7 is forced and the user list is hidden; pnlMultiple moves up 32 pixels
                ' into the freed space.
                m_RouteStep.UserID = -7
                Me.cmbNameUsers.Visible = False
                Me.cmbNameUsers.Visible = False
                Me.lblUserList.Visible = False
                Dim oPoint As New System.Drawing.Point(Me.pnlMultiple.Location.X, Me.pnlMultiple.Location.Y - 32)
                Me.pnlMultiple.Location = oPoint
            Else
                oUser = New JalneVan.User
                oUser.Name = "-" & My.Resources.Route_Step_String30
                oUser.ID = -7
                Me.cmbNameUsers.Items.Add(oUser)
                oUser = New JalneVan.User
                oUser.Name = "-" & My.Resources.Route_Step_String29
                oUser.ID = -6
                Me.cmbNameUsers.Items.Add(oUser)
                oUser = New JalneVan.User
                ' A zero UserID selects the first entry (-7). Otherwise the entry whose UserID
                ' equals the step's is selected, and the selection is left as it is when no entry
                ' matches.
                If Not m_RouteStep.UserID.ToString() = String.Empty AndAlso Not (m_RouteStep.UserID = 0) Then
                    For x = 0 To cmbNameUsers.Items.Count - 1
                        oUser = CType(Me.cmbNameUsers.Items(x), JalneVan.User)
                        If oUser.UserID = m_RouteStep.UserID Then
                            Me.cmbNameUsers.SelectedIndex = x
                        End If
                    Next
                Else
                    Me.cmbNameUsers.SelectedIndex = 0
                End If
            End If
        Else
            AddDefaultUser_DefaultItems()
            Dim oUserCollection As New UserCollection
            oUserCollection.Filter.ProjectID = Me._FBProject.ProjectID
            oUserCollection.Filter.Sort = "DisplayName"
            oUserCollection.Filter.Hidden = FBEnumerations.UserVisibility.Visible
            oUserCollection.Filter.Active = FBEnumerations.UserActiveType.Active
            oUserCollection.Filter.RangeBegin = 1
            oUserCollection.Filter.RangeLength = 250

            Me.FBBus.GetCollection(oUserCollection)

            Dim dddi As New ProjectLinkComboBox.DropDownItem
            oUser = New JalneVan.User

            ' ClipboardOnly and FormsOnly users are skipped, and Contains keeps out an item the
            ' list already reports as present.
            For Each oUser In oUserCollection
                If (oUser.ClipboardOnly = False) AndAlso (oUser.FormsOnly = False) Then
                    dddi = New ProjectLinkComboBox.DropDownItem()
                    dddi.KeyVisualValue = oUser.DisplayName
                    dddi.KeyValue = oUser.UserID

                    If Me.cmbNameUser.CustomDropDownItems.Contains(dddi) = False Then
                        Me.cmbNameUser.CustomDropDownItems.Add(dddi)
                    End If
                End If
            Next

            ' The step's current user may fall outside the first 250, so it is fetched by ID,
            ' added if missing, and selected. dit, an empty item with key -99, is passed as the
            ' previous value to RaiseSelectedValueChangedEvent. di is also put in Items and
            ' selected as index 0.
            If Not m_RouteStep.UserID.ToString() = String.Empty AndAlso Not (m_RouteStep.UserID = 0) Then
                oUser = DirectCast(Me.FBBus.GetObjectItem(JalneVan.FBEnumerations.ObjectType.User, Me.m_RouteStep.UserID), JalneVan.User)
                If Not oUser Is Nothing Then
                    Dim di As New ProjectLinkComboBox.DropDownItem()
                    di.KeyVisualValue = oUser.DisplayName
                    di.KeyValue = oUser.UserID
                    Dim dit As New ProjectLinkComboBox.DropDownItem()
                    dit.KeyVisualValue = ""
                    dit.KeyValue = -99

                    If Me.cmbNameUser.CustomDropDownItems.Contains(di) = False Then
                        Me.cmbNameUser.CustomDropDownItems.Add(di)
                    End If

                    Dim ls As List(Of ProjectLinkComboBox.DropDownItem) = Me.cmbNameUser.CustomDropDownItems.Cast(Of ProjectLinkComboBox.DropDownItem)().ToList()
                    Dim idx As Integer = ls.IndexOf(di)
                    If idx < 0 Then
                        idx = 0
                    End If
                    Me.cmbNameUser.SelectedIndexInList = idx
                    Me.cmbNameUser.RaiseSelectedValueChangedEvent(dit, di)
                    Me.cmbNameUser.Items.Add(di)
                    Me.cmbNameUser.SelectedIndex = 0

                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Re-queries users when the combo asks for filtering, with the same project, visibility,
    ''' activity and 250-row page as AssignToUser. Typed text gets a trailing % in the DisplayName
    ''' filter; empty text leaves DisplayName unset. The drop-down is cleared and rebuilt with the
    ''' fixed negative entries first, then the returned users.
    ''' </summary>
    Private Sub cmdDefaultUser_FilterList(ByVal sender As Object, ByVal e As ProjectLinkComboBox.ItemEventArgs) Handles cmbNameUser.FilterList
        Try

            Dim cb As ProjectLinkComboBox.CustomComboBox = DirectCast(sender, ProjectLinkComboBox.CustomComboBox)
            Dim oUserCollection As New UserCollection
            oUserCollection.Filter.ProjectID = Me._FBProject.ProjectID
            oUserCollection.Filter.Sort = "DisplayName"
            oUserCollection.Filter.Hidden = FBEnumerations.UserVisibility.Visible
            oUserCollection.Filter.Active = FBEnumerations.UserActiveType.Active

            oUserCollection.Filter.RangeBegin = 1
            oUserCollection.Filter.RangeLength = 250

            If Not String.IsNullOrEmpty(e.SearchText) Then
                oUserCollection.Filter.DisplayName = e.SearchText & "%"
            End If

            FBBus.GetCollection(oUserCollection)

            cmbNameUser.CustomDropDownItems.Clear()

            AddDefaultUser_DefaultItems()

            If oUserCollection.Count > 0 Then

                Dim oUser = New JalneVan.User
                Dim dddi As New ProjectLinkComboBox.DropDownItem

                For Each oUser In oUserCollection
                    If (oUser.ClipboardOnly = False) AndAlso (oUser.FormsOnly = False) Then
                        dddi = New ProjectLinkComboBox.DropDownItem()
                        dddi.KeyVisualValue = oUser.DisplayName
                        dddi.KeyValue = oUser.UserID

                        If Me.cmbNameUser.CustomDropDownItems.Contains(dddi) = False Then
                            Me.cmbNameUser.CustomDropDownItems.Add(dddi)
                        End If
                    End If
                Next

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Adds the fixed entries with keys -1, -2, -3, -6 and -9, in that order, ahead of real users;
    ''' callers that rebuild the list clear it first. Display text comes from resources with a
    ''' leading "-".
    ''' </summary>
    Private Sub AddDefaultUser_DefaultItems()

        Dim di As New ProjectLinkComboBox.DropDownItem()
        di.KeyVisualValue = "-" & My.Resources.Route_Step_String5
        di.KeyValue = -1
        Me.cmbNameUser.CustomDropDownItems.Add(di)

        di = New ProjectLinkComboBox.DropDownItem()
        di.KeyVisualValue = "-" & My.Resources.Route_Step_String6
        di.KeyValue = -2
        Me.cmbNameUser.CustomDropDownItems.Add(di)

        di = New ProjectLinkComboBox.DropDownItem()
        di.KeyVisualValue = "-" & My.Resources.Route_Step_String7


        di.KeyValue = -3
        Me.cmbNameUser.CustomDropDownItems.Add(di)

        di = New ProjectLinkComboBox.DropDownItem()
        di.KeyVisualValue = "-" & My.Resources.Route_Step_String29
        di.KeyValue = -6
        Me.cmbNameUser.CustomDropDownItems.Add(di)

        di = New ProjectLinkComboBox.DropDownItem()
        di.KeyVisualValue = "-" & My.Resources.Route_Step_AssignedByUser
        di.KeyValue = -9
        Me.cmbNameUser.CustomDropDownItems.Add(di)

    End Sub

#Region "ExecuteNotification"

    ''' <summary>
    ''' Removes the step being edited from a step collection so that the list does not offer this
    ''' step. The match is only recorded inside the loop and removed afterwards, because removing
    ''' during For Each would break the enumeration. If several entries match, only the last one is
    ''' removed.
    ''' </summary>
    Private Sub RejectStep_FBAfterFill(ByRef FBBaseCol As BaseCollection)

        Dim RemovedObj As Base = Nothing
        Dim oRouteStep As JalneVan.RouteStep = Nothing

        For Each o As Object In FBBaseCol
            If TypeOf o Is JalneVan.RouteStep Then
                oRouteStep = DirectCast(o, JalneVan.RouteStep)
                If oRouteStep.RouteStepID = Me.m_RouteStep.RouteStepID Then
                    RemovedObj = CType(oRouteStep, Base)
                End If
            End If

        Next
        If Not RemovedObj Is Nothing Then
            FBBaseCol.Items.Remove(RemovedObj)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a resource-named row at the top of the first table with RouteStepID 0 and StepNumber
    ''' 0, so the first entry carries ID 0 rather than a real step.
    ''' </summary>
    Private Sub RejectStep_BeforeBind(ByVal items As DataSet)

        Dim rowTmp As DataRow

        rowTmp = items.Tables(0).NewRow
        rowTmp.Item("Name") = My.Resources.Route_Step_String8
        rowTmp.Item("RouteStepID") = 0

        rowTmp.Item("StepNumber") = 0

        items.Tables(0).Rows.InsertAt(rowTmp, 0)


    End Sub
    ''' <summary>
    ''' Keeps only DateField fields. The loop walks from the last index to 0, so a removal never
    ''' shifts an index still to be visited. For example, with three fields where only index 1 is
    ''' not a date, i=2 is kept, i=1 is removed, and i=0 is still the original first item.
    ''' </summary>
    Private Sub FieldValue_AfterFill(ByRef FBBaseCol As BaseCollection) Handles FieldValue.FBAfterFill

        Dim coll As FieldCollection = DirectCast(FBBaseCol, FieldCollection)
        Dim removeobj As JalneVan.Field = Nothing

        For i As Integer = (FBBaseCol.Count - 1) To 0 Step -1
            removeobj = coll.Item(i)
            If removeobj.Type = FBEnumerations.FieldType.DateField Then

            Else
                FBBaseCol.Remove(removeobj)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Adds a resource-named row with Number 0 at the top of the date field list.
    ''' </summary>
    Private Sub FieldValue_BeforeBind(ByVal items As DataSet) Handles FieldValue.FBBeforeBind

        Dim rowTmp As DataRow
        rowTmp = items.Tables(0).NewRow
        rowTmp.Item("Name") = My.Resources.Route_Step_String10
        rowTmp.Item("Number") = 0
        items.Tables(0).Rows.InsertAt(rowTmp, 0)
    End Sub
#End Region

#Region "Task"
    ''' <summary>
    ''' The new TaskOrder is one above the last after sorting; for example, orders 1, 2 and 5 give
    ''' 6, and an empty list gives 1. The blank task is added before the editor opens, and
    ''' EditRouteStepTask removes it again if the dialog is cancelled while Name and Caption are
    ''' still empty.
    ''' </summary>
    Private Sub btnAddTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTask.Click
        With m_RouteStep

            .RouteStepTasks.Sort("TaskOrder")
            Dim i As Long
            If .RouteStepTasks.Count > 0 Then
                i = .RouteStepTasks.Item(.RouteStepTasks.Count - 1).TaskOrder + 1
            Else
                i = 1
            End If
            Dim o As JalneVan.RouteStepTask = .RouteStepTasks.AddNew
            o.TaskOrder = i
            EditRouteStepTask(o)
            FillRouteStepTaskListBox()

        End With
    End Sub
    ''' <summary>
    ''' Opens the task editor on o with the workflow action tab and the new-route controls removed.
    ''' An OK result needs no further work here. On any other result, a task whose Name and Caption
    ''' are both empty is removed, which undoes a cancelled Add.
    ''' </summary>
    Private Sub EditRouteStepTask(ByVal o As JalneVan.RouteStepTask)
        Dim frmRouteStepTask As Forms.RouteStepTask = New Forms.RouteStepTask
        frmRouteStepTask.FBObject = o
        frmRouteStepTask.TabControl1.TabPages.Remove(frmRouteStepTask.TabWorkflowAction)
        frmRouteStepTask.FBCaptionTitle = "Step Task"
        frmRouteStepTask.rdoNewRoute.Visible = False
        frmRouteStepTask.FbCcNewRoute.Visible = False

        If frmRouteStepTask.ShowDialog = DialogResult.OK Then
            Try

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            If o.Name.Length = 0 And o.Caption.Length = 0 Then
                Me.m_RouteStep.RouteStepTasks.Remove(o)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds lstTasklst in TaskOrder order, hiding Show Checklist tasks and tasks flagged
    ''' DeleteDbStore, so a visible index is not always the collection index.
    ''' </summary>
    Private Sub FillRouteStepTaskListBox()
        Dim o As JalneVan.RouteStepTask
        Me.m_RouteStep.RouteStepTasks.Sort("TaskOrder")
        Me.lstTasklst.Items.Clear()
        For Each o In m_RouteStep.RouteStepTasks
            If o.ActionType <> FBEnumerations.RouteStepTaskButtonAction.ShowChecklist _
            AndAlso o.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.DeleteDbStore Then 'Added delete flag condition
                Me.lstTasklst.Items.Add(o)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Handles two kinds of entries. A task whose Tag is a diagram Connection is edited through
    ''' UserStepConnectionProperties: the dialog values are copied onto the connection, and the task
    ''' name and caption become the label plus " (Connection)". Any other task first has the
    ''' cboStepType type written to its owning step, then opens in the task editor.
    ''' </summary>
    Private Sub btnEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTask.Click


        If lstTasklst.SelectedIndex > -1 Then

            If TypeOf (lstTasklst.SelectedItem) Is Base AndAlso DirectCast(lstTasklst.SelectedItem, Base).Tag IsNot Nothing AndAlso
                TypeOf (DirectCast(lstTasklst.SelectedItem, Base).Tag) Is DiagramDesigner.Connection Then
                ' This is the XOR FBOBJECT, change the properties on its connection object
                Dim conn As DiagramDesigner.Connection = CType(CType(lstTasklst.SelectedItem, Base).Tag, DiagramDesigner.Connection)

                Dim uscp = New UserStepConnectionProperties(conn, RoutingRules1.Context)
                uscp.txtConnectionLabelText.Text = conn.LabelText
                If uscp.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    conn.LabelText = uscp.txtConnectionLabelText.Text
                    conn.TaskIconNumber = uscp.IconNumber
                    conn.Source.ParentDesignerItem.IsDirty = True
                    conn.ConnectionType = uscp.ConnectionType
                    conn.UserPickListFilter = uscp.UserPickListFilter
                    conn.Prompt = uscp.Prompt
                    conn.PromptForNotes = uscp.PromptForNotes
                    uscp.SetChecklistTempForConnection(conn)

                    DirectCast(lstTasklst.SelectedItem, JalneVan.RouteStepTask).Name = conn.LabelText & " (Connection)"
                    DirectCast(lstTasklst.SelectedItem, JalneVan.RouteStepTask).Caption = conn.LabelText & " (Connection)"
                End If
                FillRouteStepTaskListBox()
            Else
                Dim oTask As JalneVan.RouteStepTask = DirectCast(lstTasklst.SelectedItem, JalneVan.RouteStepTask)
                If Not oTask Is Nothing Then
                    ' The parent chain runs task, task collection, step. When the task has no
                    ' parent collection, the step type is not touched.
                    Dim oTaskcoll As JalneVan.RouteStepTaskCollection = DirectCast(oTask.Parent, JalneVan.RouteStepTaskCollection)
                    ' added 7/14/2010 - retain CALEA step type when updating this routing step
                    If Not oTaskcoll Is Nothing Then
                        Dim oStep As JalneVan.RouteStep = DirectCast(oTaskcoll.Parent, JalneVan.RouteStep)
                        If cboStepType IsNot Nothing AndAlso cboStepType.SelectedItem IsNot Nothing Then
                            If cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-ALL") Then
                                oStep.StepType = FBEnumerations.RouteStepType.MultiAll
                            ElseIf cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-LOAD") Then
                                oStep.StepType = FBEnumerations.RouteStepType.MultiLoad
                            Else
                                oStep.StepType = FBEnumerations.RouteStepType.Standard
                            End If
                        End If
                    End If

                End If
                EditRouteStepTask(DirectCast(lstTasklst.SelectedItem, JalneVan.RouteStepTask))
                FillRouteStepTaskListBox()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Connection-tagged tasks cannot be removed here. Other tasks, after a Yes, are flagged
    ''' DeleteDbStore rather than taken out of the collection, so the refresh hides them while the
    ''' flag stays on the object.
    ''' </summary>
    Private Sub btnRemoveTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveTask.Click

        If lstTasklst.SelectedIndex > -1 Then
            If TypeOf (lstTasklst.SelectedItem) Is Base AndAlso DirectCast(lstTasklst.SelectedItem, Base).Tag IsNot Nothing AndAlso
                TypeOf (DirectCast(lstTasklst.SelectedItem, Base).Tag) Is DiagramDesigner.Connection Then
                ' This is the XOR FBOBJECT, cannot remove this item
                MessageBox.Show(My.Resources.Route_Step_Task_String7, My.Resources.Route_Step_Task_String4,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else
                If MessageBox.Show(My.Resources.Route_Step_Task_String6, My.Resources.Route_Step_Task_String4, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
                CType(lstTasklst.SelectedItem, JalneVan.RouteStepTask).SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteDbStore
                FillRouteStepTaskListBox()

            End If


        End If
    End Sub

    ''' <summary>
    ''' Swaps TaskOrder with the entry shown above, refills the list (which sorts by TaskOrder), and
    ''' reselects one row higher. For example, with visible orders 1, 2, 3 and the third selected,
    ''' it takes 2 and its neighbour takes 3. The neighbour is the visible one, so hidden tasks keep
    ''' their orders.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        If lstTasklst.SelectedIndex > -1 Then
            If lstTasklst.SelectedIndex > 0 Then
                Dim lastItemIndex As Integer
                Dim currentOrder As Integer
                lastItemIndex = lstTasklst.SelectedIndex
                currentOrder = CType(lstTasklst.SelectedItem, JalneVan.RouteStepTask).TaskOrder
                CType(lstTasklst.SelectedItem, JalneVan.RouteStepTask).TaskOrder = CType(lstTasklst.Items(lstTasklst.SelectedIndex - 1), JalneVan.RouteStepTask).TaskOrder
                CType(lstTasklst.Items(lstTasklst.SelectedIndex - 1), JalneVan.RouteStepTask).TaskOrder = currentOrder
                FillRouteStepTaskListBox()
                lstTasklst.SelectedIndex = lastItemIndex - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of btnMoveUp_Click using the entry below; the last visible row cannot move down.
    ''' </summary>
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        If lstTasklst.SelectedIndex > -1 Then
            If lstTasklst.SelectedIndex < (lstTasklst.Items.Count - 1) Then
                Dim lastItemIndex As Integer
                Dim currentOrder As Integer
                lastItemIndex = lstTasklst.SelectedIndex
                currentOrder = CType(lstTasklst.SelectedItem, JalneVan.RouteStepTask).TaskOrder
                CType(lstTasklst.SelectedItem, JalneVan.RouteStepTask).TaskOrder = CType(lstTasklst.Items(lstTasklst.SelectedIndex + 1), JalneVan.RouteStepTask).TaskOrder
                CType(lstTasklst.Items(lstTasklst.SelectedIndex + 1), JalneVan.RouteStepTask).TaskOrder = currentOrder
                FillRouteStepTaskListBox()
                lstTasklst.SelectedIndex = lastItemIndex + 1
            End If
        End If
    End Sub
#End Region

#Region "CheckList"


    Private Sub RouteStep_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set focus to StepName control
        Me.ActiveControl = Me.StepName
        ' Place cursor to the end of the control's text 
        Me.StepName.Select(Me.StepName.TextLength, Me.StepName.TextLength)
    End Sub
    ''' <summary>
    ''' Swaps ChecklistOrder between the selected checklist item and the one above it; each
    ''' checklist object sits in its ListViewItem's Tag.
    ''' </summary>
    Private Sub btnMoveUpChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUpChklst.Click
        If Me.lstChklst.SelectedIndices.Count > 0 Then
            If Me.lstChklst.SelectedIndices(0) > 0 Then
                Dim lastItemIndex As Integer
                Dim currentOrder As Integer
                lastItemIndex = Me.lstChklst.SelectedIndices(0)
                currentOrder = CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = CType(Me.lstChklst.Items(Me.lstChklst.SelectedIndices(0) - 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.Items(Me.lstChklst.SelectedIndices(0) - 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = currentOrder
                Me.FillRouteStepChecklistListBox()
                Me.lstChklst.Items(lastItemIndex - 1).Selected = True
                Me.lstChklst.Select()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the move-up handler using the item below.
    ''' </summary>
    Private Sub btnMoveDownChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDownChklst.Click
        If Me.lstChklst.SelectedIndices.Count > 0 Then
            If Me.lstChklst.SelectedIndices(0) < (Me.lstChklst.Items.Count - 1) Then
                Dim lastItemIndex As Integer
                Dim currentOrder As Integer
                lastItemIndex = Me.lstChklst.SelectedIndices(0)
                currentOrder = CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = CType(Me.lstChklst.Items(Me.lstChklst.SelectedIndices(0) + 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.Items(Me.lstChklst.SelectedIndices(0) + 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = currentOrder
                Me.FillRouteStepChecklistListBox()
                Me.lstChklst.Items(lastItemIndex + 1).Selected = True
                Me.lstChklst.Select()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends a checklist item with order one above the last after sorting (1 when empty), opens
    ''' its editor, then offers a Show Checklist task through AddChecklistTask.
    ''' </summary>
    Private Sub btnAddChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddChklst.Click
        With m_RouteStep

            .Checklist.Sort("ChecklistOrder")
            Dim i As Long
            If .Checklist.Count > 0 Then
                i = .Checklist.Item(.Checklist.Count - 1).ChecklistOrder + 1
            Else
                i = 1
            End If

            Dim o As JalneVan.RouteStepChecklist = .Checklist.AddNew
            o.ChecklistOrder = i
            EditRouteStepChecklist(o)
            FillRouteStepChecklistListBox()

            ' Adding Checklist to RS must add Show Checklist Task
            AddChecklistTask()

        End With
    End Sub
    ''' <summary>
    ''' After the selected item is edited, AddChecklistTask is offered again in case no Show
    ''' Checklist task exists.
    ''' </summary>
    Private Sub btnEditChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditChklst.Click
        If Me.lstChklst.SelectedIndices.Count > 0 Then
            EditRouteStepChecklist(CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist))
            FillRouteStepChecklistListBox()

            ' Adding Checklist to RS must add Show Checklist Task
            AddChecklistTask()

        End If
    End Sub
    ''' <summary>
    ''' The confirmation comes before the selection check, and the selected item is flagged
    ''' DeleteDbStore rather than removed.
    ''' </summary>
    Private Sub btnRmvChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRmvChklst.Click
        If MessageBox.Show(My.Resources.Route_Step_String27, My.Resources.Route_Step_String28, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If
        If Me.lstChklst.SelectedIndices.Count > 0 Then
            CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteDbStore
            Me.FillRouteStepChecklistListBox()
        End If

    End Sub
    Private Sub FillRouteStepChecklistListBox()
        Me.lstChklst.Items.Clear()

    End Sub
    ''' <summary>
    ''' On a non-OK result, a checklist item with empty Name and Description is removed, which
    ''' undoes a cancelled Add.
    ''' </summary>
    Private Sub EditRouteStepChecklist(ByVal o As JalneVan.RouteStepChecklist)
        Dim frmRouteStepChecklist As Forms.RouteStepChecklist = New Forms.RouteStepChecklist
        frmRouteStepChecklist.FBObject = o
        If frmRouteStepChecklist.ShowDialog = DialogResult.OK Then
            Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            If o.Name.Length = 0 And o.Description.Length = 0 Then
                Me.m_RouteStep.Checklist.Remove(o)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one Show Checklist task, unless HasChecklistTask finds one, and only when lstChklst has
    ''' items and the user answers Yes. Tasks are filled first when needed, so the new TaskOrder
    ''' (last plus one, or 1) takes stored tasks into account. The task gets icon 45 and no workflow
    ''' action.
    ''' </summary>
    Private Sub AddChecklistTask()
        If HasChecklistTask() Then
            Return
        End If

        Dim rs As JalneVan.RouteStep = Me.m_RouteStep
        If Me.lstChklst.Items.Count > 0 Then

            'Warn the user if a show checklist task has not been added
            'this should not be needed as a check action "has checklist task" has been added to the validate action
            'but this is an easy addition to avoid a checklist without completed without a Done button in STO.

            If MessageBox.Show(My.Resources.Route_Step_Checklist_String3, My.Resources.Route_Step_Checklist_String4, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                If Not rs.RouteStepTasks.Filled Then
                    rs.RouteStepTasks.Fill()
                End If

                rs.RouteStepTasks.Sort("TaskOrder")
                Dim i As Long
                If rs.RouteStepTasks.Count > 0 Then
                    i = rs.RouteStepTasks.Item(rs.RouteStepTasks.Count - 1).TaskOrder + 1
                Else
                    i = 1
                End If

                Dim task As JalneVan.RouteStepTask = rs.RouteStepTasks.AddNew
                task.TaskOrder = i
                task.ActionType = FBEnumerations.RouteStepTaskButtonAction.ShowChecklist
                task.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.None
                task.Caption = My.Resources.Route_Step_Checklist_String5
                task.Name = "Check List"
                task.IconNumber = 45
                FillRouteStepTaskListBox()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks only at the entries currently shown in lstTasklst, not at the RouteStepTasks
    ''' collection.
    ''' </summary>
    Private Function HasChecklistTask() As Boolean
        For Each o As JalneVan.RouteStepTask In Me.lstTasklst.Items
            If o.ActionType = FBEnumerations.RouteStepTaskButtonAction.ShowChecklist Then Return True
        Next


        Return False
    End Function
#End Region

    ''' <summary>
    ''' A user is looked up through FBBus from a combo entry's KeyValue, and its UserID is copied to
    ''' the step. Lookup failures are shown in a message box instead of being thrown.
    ''' </summary>
    Private Sub cmbNameUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNameUser.SelectedIndexChanged
        ' This event happens only for Default User Combo Box for Single User Step Type
        Try
            Dim UserType As JalneVan.User
            UserType = CType(Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.User, CLng(Me.cmbNameUser.Items.Item(0).KeyValue)), JalneVan.User)
            Me.m_RouteStep.UserID = UserType.UserID
        Catch ex As Exception
            MessageBox.Show(My.Resources.Route_Step_String25 & " : " & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The selected User's ID goes to the step. ID -7 shows pnlMultiple and any other ID hides it;
    ''' a selection that is not a User is caught and reported.
    ''' </summary>
    Private Sub cmbNameUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNameUsers.SelectedIndexChanged
        Try
            Dim oUserType As JalneVan.User
            oUserType = CType(Me.cmbNameUsers.SelectedItem, JalneVan.User)
            m_RouteStep.UserID = oUserType.UserID
            If oUserType.UserID = -7 Then
                Me.pnlMultiple.Visible = True
            Else
                Me.pnlMultiple.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.Route_Step_String25 & " : " & vbCrLf & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Configures the single scripted update rule. The first action of the first rule is reused
    ''' when it is an ExtendedUpdate; otherwise, including an empty list, the cast fails and the new
    ''' action is kept. Property index 27 is preselected and locked. On OK, deleteOldXP clears the
    ''' value-check and value-range rows and every rule, so SS_SCRIPTEDUPDATE, an AlwaysTrue
    ''' condition plus the action, becomes the only rule.
    ''' </summary>
    Public Sub ShowScriptedConfigure()

        Dim ao As New JalneVan.Actions.ExtendedUpdate()
        ao.Context = Me.RoutingRules1.Context()

        If Me.RoutingRules1.Rules IsNot Nothing Then
            Try
                ao = DirectCast(Me.RoutingRules1.Rules(0).Actions(0), ExtendedUpdate)
            Catch ex As Exception
            End Try
        Else
            Me.RoutingRules1.Rules = New List(Of Rule)
        End If

        ' Present the user interface
        Dim uc As JalneVan.Actions.ExtendedUpdateUC = DirectCast(ao.ConfigScreen(), JalneVan.Actions.ExtendedUpdateUC)
        uc.cbProperty.SelectedIndex = 27
        uc.cbProperty.Enabled = False
        Dim DDform As Windows.Forms.Form = FBFunctions.GetEditForm(uc, ao.ShortDescription)

        ' Read the user input
        If DDform.ShowDialog() = DialogResult.OK Then
            'change made to accomodate multiple actions in one step, get rid of any other entries first.
            deleteOldXP()
            ao.ConfigSave(uc)

            ' set default Action Order
            ao.Order = 1

            ' Create Default Condition
            Dim ct As New Conditions.AlwaysTrue()
            ct.Context = Me.RoutingRules1.Context()
            ct.Order = 1

            ' Create New Rule
            Dim r As New Rule()
            r.Context = Me.RoutingRules1.Context()
            r.Name = "SS_SCRIPTEDUPDATE"
            r.Conditions.Add(ct)
            r.Actions.Add(ao)

            ' Add Rule to Project
            Me.RoutingRules1.Rules.Add(r)
        End If
    End Sub
    ''' <summary>
    ''' Follows the pattern of ShowScriptedConfigure for a project lookup. The dialog is locked to
    ''' the user option, the variable tab is removed, the variable name is fixed to SS_ProjLUVar,
    ''' and scope index 0 is chosen. On OK, earlier rules are cleared and SS_PROJLU is added with
    ''' the lookup as action order 1 and an ExtendedUpdate with UpdateProperty 27 as order 2.
    ''' </summary>
    Public Sub ShowProjectLUConfigure()
        Dim ao As New JalneVan.Actions.ProjectLookup()
        ao.Context = Me.RoutingRules1.Context()

        If Me.RoutingRules1.Rules IsNot Nothing Then
            Try
                ao = DirectCast(Me.RoutingRules1.Rules(0).Actions(0), ProjectLookup)
            Catch ex As Exception
            End Try
        Else
            Me.RoutingRules1.Rules = New List(Of Rule)
        End If
        ' Present the user interface
        Dim uc As JalneVan.Actions.OEM_ProjectLookupUC = DirectCast(ao.ConfigScreen(), JalneVan.Actions.OEM_ProjectLookupUC)
        uc.rbValue.Visible = False
        uc.rbUser.Visible = False
        uc.rbUser.Checked = True
        uc.TabControl1.TabPages.Remove(uc.tab_Variable)

        uc.tb_Variable.Text = "SS_ProjLUVar"

        'set default scope to local
        uc.cbScope.SelectedIndex = 0

        Dim DDform As Windows.Forms.Form = FBFunctions.GetEditForm(uc, ao.ShortDescription)

        ' Read the user input
        If DDform.ShowDialog() = DialogResult.OK Then
            'change made to accomodate multiple actions in one step, get rid of any other entries first.
            deleteOldXP()
            ao.ConfigSave(uc)

            ' set default Action Order
            ao.Order = 1

            ' Create Default Condition
            Dim ct As New Conditions.AlwaysTrue()
            ct.Context = Me.RoutingRules1.Context()
            ct.Order = 1

            Dim nao As New JalneVan.Actions.ExtendedUpdate()
            nao.Context = Me.RoutingRules1.Context()
            nao.UpdateProperty = 27
            nao.Order = 2

            ' Create New Rule
            Dim r As New Rule()
            r.Context = Me.RoutingRules1.Context()
            r.Name = "SS_PROJLU"
            r.Conditions.Add(ct)
            r.Actions.Add(ao)
            r.Actions.Add(nao)

            ' Add Rule to Project
            Me.RoutingRules1.Rules.Add(r)
        End If

    End Sub

    ''' <summary>
    ''' Loads the value-check rows into the dialog and saves them back on OK. Each FBARR_SSValCheck
    ''' row becomes a grid row (PropertyValue, ReferenceObjectID). The FBARR_SSVCInfo row selects
    ''' the checked item through XpInfoGet and the evaluator index from its PropertyValue. Saving
    ''' clears old rows and rules with deleteOldXP, adds a new info row with XpInfoSet, then writes
    ''' one FBARR_SSValCheck row per grid row with ReferenceObjectType 4.
    ''' </summary>
    Public Sub ShowValCheckConfigureForm()
        Dim vcf As New JalneVan.frmSS_ValCheck(Me.RoutingRules1.Context)
        Dim row As DataGridViewRow
        Dim n As Integer

        For Each xp As ExtendedProperty In Me.m_RouteStep.ExtendedProperties
            If xp.PropertyKey = "FBARR_SSValCheck" Then
                n = vcf.DataGridView1.Rows.Add
                row = vcf.DataGridView1.Rows(n)
                vcf.DataGridView1(0, n).Value = xp.PropertyValue.ToString
                vcf.DataGridView1(1, n).Value = xp.ReferenceObjectID
            ElseIf xp.PropertyKey = "FBARR_SSVCInfo" Then
                Me.XpInfoGet(vcf, xp)
                vcf.cb_evaluator.SelectedIndex = CInt(xp.PropertyValue.ToString)
            End If
        Next

        If vcf.ShowDialog = DialogResult.OK Then
            deleteOldXP()
            Me.XpInfoSet(vcf)
            For Each row In vcf.DataGridView1.Rows
                ' The last grid row is skipped; it is the DataGridView's empty new-row when adding
                ' rows is allowed.
                If Not row.Index = vcf.DataGridView1.Rows.Count - 1 Then
                    Dim ParentXP As ExtendedProperty = Me.m_RouteStep.ExtendedProperties.AddNew
                    ParentXP.PropertyKey = "FBARR_SSValCheck"
                    ParentXP.PropertyValue = row.Cells(0).Value.ToString

                    ParentXP.ReferenceObjectID = CLng(row.Cells(1).Value)
                    ParentXP.ReferenceObjectType = 4

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Value ranges are stored with the lower bound in PropertyValue, the upper bound in KeyGroup1
    ''' and the target ID in ReferenceObjectID. "A" and "Z" mark the open ends and are shown in the
    ''' grid as "-" &amp; ChrW(8734) and ChrW(8734). The FBARR_SSVRInfo row holds the chosen field's
    ''' ID.
    ''' </summary>
    Public Sub ShowValRangeConfigureForm()
        Dim vrf As New JalneVan.frmSS_ValRange(Me.RoutingRules1.Context)
        Dim row As DataGridViewRow
        Dim n As Integer
        For Each xp As ExtendedProperty In Me.m_RouteStep.ExtendedProperties
            If xp.PropertyKey = "FBARR_SSValRange" Then
                n = vrf.DataGridView1.Rows.Add
                row = vrf.DataGridView1.Rows(n)
                If xp.PropertyValue.ToString = "A" Then
                    vrf.DataGridView1(0, n).Value = "-" & ChrW(8734)
                Else
                    vrf.DataGridView1(0, n).Value = xp.PropertyValue.ToString
                End If
                If xp.KeyGroup1.ToString = "Z" Then

                    vrf.DataGridView1(1, n).Value = ChrW(8734)
                Else
                    vrf.DataGridView1(1, n).Value = xp.KeyGroup1.ToString
                End If
                vrf.DataGridView1(2, n).Value = xp.ReferenceObjectID
            ElseIf xp.PropertyKey = "FBARR_SSVRInfo" Then
                ' Selects the option whose Field ID equals the stored ID; items that are not
                ' Fields are skipped, and the selection is unchanged when no field matches.
                Dim f As JalneVan.Field
                f = CType(Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.Field, CLng(xp.PropertyValue)), JalneVan.Field)
                For i As Integer = 0 To vrf.cb_optionToCheck.Items.Count - 1
                    If Not vrf.cb_optionToCheck.Items(i) Is Nothing Then
                        If TypeOf vrf.cb_optionToCheck.Items(i) Is JalneVan.Field Then
                            If CType(vrf.cb_optionToCheck.Items(i), JalneVan.Field).ID = f.ID Then
                                vrf.cb_optionToCheck.SelectedIndex = i
                                Exit For
                            End If

                        End If
                    End If
                Next
            End If


        Next
        ' On OK, old rows and rules are cleared and the info row gets the selected field's ID.
        ' Each grid row except the last becomes an FBARR_SSValRange row, with the display symbols
        ' turned back into "A" and "Z".
        If vrf.ShowDialog = DialogResult.OK Then
            deleteOldXP()
            Dim ParentXP As ExtendedProperty = Me.m_RouteStep.ExtendedProperties.AddNew
            ParentXP.PropertyKey = "FBARR_SSVRInfo"
            Dim f As JalneVan.Field
            f = CType(vrf.cb_optionToCheck.SelectedItem, JalneVan.Field)
            ParentXP.PropertyValue = f.ID
            For Each row In vrf.DataGridView1.Rows
                If Not row.Index = vrf.DataGridView1.Rows.Count - 1 Then
                    ParentXP = Me.m_RouteStep.ExtendedProperties.AddNew
                    ParentXP.PropertyKey = "FBARR_SSValRange"
                    If row.Cells(0).Value.ToString = "-" & ChrW(8734) Then
                        ParentXP.PropertyValue = "A"
                    Else
                        ParentXP.PropertyValue = row.Cells(0).Value.ToString
                    End If
                    If row.Cells(1).Value.ToString = ChrW(8734) Then
                        ParentXP.KeyGroup1 = "Z"
                    Else
                        ParentXP.KeyGroup1 = row.Cells(1).Value.ToString
                    End If

                    ParentXP.ReferenceObjectID = CLng(row.Cells(2).Value)
                    ParentXP.ReferenceObjectType = 4
                End If
            Next




        End If

    End Sub
    ''' <summary>
    ''' Flags every row with one of the four FBARR_SS keys DeleteDbStore, calls Clean, and clears
    ''' the rule list. FBARR_XML chunks are not touched here; FBObjectUpdate replaces those, and
    ''' only when the rule list is non-empty.
    ''' </summary>
    Public Sub deleteOldXP()
        For Each xp As ExtendedProperty In Me.m_RouteStep.ExtendedProperties

            If xp.PropertyKey = "FBARR_SSValCheck" Or _
                        xp.PropertyKey = "FBARR_SSVCInfo" Or _
                        xp.PropertyKey = "FBARR_SSValRange" Or _
                        xp.PropertyKey = "FBARR_SSVRInfo" Then
                xp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteDbStore
            End If
        Next
        Me.m_RouteStep.ExtendedProperties.Clean()
        If Me.RoutingRules1.Rules IsNot Nothing Then
            Me.RoutingRules1.Rules.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Selects the dialog option matching the code in KeyGroup10. Field items match when
    ''' Field.Number equals the code. Other items match codes 21 to 27 against the text of the
    ''' corresponding description; for example, 24 selects "Document Name". KeyGroup10 must convert
    ''' to Integer, or CType throws.
    ''' </summary>
    Public Sub XpInfoGet(ByRef vcf As frmSS_ValCheck, ByRef m_Item As ExtendedProperty)

        Dim idx As Integer
        For idx = 0 To vcf.cb_optionToCheck.Items.Count - 1
            If TypeOf vcf.cb_optionToCheck.Items(idx) Is JalneVan.Field Then
                Dim testfld As JalneVan.Field = CType(vcf.cb_optionToCheck.Items(idx), JalneVan.Field)
                If testfld.Number = CType(m_Item.KeyGroup10.ToString, Integer) Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                End If
            Else
                If CType(m_Item.KeyGroup10.ToString, Integer) = 21 And vcf.cb_optionToCheck.Items(idx).ToString = "File Notes" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 22 And vcf.cb_optionToCheck.Items(idx).ToString = "Document Separator" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 23 And vcf.cb_optionToCheck.Items(idx).ToString = "Document Divider" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 24 And vcf.cb_optionToCheck.Items(idx).ToString = "Document Name" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 25 And vcf.cb_optionToCheck.Items(idx).ToString = "Document Notes" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 26 And vcf.cb_optionToCheck.Items(idx).ToString = "Routed Item Comment" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                ElseIf CType(m_Item.KeyGroup10.ToString, Integer) = 27 And vcf.cb_optionToCheck.Items(idx).ToString = "Scripted" Then
                    vcf.cb_optionToCheck.SelectedIndex = idx
                    Exit For
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Adds the FBARR_SSVCInfo row. A Field selection becomes "F" plus its Number, so field number
    ''' 7 gives "F7" and is stored as 7. Other items lose their spaces, so "Routed Item Comment"
    ''' gives RoutedItemComment and is stored as 26. A name that matches no enum member leaves
    ''' KeyGroup10 unset. The evaluator index goes into PropertyValue.
    ''' </summary>
    Public Sub XpInfoSet(ByRef vcF As frmSS_ValCheck)
        Dim ParentXP As ExtendedProperty = Me.m_RouteStep.ExtendedProperties.AddNew
        ParentXP.PropertyKey = "FBARR_SSVCInfo"
        Dim selectedref As String
        Dim selectedrefobject As SSValueCheckCompareObject
        Dim fld As JalneVan.Field
        Dim fldstr As String
        If TypeOf vcF.cb_optionToCheck.SelectedItem Is JalneVan.Field Then 'if the opreation attached to a field
            fld = CType(vcF.cb_optionToCheck.SelectedItem, JalneVan.Field)
            selectedref = String.Format("F{0}", fld.Number)
        Else
            'get string
            fldstr = vcF.cb_optionToCheck.SelectedItem.ToString
            selectedref = fldstr.Replace(" ", String.Empty)
        End If

        For Each cref As Integer In System.Enum.GetValues(GetType(SSValueCheckCompareObject))
            selectedrefobject = CType(cref, SSValueCheckCompareObject)
            If selectedrefobject.ToString = selectedref Then
                ParentXP.KeyGroup10 = cref
                Exit For
            End If
        Next

        ParentXP.PropertyValue = vcF.cb_evaluator.SelectedIndex
    End Sub

    ''' <summary>
    ''' Sets the single-assign layout: the label reads "User:" at x 21 and the combo starts 5 pixels
    ''' to its right. The help label, the assign-user term and its label are hidden, and the term
    ''' controls are brought to the front.
    ''' </summary>
    Public Sub SingleAssignTabSet()
        Me.lbUser.Text = "User:"
        Me.lbUser.Location = New System.Drawing.Point(21, Me.lbUser.Location.Y)
        Me.cmbNameUser.Location = New System.Drawing.Point(Me.lbUser.Location.X + Me.lbUser.Width + 5, Me.cmbNameUser.Location.Y)
        Me.lblDefHelp.Visible = False


        Me.TermUC_StandardStep_AssignUser.Visible = False
        Me.TermUC_StandardStep_AssignUser.BringToFront()
        Me.termDueDateUC.BringToFront()

        Me.lblTerm.Visible = False

    End Sub

    ''' <summary>
    ''' Before the user source fills, the IDs of every user in every project group who is active and
    ''' not ClipboardOnly, Hidden or FormsOnly are added to the filter's MultiIDs. Groups and their
    ''' users are filled along the way, and an exception ends the loop keeping the IDs gathered so
    ''' far.
    ''' </summary>
    Private Sub PerformByUsers_BeforeFillSource(ByRef FBSource As BaseCollection) Handles PerformByUsers.FBBeforeFillSource
        Dim users As UserCollection = CType(FBSource, UserCollection)
        Try
            _FBProject.Groups.Fill()
            For Each g As JalneVan.Group In _FBProject.Groups
                g.Users.Fill()
                For Each u As JalneVan.User In g.Users
                    If u.Active AndAlso Not u.ClipboardOnly AndAlso Not u.Hidden AndAlso Not u.FormsOnly Then
                        users.Filter.MultiIDs.Add(u.UserID)
                    End If
                Next
            Next

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' After the user source fills, pseudo users with IDs -2, -3 and -9 are added, plus -6 only
    ''' when _ShowMulti is off, and the list is sorted by UserID.
    ''' </summary>
    Private Sub PerformByUsers_AfterFillSource(ByRef FBSource As BaseCollection, ByRef SelectionMode As System.Windows.Forms.SelectionMode) Handles PerformByUsers.FBAfterFillSource
        Dim users As UserCollection = CType(FBSource, UserCollection)

        ' These values were pulled for the enumeration AssignTypes in System.Data.vb
        Dim oUser As New JalneVan.User
        oUser.Name = "-" & My.Resources.Route_Step_String6
        oUser.DisplayName = My.Resources.Route_Step_String6
        oUser.ID = -2
        users.Items.Add(oUser)

        oUser = New JalneVan.User
        oUser.Name = "-" & My.Resources.Route_Step_String7
        oUser.DisplayName = My.Resources.Route_Step_String7
        oUser.ID = -3
        users.Items.Add(oUser)

        If Not _ShowMulti Then
            oUser = New JalneVan.User
            oUser.Name = "-" & My.Resources.Route_Step_String29
            oUser.DisplayName = My.Resources.Route_Step_String29
            oUser.ID = -6
            users.Items.Add(oUser)
        End If

        oUser = New JalneVan.User
        oUser.Name = "-" & My.Resources.Route_Step_AssignedByUser
        oUser.DisplayName = My.Resources.Route_Step_AssignedByUser
        oUser.ID = -9
        users.Items.Add(oUser)

        'sort users
        users.Items.Sort("UserID")
    End Sub

    ''' <summary>
    ''' Each Tabs method removes its tab only when present, so a repeated call does nothing more,
    ''' and each ends by removing the anonymous tab.
    ''' </summary>
    Public Sub TabsShowLegacy()
        ' Remove Advanced Rules
        If Me.TabControl1.TabPages.Contains(Me.tabAdvancedRoutingRules) Then
            Me.TabControl1.TabPages.Remove(Me.tabAdvancedRoutingRules)
        End If
        RemoveAnonTab()
    End Sub
    Public Sub TabsShowMulti()
        ' Remove Assign User Tab
        If Me.TabControl1.TabPages.Contains(Me.tabAssigntoUser) Then
            Me.TabControl1.TabPages.Remove(Me.tabAssigntoUser)
        End If
        RemoveAnonTab()
    End Sub
    Public Sub TabsShowSingle()
        ' Remove Multiple Assign Tab
        If Me.TabControl1.TabPages.Contains(Me.tabMultiUser) Then
            Me.TabControl1.TabPages.Remove(Me.tabMultiUser)
        End If
        RemoveAnonTab()
    End Sub
    Public Sub TabsHideReminders()
        If Me.TabControl1.TabPages.Contains(Me.tabReminders) Then
            Me.TabControl1.TabPages.Remove(Me.tabReminders)
        End If
        RemoveAnonTab()
    End Sub

    ''' <summary>
    ''' Inserts the anonymous tab at position 1, just after the first tab, and removes the assign,
    ''' tasks and checklist tabs. A later TabsShow* or TabsHideReminders call removes it again.
    ''' </summary>
    Public Sub TabsAnonymousSetup()
        ' Anonymous tab setup
        If Me.TabControl1.TabPages.Contains(Me.tabAssigntoUser) Then
            Me.TabControl1.TabPages.Remove(Me.tabAssigntoUser)
        End If
        If Me.TabControl1.TabPages.Contains(Me.TabTasks) Then
            Me.TabControl1.TabPages.Remove(Me.TabTasks)
        End If
        If Me.TabControl1.TabPages.Contains(Me.tabRSChkLst) Then
            Me.TabControl1.TabPages.Remove(Me.tabRSChkLst)
        End If
        If Not Me.TabControl1.TabPages.Contains(Me.tabAnonymous) Then
            Me.TabControl1.TabPages.Insert(1, Me.tabAnonymous)
        End If

    End Sub

    Private Sub RemoveAnonTab()
        ' Anonymous tab setup
        If Me.TabControl1.TabPages.Contains(Me.tabAnonymous) Then
            Me.TabControl1.TabPages.Remove(Me.tabAnonymous)
        End If
    End Sub

    ''' <summary>
    ''' Trims the term types offered in the term picker. For the output term of a value-check pair,
    ''' types whose upper-cased full names end in DOCUMENTTERM, FILETERM, LITERALTERM,
    ''' PROJECTLOOKUPTERM, REPLACEABLETEXTTERM, VALUECHECKTERM or RANGETERM are removed. For the
    ''' check term, RangeTerm is added when absent. Types is a List passed ByVal, so these changes
    ''' still reach the caller's list.
    ''' </summary>
    Private Sub TermUCAssign_FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of System.Type)) Handles TermUC_StandardStep_AssignUser.FBEvent_Before_TermsLoaded
        Application.DoEvents()

        If TypeOf sender Is frmARRTermSelect Then
            Dim term As frmARRTermSelect = DirectCast(sender, frmARRTermSelect)

            ' Enforce no field types in _ACT_AssignTask
            ' Assign User            
            If term.ParentTermUC = "TermUC_ValueCheckTermPair_OutputTerm" Then
                Dim removeList As New List(Of System.Type)
                For Each o As System.Type In Types

                    If o.ToString.ToUpper.EndsWith("DOCUMENTTERM") Then
                        removeList.Add(o)
                    End If
                    If o.ToString.ToUpper.EndsWith("FILETERM") Then
                        removeList.Add(o)
                    End If

                    If o.ToString.ToUpper.EndsWith("LITERALTERM") Then
                        removeList.Add(o)
                    End If

                    If o.ToString.ToUpper.EndsWith("PROJECTLOOKUPTERM") Then
                        removeList.Add(o)
                    End If

                    If o.ToString.ToUpper.EndsWith("REPLACEABLETEXTTERM") Then
                        removeList.Add(o)
                    End If

                    If o.ToString.ToUpper.EndsWith("VALUECHECKTERM") Then
                        removeList.Add(o)
                    End If

                    If o.ToString.ToUpper.EndsWith("RANGETERM") Then
                        removeList.Add(o)
                    End If

                Next

                ' Removal happens after the scan because changing Types inside its own For Each
                ' would throw.
                For Each wrongterm As System.Type In removeList

                    Types.Remove(wrongterm)

                Next

            ElseIf term.ParentTermUC = "TermUC_ValueCheckTermPair_CheckTerm" Then
                Dim removeList As New List(Of System.Type)
                Dim foundRT As Boolean = False

                For Each o As System.Type In Types

                    If o.ToString.ToUpper.EndsWith("RANGETERM") Then
                        foundRT = True
                    End If

                Next

                For Each wrongterm As System.Type In removeList

                    Types.Remove(wrongterm)

                Next

                ' Add Range Term
                If Not foundRT Then
                    Dim rt As New JalneVan.Conditions.RangeTerm()
                    Types.Add(rt.GetType)
                End If

            End If

        End If

    End Sub

#Region "Reminders"

    ''' <summary>
    ''' A new Reminder is added to the step only when the editor returns OK; the list is then
    ''' rebuilt with it selected.
    ''' </summary>
    Private Sub btnReminderAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReminderAdd.Click
        With m_RouteStep
            Dim rsr As New Reminder()
            If EditRouteStepReminder(rsr, True) Then
                FillRouteStepReminderListBox(rsr)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Edits the selected reminder; on OK the list is rebuilt and the same object is selected
    ''' again.
    ''' </summary>
    Private Sub btnReminderEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReminderEdit.Click
        If Me.lstReminderActions.SelectedIndex > -1 Then
            If EditRouteStepReminder(CType(Me.lstReminderActions.SelectedItem, Reminder), False) Then
                FillRouteStepReminderListBox(CType(Me.lstReminderActions.SelectedItem, Reminder))
            End If

        End If
    End Sub

    ''' <summary>
    ''' The confirmation comes before the selection check. Removal acts on the step's Reminders, and
    ''' the rebuilt list selects its first item.
    ''' </summary>
    Private Sub btnReminderRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReminderRemove.Click
        If MessageBox.Show("Are you sure you want to remove the action from the list?", "Remove Action", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        If Me.lstReminderActions.SelectedIndices.Count > 0 Then
            m_RouteStep.Reminders.Remove(CType(Me.lstReminderActions.SelectedItems(0), Reminder))
            FillRouteStepReminderListBox(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected reminder up one place in both the list box and m_RouteStep.Reminders
    ''' using the same indices. This relies on FillRouteStepReminderListBox having listed the
    ''' reminders in collection order; for example, index 2 is removed and reinserted at 1 in both.
    ''' </summary>
    Private Sub btnReminderMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReminderMoveUp.Click
        Dim selIndex As Integer = lstReminderActions.SelectedIndex
        Dim itm As Object = lstReminderActions.SelectedItem

        If itm IsNot Nothing AndAlso selIndex > 0 Then
            lstReminderActions.Items.RemoveAt(selIndex)
            lstReminderActions.Items.Insert(selIndex - 1, itm)
            lstReminderActions.SelectedItem = itm
            m_RouteStep.Reminders.RemoveAt(selIndex)
            m_RouteStep.Reminders.Insert(selIndex - 1, CType(itm, Reminder))
        End If

    End Sub

    ''' <summary>
    ''' Mirror of move-up using the next index; the last item cannot move down.
    ''' </summary>
    Private Sub btnReminderMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReminderMoveDown.Click
        Dim selIndex As Integer = lstReminderActions.SelectedIndex
        Dim itm As Object = lstReminderActions.SelectedItem

        If selIndex <> -1 AndAlso selIndex + 1 < lstReminderActions.Items.Count Then
            lstReminderActions.Items.RemoveAt(selIndex)
            lstReminderActions.Items.Insert(selIndex + 1, itm)
            lstReminderActions.SelectedItem = itm
            m_RouteStep.Reminders.RemoveAt(selIndex)
            m_RouteStep.Reminders.Insert(selIndex + 1, CType(itm, Reminder))
        End If
    End Sub

    ''' <summary>
    ''' Lists reminders in collection order and selects selR when it is listed, otherwise the first
    ''' item; an empty list leaves no selection.
    ''' </summary>
    Private Sub FillRouteStepReminderListBox(ByVal selR As Reminder)
        Dim rsrLI As Reminder

        lstReminderActions.Items.Clear()
        For Each rsrLI In m_RouteStep.Reminders
            lstReminderActions.Items.Add(rsrLI)

        Next
        If Not selR Is Nothing AndAlso lstReminderActions.Items.Contains(selR) Then
            lstReminderActions.SelectedItem = selR
        Else
            If lstReminderActions.Items.Count > 0 Then
                lstReminderActions.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the reminder editor with the connections and the rule context, filling business
    ''' settings first when they are not yet filled. Returns True on OK. Only a new reminder is
    ''' added, and what is added is the dialog's Reminder property.
    ''' </summary>
    Private Function EditRouteStepReminder(ByVal rsr As Reminder, ByVal newItem As Boolean) As Boolean
        Dim frmRemnder As Forms.frmReminder = New Forms.frmReminder(rsr, Connections, Me.RoutingRules1.Context)
        If (Not Me.FBBus.Settings.Filled) Then Me.FBBus.Settings.Fill()
        If frmRemnder.ShowDialog() = DialogResult.OK Then
            If newItem Then
                m_RouteStep.Reminders.Add(frmRemnder.Reminder)
            End If

            Return True
        Else
            Return False
        End If

    End Function

#End Region

    ''' <summary>
    ''' Apart from the Multi-Vote handling, the reminders tab is re-added at the end when missing.
    ''' The first lock/unlock pair is shown only for Single User and Multi-Load and is unchecked
    ''' otherwise. The step type is then written with the same mapping as FBObjectUpdate.
    ''' </summary>
    Private Sub cboStepType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStepType.SelectedIndexChanged
        ' Remove tab if Multivote has been set
        If Me.cboStepType.SelectedItem.ToString.ToUpper = "MULTI-VOTE" Then
            ' Multi-Vote with reminders asks first. OK clears the list box and
            ' m_RouteStep.Reminders and removes the tab. Cancel reverts to index 0, which raises
            ' this handler again. With no reminders, the tab stays.
            If Me.lstReminderActions.Items.Count > 0 Then
                If MessageBox.Show("Escalations are not compatible with the Multi-Vote option.  Set anyways and delete all escalations?",
                                   "Step Compatibility Conflict", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.OK Then
                    Me.lstReminderActions.Items.Clear()
                    Me.m_RouteStep.Reminders.Clear()
                    Me.TabControl1.TabPages.Remove(Me.tabReminders)
                Else
                    cboStepType.SelectedIndex = 0
                End If
            End If
        Else
            ' Not Multi-vote, ensure item is in the list...
            If Not Me.TabControl1.TabPages.Contains(Me.tabReminders) Then
                Me.TabControl1.TabPages.Add(Me.tabReminders)
            End If
            'If "SINGLE USER" or "MULTI-LOAD", show lock and unlock options
            If cboStepType.SelectedItem.ToString.ToUpper.Equals("SINGLE USER") OrElse cboStepType.SelectedItem.ToString.ToUpper.Equals("MULTI-LOAD") Then
                Me.chkLockDocument1.Visible = True
                Me.chkUnlockDocument1.Visible = True
            Else
                Me.chkLockDocument1.Visible = False
                Me.chkLockDocument1.Checked = False
                Me.chkUnlockDocument1.Visible = False
                Me.chkUnlockDocument1.Checked = False
            End If

        End If
        Try
            If cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-ALL") Then
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiAll
            ElseIf cboStepType.SelectedItem.ToString().ToUpper().Equals("MULTI-LOAD") Then
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad
            Else
                Me.m_RouteStep.StepType = FBEnumerations.RouteStepType.Standard
            End If
        Catch
        End Try

    End Sub

    Private Sub PreserveChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_prsvUser.CheckedChanged, cb_prsvDueDate.CheckedChanged

        If cb_prsvDueDate.Checked And cb_prsvUser.Checked Then

        ElseIf (cb_prsvDueDate.Checked And cb_prsvUser.Checked = False) Then

        ElseIf (cb_prsvDueDate.Checked = False And cb_prsvUser.Checked) Then

        End If

    End Sub

    ''' <summary>
    ''' Each unlock checkbox is enabled only while its lock checkbox is checked and is unchecked
    ''' when disabled, so unlock is never set without lock. Both pairs are updated whichever box
    ''' raised the event.
    ''' </summary>
    Private Sub chkLockDocument_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLockDocument1.CheckedChanged, chkLockDocument2.CheckedChanged
        ' lock document can only be >disabled< if unlock document has not been set
        chkUnlockDocument1.Enabled = chkLockDocument1.Checked
        If chkUnlockDocument1.Enabled = False Then chkUnlockDocument1.Checked = False
        chkUnlockDocument2.Enabled = chkLockDocument2.Checked
        If chkUnlockDocument2.Enabled = False Then chkUnlockDocument2.Checked = False

    End Sub

    ''' <summary>
    ''' Shows information only; no setting changes.
    ''' </summary>
    Private Sub btnAnonymousDontWait_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnonymousDontWait.Click

        MessageBox.Show("The Workflow will not wait on the Anonymous User to submit their form before continuing.", "Anonymous Setup", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' The new-visit email term and its label are enabled only while the checkbox is checked.
    ''' </summary>
    Private Sub chkInitiailzeNewVisit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSetVisitEmail.CheckedChanged
        termNewVisitEmail.Enabled = chkSetVisitEmail.Checked
        lblNewVisitEmail.Enabled = chkSetVisitEmail.Checked
    End Sub

    Private Sub btnSetVisitEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetVisitEmail.Click

        MessageBox.Show("If an Anonymous Visit has not been created for this Document/RoutePath then it will be started with this Email.  If an Anonymous Visit does already exist, this will change the Email.", "Anonymous Setup", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub cboForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        ' only enable settings if an EForm has been selected.
        grpAnonSettings.Enabled = Not (cboForms.SelectedIndex = -1)
    End Sub
End Class
End Namespace
