' Provides a WinForms dialog for editing one route step: its name, performers, check value, tasks,
' checklist, field updates, email settings and routing rules. InitData runs first and sets the
' shared state (m_RouteStep, _FBRoute, _FBProject and the rule editor's context), and it rebuilds
' the routing rules from stored XML chunks. GetProperties then fills the check-value boxes, the
' three child lists and the user name from that state. While the dialog is open, event handlers
' keep the step type, performer lists and child route choice consistent with each other.
' FBObjectUpdate validates the input, writes the check value and field number, calls the base
' update, and saves the email settings. It then splits the sorted, serialized rules into numbered
' extended-property chunks.
Imports JalneVan.Business
Imports System.TEXT
Imports JalneVan.UI.Forms
Imports JalneVan.Business.FBFunctions
Imports System.Data.SqlClient

Imports FBSharpLibClass
Imports System.Xml
Imports Newtonsoft.Json

Namespace UI.Forms
''' <summary>
''' Edit form for the business object JalneVan.RouteStep. The form has the same short name, so the
''' code always refers to the business type by its qualified name.
''' </summary>
Public Class RouteStep

#Region " Control Layout "

#Region " Variables "
    ''' <summary>
    ''' Step being edited. InitData sets it either to the object passed in or to a new RouteStep,
    ''' and every handler reads and changes this same instance.
    ''' </summary>
    Private m_RouteStep As JalneVan.RouteStep
    Private _ChildRouteTypeList As ArrayList = Nothing
    Private _RejectStepTypeList As ArrayList = Nothing
    ''' <summary>
    ''' Project that owns the step's route, resolved in InitData from the route's ProjectID. Its
    ''' Fields collection backs the value-check panels and the field-update grid.
    ''' </summary>
    Private _FBProject As JalneVan.Project = Nothing
    ''' <summary>
    ''' Route that contains the step, looked up through FBBus by the step's RouteID; it exists
    ''' mainly to supply the project ID and the rule context.
    ''' </summary>
    Private _FBRoute As JalneVan.Route = Nothing
#End Region

    ''' <summary>
    ''' The parameterless constructor always removes the advanced routing rules tab.
    ''' </summary>
    Public Sub New()
        'Required by the Windows Form Designer
        InitializeComponent()

        TabsShowLegacy()

    End Sub

    ''' <summary>
    ''' Passing True keeps the routing rules tab; passing False removes it, the same as the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(showRules As Boolean)
        'Required by the Windows Form Designer
        InitializeComponent()

        If showRules = False Then
            TabsShowLegacy()
        End If
    End Sub

    ''' <summary>
    ''' Returns Cancel without saving when validation fails or when the check-value, base update or
    ''' email settings step throws. Once those steps succeed it returns OK, even when serializing
    ''' the rules fails, in which case only a message is shown.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult

        ' Whitespace-only names are rejected because the length is taken after trimming. A valid
        ' name also clears any earlier error icon on the field.
        If Me.StepName.Text.Trim.Length = 0 Then
            HandleError(StepName, My.Resources.Route_Step_String1)
            Return DialogResult.Cancel
        Else
            Me.ErrorProvider1.SetError(StepName, String.Empty)
        End If

        ' A step needs a performer: either a nonzero user ID, or at least one entry in the user or
        ' group list. For example, "0" or an empty ID with both lists empty cancels, while an ID
        ' of "17" passes even with empty lists.
        If (Me.txtUserID.Text = "0" Or Me.txtUserID.Text = String.Empty) And Me.PerformByUsers.listBox1.Items.Count = 0 And Me.PerformByGroups.listBox1.Items.Count = 0 Then
            HandleError(StepType, My.Resources.Route_Step_String2)
            Return DialogResult.Cancel
        End If

        Try


            With m_RouteStep

                ' For Number and Date fields the check value is a range stored as "from|to". For
                ' example, from 5 and to 10 give "5|10", which GetProperties splits again. For
                ' other field types the text box value is stored as typed.
                Select Case CheckValuePanel()
                    Case JalneVan.FBEnumerations.FieldType.Number, JalneVan.FBEnumerations.FieldType.DateField

                        Me.txtCheckString.Text = Me.txtCheckFrom.Text.Trim & "|" & Me.txtCheckTo.Text.Trim

                End Select

                ' If no field is selected, or FindField throws or returns nothing, the exception
                ' is swallowed and FieldNumber keeps its previous value.
                Try
                    m_RouteStep.FieldNumber = _FBProject.Fields.FindField(Me.ValueCheck.SelectedValue).Number
                Catch ex As Exception

                End Try
                Try
                    m_RouteStep.FieldValue = Me.txtCheckString.Text
                Catch ex As Exception

                End Try

                ' The base update runs after FieldNumber and FieldValue are set. A failure here or
                ' in SaveSettings falls to the outer Catch and returns Cancel.
                MyBase.FBObjectUpdate()

            End With

            CustomEmail1.SaveSettings(m_RouteStep)

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_Step_String3)
            Return DialogResult.Cancel
        End Try

        ' Errors from here on only show a message; the dialog still returns OK, so the step saves
        ' even if the rules could not be stored.
        Try

            Dim settingsExtendedProperty As ExtendedProperty = Nothing

            ' Every stored rule chunk is flagged Delete before new chunks are appended, so a save
            ' replaces the whole chunk set. With no rules at all, the old chunks are still flagged
            ' and nothing new is added.
            If m_RouteStep.ExtendedProperties.Count > 0 Then

                ' Set every extended property key FBARR_XML to delete
                For Each ep As ExtendedProperty In m_RouteStep.ExtendedProperties
                    If ep.PropertyKey = "FBARR_XML" Then
                        ep.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                    End If
                Next
            End If

            If Not RoutingRules1.Rules Is Nothing Then
                If RoutingRules1.Rules.Count > 0 Then

                    ' Rules are sorted by their Order value before serialization, so the stored
                    ' XML lists them in evaluation order.
                    RoutingRules1.Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))

                    'Convert array to XML doc, convert to string for storage.
                    Dim xml As String = FBFunctions.SerializeToString(RoutingRules1.Rules)

                    ' Chunks of 1500 characters are cut while more than 2000 remain, and the rest
                    ' becomes one final chunk of at most 2000. For example, 3700 characters give
                    ' chunks of 1500, 1500 and 700, while 1800 characters give a single chunk of
                    ' 1800.
                    Dim blockCount As Integer = 1
                    While xml.Length > 2000
                        settingsExtendedProperty = m_RouteStep.ExtendedProperties.AddNew
                        ' KeyGroup1 is always eight digits, zero-padded (7 becomes "00000007", 12
                        ' becomes "00000012"). InitData's sort by KeyGroup1 compares strings, so
                        ' without padding "10" would sort before "2" and the XML would be
                        ' reassembled out of order.
                        If blockCount < 10 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("0000000{0}", blockCount)
                        ElseIf blockCount < 100 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("000000{0}", blockCount)
                        ElseIf blockCount < 1000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("00000{0}", blockCount)
                        ElseIf blockCount < 10000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("0000{0}", blockCount)
                        ElseIf blockCount < 100000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("000{0}", blockCount)
                        ElseIf blockCount < 1000000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("00{0}", blockCount)
                        Else
                            settingsExtendedProperty.KeyGroup1 = String.Format("0{0}", blockCount)
                        End If
                        ' Every chunk shares the key FBARR_XML. InitData gathers only this key and
                        ' the flagging loop above targets it, so other extended properties are
                        ' left untouched.
                        settingsExtendedProperty.PropertyKey = "FBARR_XML"
                        settingsExtendedProperty.PropertyValue = xml.Substring(0, 1500)
                        xml = xml.Substring(1500)
                        blockCount += 1
                    End While
                    ' The remainder is stored with the next block number. When the loop never ran,
                    ' it is block 1 and holds the whole XML.
                    If xml.Length > 0 Then
                        settingsExtendedProperty = m_RouteStep.ExtendedProperties.AddNew
                        If blockCount < 10 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("0000000{0}", blockCount)
                        ElseIf blockCount < 100 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("000000{0}", blockCount)
                        ElseIf blockCount < 1000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("00000{0}", blockCount)
                        ElseIf blockCount < 10000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("0000{0}", blockCount)
                        ElseIf blockCount < 100000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("000{0}", blockCount)
                        ElseIf blockCount < 1000000 Then
                            settingsExtendedProperty.KeyGroup1 = String.Format("00{0}", blockCount)
                        Else
                            settingsExtendedProperty.KeyGroup1 = String.Format("0{0}", blockCount)
                        End If
                        settingsExtendedProperty.PropertyKey = "FBARR_XML"
                        settingsExtendedProperty.PropertyValue = xml
                    End If

                End If
            End If

        Catch exRule As Exception
            MessageBox.Show(My.Resources.Route_Step_String26 & " : " & ControlChars.NewLine & exRule.Message)
        End Try
        Return DialogResult.OK

    End Function


    ''' <summary>
    ''' Resolves the step, bus, route and project, then loads the routing rules. It must run before
    ''' GetProperties and the handlers, because they rely on m_RouteStep and _FBProject.
    ''' </summary>
    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then
            m_RouteStep = New JalneVan.RouteStep
        Else
            m_RouteStep = m_FBObject
        End If
        Me.m_CaptionTitle = My.Resources.Route_Step_String4

        ' When no bus was supplied, it is taken from the object's parent chain. A failure is
        ' swallowed and surfaces later at the route lookup.
        If FBBus Is Nothing Then
            Try
                FBBus = m_FBObject.FindParent(FBEnumerations.ObjectType.Business)

            Catch ex As Exception

            End Try
        End If

        ' The route must be resolved before the project, because the project ID comes from the
        ' route.
        Me._FBRoute = Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.Route, CType(m_FBObject, JalneVan.RouteStep).RouteID)
        Me._FBProject = Me.FBBus.GetObjectItem(FBEnumerations.ObjectType.Project, _FBRoute.ProjectID)

        Try

            Dim sbExtendedProperties As New StringBuilder
            Dim xmlDoc As New XmlDocument()

            ' Sorting by the padded KeyGroup1 puts the chunks back in block order, so appending
            ' the FBARR_XML values rebuilds the XML string written by FBObjectUpdate.
            If m_RouteStep.ExtendedProperties.Count > 0 Then
                m_RouteStep.ExtendedProperties.Sort("KeyGroup1")
                For Each ep As ExtendedProperty In m_RouteStep.ExtendedProperties
                    If ep.PropertyKey = "FBARR_XML" Then
                        sbExtendedProperties.Append(ep.PropertyValue)
                    End If
                Next
            End If

            ' Rules starts as an empty list, so the rule editor always has a list, even when
            ' nothing is stored or the stored XML cannot be read.
            Me.RoutingRules1.Rules = New List(Of Rule)

            Try
                If sbExtendedProperties.Length > 0 Then
                    ' LoadXml runs first as a well-formedness check. A broken or incomplete chunk
                    ' set throws here, shows a message and leaves Rules empty, before
                    ' deserialization is attempted.
                    xmlDoc.LoadXml(sbExtendedProperties.ToString())

                    If Not xmlDoc Is Nothing Then

                        'Deserialize xml to ruleSet.

                        Dim ruleList As New List(Of Rule)

                        ruleList = FBFunctions.DeserializeFromString(sbExtendedProperties.ToString, ruleList.GetType)

                        Me.RoutingRules1.Rules = ruleList

                    End If
                End If
            Catch exLoadXML As Exception

                MessageBox.Show(My.Resources.Route_Step_String25 & " : LoadXML : " & ControlChars.NewLine & exLoadXML.Message)

            End Try

        Catch ex As Exception

            MessageBox.Show(My.Resources.Route_Step_String25 & " : " & ControlChars.NewLine & ex.Message)

        End Try

        ' The context gives the rule editor the bus, project, route, this step and a fresh
        ' dictionary. loadTree is called only after both Rules and Context are set.
        RoutingRules1.Context = New RoutingRuleContext

        RoutingRules1.Context.Business = FBBus
        RoutingRules1.Context.Dictionary = New Hashtable
        RoutingRules1.Context.Project = Me._FBProject
        RoutingRules1.Context.Route = Me._FBRoute
        RoutingRules1.Context.RouteStep = Me.m_RouteStep

        RoutingRules1.loadTree()

        ' The email control is filled for this project and step here, and FBObjectUpdate writes it
        ' back through SaveSettings.
        CustomEmail1.FillListView(Me._FBProject, m_RouteStep)

    End Sub


    ''' <summary>
    ''' The base class fills the bound controls first. The check-value boxes are then set by hand,
    ''' because their format depends on the selected field's type.
    ''' </summary>
    Protected Overrides Sub GetProperties()

        MyBase.GetProperties()
        With m_RouteStep

            Select Case CheckValuePanel()
                Case JalneVan.FBEnumerations.FieldType.Number, JalneVan.FBEnumerations.FieldType.DateField

                    ' A value without "|" leaves the from/to boxes unchanged. "5|" splits into "5"
                    ' and "", and "|" gives two empty boxes.
                    If .FieldValue.Contains("|") Then

                        Dim arrValue As Array = Nothing

                        arrValue = .FieldValue.Split("|"c)

                        If arrValue(0) IsNot Nothing Then Me.txtCheckFrom.Text = arrValue(0)
                        If arrValue(1) IsNot Nothing Then Me.txtCheckTo.Text = arrValue(1)

                    End If

                Case Else

                    ' This branch also covers Unknown, which is returned when no field is
                    ' selected, so the raw stored value goes into the string box.
                    Me.txtCheckString.Text = .FieldValue

            End Select

            ' Each child collection is filled only if it has not been already, so calling
            ' GetProperties again does not reload data.
            If Not .RouteStepTasks.Filled Then .RouteStepTasks.Fill()
            If Not .Checklist.Filled Then .Checklist.Fill()
            If Not .RouteStepFieldUpdates.Filled Then .RouteStepFieldUpdates.Fill()

            FillRouteStepListBox()
            FillRouteStepChecklistListBox()
            FillRouteStepFieldUpdates()

        End With
        Me.SetUserName()

        ' Index 0 is the placeholder row that RejectStep_BeforeBind inserts, so a step with no
        ' reject target shows that entry instead of nothing.
        If Me.RejectStep.SelectedIndex = -1 Then
            Me.RejectStep.SelectedIndex = 0
        End If

    End Sub

#End Region

#Region " User Code: "


    ''' <summary>
    ''' Shows a name for the ID in txtUserID. An empty, non-numeric or zero ID shows blank text. The
    ''' three reserved IDs show a leading "-" plus a resource label. Any other ID is looked up in a
    ''' Users collection filtered by that ID, preferring DisplayName over Name; a lookup failure
    ''' only writes a debug message and leaves the name blank.
    ''' </summary>
    Private Sub SetUserName()

        Me.txtUserName.Text = String.Empty
        If Me.txtUserID.Text <> String.Empty And IsNumeric(Me.txtUserID.Text) Then
            If CLng(Me.txtUserID.Text) <> 0 Then
                Select Case CLng(Me.txtUserID.Text)

                    Case Is = JalneVan.FBEnumerations.ReservedUsers.Author
                        Me.txtUserName.Text = "-" & My.Resources.Route_Step_String5
                        Exit Sub

                    Case Is = JalneVan.FBEnumerations.ReservedUsers.NoQueue
                        Me.txtUserName.Text = "-" & My.Resources.Route_Step_String6
                        Exit Sub

                    Case Is = JalneVan.FBEnumerations.ReservedUsers.CreatingUser
                        Me.txtUserName.Text = "-" & My.Resources.Route_Step_String7
                        Exit Sub

                    Case Else
                        Dim _Users As UserCollection = Nothing
                        Try
                            _Users = FBBus.MakeObjectItem("Users", FBBus)
                            FBBus.WireCollection(_Users)
                            _Users.Filter.UserID = CLng(Me.txtUserID.Text)
                            If _Users.Filled = False Then _Users.Fill()
                            If _Users.Count > 0 Then txtUserName.Text = IIf(_Users.Item(0).DisplayName.ToString <> String.Empty, _Users.Item(0).DisplayName.ToString(), _Users.Item(0).Name.ToString())
                        Catch ex As Exception
                            Debug.Write("RouteStep: Could not fill users")
                        End Try
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the step being edited from the reject-step choices, so a step cannot reject to
    ''' itself. If several items share the ID, only the last one found is removed.
    ''' </summary>
    Private Sub RejectStep_FBAfterFill(ByRef FBBaseCol As BaseCollection) Handles RejectStep.FBAfterFill
        Dim remove As Base = Nothing
        Dim routeStepItem As JalneVan.RouteStep = Nothing

        For Each item As Object In FBBaseCol
            If TypeOf item Is JalneVan.RouteStep Then
                routeStepItem = CType(item, JalneVan.RouteStep)
                If routeStepItem.RouteStepID = Me.m_RouteStep.RouteStepID Then
                    remove = routeStepItem
                End If
            End If
        Next

        If remove IsNot Nothing Then FBBaseCol.Items.Remove(remove)

    End Sub

    ''' <summary>
    ''' Inserts a placeholder entry at index 0 with RouteStepID and StepNumber 0; GetProperties
    ''' selects it when no reject step is set.
    ''' </summary>
    Private Sub RejectStep_BeforeBind(ByVal items As System.Data.DataSet) Handles RejectStep.FBBeforeBind
        Dim dr As DataRow = items.Tables(0).NewRow()
        dr.Item("Name") = My.Resources.Route_Step_String8
        dr.Item("RouteStepID") = 0
        dr.Item("StepNumber") = 0
        items.Tables(0).Rows.InsertAt(dr, 0)

    End Sub

    ''' <summary>
    ''' Index 0 of the child-route list is the placeholder with RouteID 0.
    ''' StepType_SelectedIndexChanged, ChildRoute_SelectedIndexChanged and the vote panel all treat
    ''' index 0 as "no child route".
    ''' </summary>
    Private Sub ChildRoute_BeforeBind(ByVal items As System.Data.DataSet) Handles ChildRoute.FBBeforeBind

        ' Create a new Row at the top of the dataset. 
        Dim dr As DataRow = items.Tables(0).NewRow()
        dr.Item("Name") = My.Resources.Route_Step_String9
        dr.Item("RouteID") = 0
        items.Tables(0).Rows.InsertAt(dr, 0)

        ' Filter out the route that is attached to the current step
        Dim rowsToDelete As New ArrayList
        ' The search stops at the first row whose RouteID equals the step's own route, so a route
        ' cannot be picked as its own child. Matches are collected first and deleted after the
        ' loop.
        For Each row As DataRow In items.Tables(0).Rows
            If FBFunctions.IsValidColumn(row, "RouteID") Then
                If System.Convert.ToInt64(row.Item("RouteID")) = m_RouteStep.RouteID Then
                    rowsToDelete.Add(row)
                    Exit For
                End If
            End If
        Next

        For Each rowToDelete As DataRow In rowsToDelete
            rowToDelete.Delete()
        Next

        ' AcceptChanges commits the deletion before binding, so the removed route is not shown.
        items.AcceptChanges()

    End Sub

    ''' <summary>
    ''' The placeholder's Number is 0, which CheckValuePanel treats as "no field" and for which it
    ''' hides both value panels.
    ''' </summary>
    Private Sub ValueCheck_BeforeBind(ByVal items As System.Data.DataSet) Handles ValueCheck.FBBeforeBind

        ' Create a new Row at the top of the dataset. 
        Dim dr As DataRow = items.Tables(0).NewRow()
        dr.Item("Name") = My.Resources.Route_Step_String10
        dr.Item("Number") = 0
        items.Tables(0).Rows.InsertAt(dr, 0)

    End Sub

    ''' <summary>
    ''' Shows the panel that matches the selected field and returns that field's type: the number
    ''' panel for Number and Date fields, the string panel for other types. When no field is
    ''' selected or the field is not found, both panels are hidden and Unknown is returned. A
    ''' non-numeric selected value jumps past everything, so the function returns the enum's default
    ''' value and leaves the panels as they are.
    ''' </summary>
    Private Function CheckValuePanel() As JalneVan.FBEnumerations.FieldType

        Dim rType As JalneVan.FBEnumerations.FieldType = FBEnumerations.FieldType.Unknown
        Dim curField As JalneVan.Field = Nothing
        Try
            Dim tLong As Long = CLng(Me.ValueCheck.SelectedValue)
        Catch ex As Exception
            GoTo AfterCheck
        End Try

        If Me.ValueCheck.SelectedValue > 0 Then
            Try
                ' Project fields are filled lazily. A fill or lookup exception is treated the same
                ' as a field that was not found.
                If _FBProject.Fields.Filled = False Then _FBProject.Fields.Fill()
                curField = _FBProject.Fields.FindField(Me.ValueCheck.SelectedValue)
            Catch ex As Exception
                curField = Nothing
            End Try
            If curField IsNot Nothing Then
                ' The string panel is shown first, and Number and Date fields then swap it for the
                ' number panel; both panels sit at the same origin.
                Me.PanelString.Location = New Point(0, 0)
                Me.PanelNumber.Visible = False
                Me.PanelString.Visible = True

                Select Case curField.Type
                    Case JalneVan.FBEnumerations.FieldType.DateField, JalneVan.FBEnumerations.FieldType.Number
                        Me.PanelNumber.Location = New Point(0, 0)
                        Me.PanelString.Visible = False
                        Me.PanelNumber.Visible = True
                End Select
                rType = curField.Type
            Else
                Me.PanelNumber.Visible = False
                Me.PanelString.Visible = False
            End If
        Else
            Me.PanelNumber.Visible = False
            Me.PanelString.Visible = False
        End If
        Return rType

AfterCheck:


    End Function

    ''' <summary>
    ''' When a field is chosen, the boxes are reloaded from the stored FieldValue rather than from
    ''' what was typed. Switching fields therefore discards unsaved check text.
    ''' </summary>
    Private Sub ValueCheck_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValueCheck.SelectedIndexChanged
        If Me.ValueCheck.SelectedIndex > 0 Then
            Select Case CheckValuePanel()
                Case JalneVan.FBEnumerations.FieldType.Number, JalneVan.FBEnumerations.FieldType.DateField
                    If m_RouteStep.FieldValue.Contains("|") Then
                        Dim arrValue As Array = Nothing
                        arrValue = m_RouteStep.FieldValue.Split("|"c)
                        If arrValue(0) IsNot Nothing Then Me.txtCheckFrom.Text = arrValue(0)
                        If arrValue(1) IsNot Nothing Then Me.txtCheckTo.Text = arrValue(1)
                    End If
                Case Else
                    Me.txtCheckString.Text = m_RouteStep.FieldValue
                    ' A stored "|" comes from an empty number or date range. When the field is
                    ' switched to a string type, it is shown as empty instead of a bare separator.
                    If Me.txtCheckString.Text.Trim = "|" Then Me.txtCheckString.Text = String.Empty
            End Select

        Else
            Me.PanelNumber.Visible = False
            Me.PanelString.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Keeps only Date fields in this combo. The loop runs backwards, so removing item i does not
    ''' shift the items not yet visited.
    ''' </summary>
    Private Sub FieldValue_AfterFill(ByRef FBBaseCol As BaseCollection) Handles FieldValue.FBAfterFill
        Dim FBfield As Field = Nothing
        Dim FBFields As FieldCollection = CType(FBBaseCol, FieldCollection)
        For i As Integer = FBBaseCol.Count - 1 To 0 Step -1
            FBfield = FBFields.Item(i)

            If Not FBfield.Type = JalneVan.FBEnumerations.FieldType.DateField Then
                FBBaseCol.Remove(FBfield)
            End If

        Next


    End Sub

    ''' <summary>
    ''' Adds the same "no field" placeholder with Number 0 at the top of the date-field combo.
    ''' </summary>
    Private Sub FieldValue_BeforeBind(ByVal items As System.Data.DataSet) Handles FieldValue.FBBeforeBind

        ' Create a new Row at the top of the dataset. 
        Dim dr As DataRow = items.Tables(0).NewRow()
        dr.Item("Name") = My.Resources.Route_Step_String10
        dr.Item("Number") = 0
        items.Tables(0).Rows.InsertAt(dr, 0)

    End Sub


    ''' <summary>
    ''' Prepends the three reserved pseudo-users to the selectable users, but only once the
    ''' step-type combo has items. Each Insert at 0 pushes the earlier ones down, so the final order
    ''' is CreatingUser, NoQueue, Author, followed by the real users.
    ''' </summary>
    Private Sub PerformByUsers_AfterFillSource(ByRef FBSource As BaseCollection, ByRef SelectionMode As System.Windows.Forms.SelectionMode) Handles PerformByUsers.FBAfterFillSource

        If FBSource Is Nothing = False Then
            If Me.StepType.Items.Count > 0 Then
                Dim NewUser As JalneVan.User

                NewUser = New JalneVan.User
                NewUser.Name = " -" & My.Resources.Route_Step_String5
                NewUser.UserID = FBEnumerations.ReservedUsers.Author
                CType(FBSource, IList).Insert(0, NewUser)

                NewUser = New JalneVan.User
                NewUser.Name = " -" & My.Resources.Route_Step_String6
                NewUser.UserID = FBEnumerations.ReservedUsers.NoQueue
                CType(FBSource, IList).Insert(0, NewUser)

                NewUser = New JalneVan.User
                NewUser.Name = " -" & My.Resources.Route_Step_String7
                NewUser.UserID = FBEnumerations.ReservedUsers.CreatingUser
                CType(FBSource, IList).Insert(0, NewUser)

                ' Several users can then be selected at once.
                SelectionMode = Windows.Forms.SelectionMode.MultiExtended

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs for each item before it is added to the performer list, and gives reserved IDs their
    ''' "-" labels. For a type whose text contains "Standard", the item is set to Nothing unless its
    ''' ID equals the numeric txtUserID; if txtUserID is empty or non-numeric, every item is set to
    ''' Nothing.
    ''' </summary>
    Private Sub PerformByUsers_BeforeAddItem(ByRef item As Base) Handles PerformByUsers.FBBeforeAddItem
        Dim _FBUser As JalneVan.User = CType(item, JalneVan.User)

        ' Text containing the type name System.Data.DataRowView means the combo is showing a row
        ' object rather than a step type name, so nothing is done.
        If Not Me.StepType.Items.Count = 0 AndAlso Not Me.StepType.Text.Contains("System.Data.DataRowView") Then
            If Me.StepType.Text.Contains("Standard") Then
                Select Case _FBUser.UserID
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.Author
                        _FBUser.Name = " -" & My.Resources.Route_Step_String5
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.NoQueue
                        _FBUser.Name = " -" & My.Resources.Route_Step_String6
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.CreatingUser
                        _FBUser.Name = " -" & My.Resources.Route_Step_String7
                End Select
                If Me.txtUserID.Text <> String.Empty And IsNumeric(Me.txtUserID.Text) Then
                    If CLng(Me.txtUserID.Text) <> _FBUser.UserID Then item = Nothing
                Else
                    item = Nothing
                End If
            Else
                Select Case _FBUser.UserID
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.Author
                        _FBUser.Name = " -" & My.Resources.Route_Step_String5
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.NoQueue
                        _FBUser.Name = " -" & My.Resources.Route_Step_String6
                    Case Is = JalneVan.FBEnumerations.ReservedUsers.CreatingUser
                        _FBUser.Name = " -" & My.Resources.Route_Step_String7
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebinds the performer list to the step's Users property after the step type is read. For the
    ''' type named by Route_Step_String12, txtUserID is rebound to the step as well.
    ''' </summary>
    Private Sub StepType_AfterGetValue(ByRef Ctrl As FBEnumerationCombo) Handles StepType.FBAfterGetValue


        If Not Me.StepType.Text.Contains("System.Data.DataRowView") Then
            If Me.StepType.Text.Contains(My.Resources.Route_Step_String12) Then
                Me.txtUserID.FBObject = Me.m_RouteStep
                Me.txtUserID.FBBind()
                Me.PerformByUsers.FBProperty = "Users"
                Me.PerformByUsers.FBObject = m_RouteStep
                Me.PerformByUsers.FBBind()
            Else
                Me.PerformByUsers.FBProperty = "Users"
                Me.PerformByUsers.FBObject = m_RouteStep
                Me.PerformByUsers.FBBind()
            End If
        End If

    End Sub

    ''' <summary>
    ''' For the single-user type, the added user's ID becomes txtUserID and is rebound. For other
    ''' types txtUserID is set to 0, so validation then depends on the user and group lists.
    ''' </summary>
    Private Sub PerformByUsers_ListItemAdded(ByVal Item As Base) Handles PerformByUsers.FBListItemAdded

        If Not Me.StepType.Text.Contains("System.Data.DataRowView") Then
            If Me.StepType.Text.Contains(My.Resources.Route_Step_String12) Then
                Dim _User As JalneVan.User = CType(Item, JalneVan.User)
                Me.txtUserID.Text = _User.UserID.ToString
                Me.txtUserID.FBObject = Me.m_RouteStep
                Me.txtUserID.FBBind()
            Else
                Me.txtUserID.Text = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' The percent panel appears only for a "Vote" type with no child route. The type named by
    ''' Route_Step_String12 uses the single-user panel. Any other type needs the child-route
    ''' placeholder selected; otherwise a message is shown and the type reverts to index 0.
    ''' </summary>
    Private Sub StepType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepType.SelectedIndexChanged


        If Me.StepType.Text.Contains("Vote") And Me.ChildRoute.SelectedIndex = 0 Then
            Me.pnlPercent.Visible = True
        Else
            Me.pnlPercent.Visible = False
        End If

        If Not Me.StepType.Text.Contains("System.Data.DataRowView") Then
            If Me.StepType.Text.Contains(My.Resources.Route_Step_String12) Then
                Me.txtUserID.FBProperty = "UserID"
                Me.txtUserID.FBObject = Me.m_RouteStep
                Me.txtUserID.FBBind()

                ' The list is cleared before rebinding, so users shown for the previous type do
                ' not carry over.
                Dim temp As FBEditCollection = Me.PerformByUsers
                temp.listBox1.Items.Clear()
                temp.FBProperty = "Users"
                temp.FBObject = m_RouteStep
                temp.FBBind()
                temp = Nothing

                Me.pnlMultiple.Visible = False
                Me.pnlStandard.Visible = True
            Else
                If Me.ChildRoute.SelectedIndex = 0 Then
                    Dim temp As FBEditCollection = Me.PerformByUsers
                    temp.listBox1.Items.Clear()
                    temp.FBProperty = "Users"
                    temp.FBObject = m_RouteStep
                    temp.FBBind()
                    temp = Nothing

                    ' A multi-user type has no single user, so the ID is zeroed. FBObjectUpdate
                    ' then needs an entry in the user or group list.
                    Me.txtUserID.Text = "0"
                    Me.pnlMultiple.Visible = True
                    Me.pnlStandard.Visible = False
                Else
                    MessageBox.Show(My.Resources.Route_Step_String13)
                    ' Setting the index in code raises SelectedIndexChanged again, this time for
                    ' the first type.
                    Me.StepType.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

    Private Sub FieldUpdate_BeforeBind(ByVal items As System.Data.DataSet)

        ' Create a new Row at the top of the dataset. 
        Dim dr As DataRow = items.Tables(0).NewRow()
        dr.Item("Name") = My.Resources.Route_Step_String10
        dr.Item("Number") = 0
        items.Tables(0).Rows.InsertAt(dr, 0)

    End Sub

    ''' <summary>
    ''' Builds every user plus the three reserved pseudo-users, sorts them by DisplayName, and opens
    ''' a single-choice selector. On OK with a selection, the chosen ID and its DisplayName (or Name
    ''' if that is empty) fill the two text boxes.
    ''' </summary>
    Private Sub btnUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUser.Click
        Dim _SelectedUsers As New UserCollection
        Dim _Users As UserCollection = Nothing
        Try
            _Users = FBBus.MakeObjectItem("Users", FBBus)
            FBBus.WireCollection(_Users)
        Catch ex As Exception
            Debug.Write("RouteStep: Could not fill users")
        End Try
        If _Users IsNot Nothing Then
            If _Users.Filled = False Then _Users.Fill()
            Dim NewUser As JalneVan.User
            NewUser = New JalneVan.User
            NewUser.Name = " -" & My.Resources.Route_Step_String7
            NewUser.DisplayName = " -" & My.Resources.Route_Step_String7
            NewUser.UserID = FBEnumerations.ReservedUsers.CreatingUser
            _Users.Add(NewUser)

            NewUser = New JalneVan.User
            NewUser.Name = " -" & My.Resources.Route_Step_String5
            NewUser.DisplayName = " -" & My.Resources.Route_Step_String5
            NewUser.UserID = FBEnumerations.ReservedUsers.Author
            _Users.Add(NewUser)

            NewUser = New JalneVan.User
            NewUser.Name = " -" & My.Resources.Route_Step_String6
            NewUser.DisplayName = " -" & My.Resources.Route_Step_String6
            NewUser.UserID = FBEnumerations.ReservedUsers.NoQueue
            _Users.Add(NewUser)
            _Users.Sort("DisplayName")
        End If
        Dim frm As New frmSelector(_Users, _SelectedUsers, SelectionMode.One)
        If frm.ShowDialog(Me) = DialogResult.OK Then
            If _SelectedUsers.Count > 0 Then
                Me.txtUserID.Text = _SelectedUsers.Item(0).UserID.ToString
                Me.txtUserName.Text = IIf(_SelectedUsers.Item(0).DisplayName.ToString <> String.Empty, _SelectedUsers.Item(0).DisplayName.ToString(), _SelectedUsers.Item(0).Name.ToString())
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the name after the ID is typed by hand, so it matches what the selector would
    ''' show.
    ''' </summary>
    Private Sub txtUserID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserID.LostFocus
        SetUserName()
    End Sub

    ''' <summary>
    ''' Selects the step type whose text exactly equals InType; when there is no match, the current
    ''' type is kept.
    ''' </summary>
    Private Sub FindType(ByVal InType As String)

        Dim FoundIndex As Integer
        FoundIndex = Me.StepType.FindStringExact(InType, 0)
        If Not FoundIndex = -1 Then
            Me.StepType.SelectedIndex = FoundIndex
        End If

    End Sub

    ''' <summary>
    ''' Each link label selects one multi-user step type by its resource name, through FindType.
    ''' </summary>
    Private Sub llblMultiAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblMultiAll.LinkClicked
        FindType(My.Resources.Route_Step_String14)
    End Sub

    Private Sub llblMultiLoad_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblMultiLoad.LinkClicked

        FindType(My.Resources.Route_Step_String15)

    End Sub

    Private Sub llbMultiQueue_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbMultiQueue.LinkClicked

        FindType(My.Resources.Route_Step_String16)

    End Sub

    Private Sub llbMultiVote_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbMultiVote.LinkClicked

        FindType(My.Resources.Route_Step_String17)

    End Sub

    ''' <summary>
    ''' The new task's order is one more than the highest order after sorting, or 1 when there are
    ''' no tasks. For example, orders 1, 2 and 5 give 6; tasks flagged Delete still count.
    ''' </summary>
    Private Sub btnAddTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTask.Click

        Dim curRouteStep As JalneVan.RouteStep = Me.m_RouteStep
        Dim curOrder As Long

        curRouteStep.RouteStepTasks.Sort("TaskOrder")

        If curRouteStep.RouteStepTasks.Count > 0 Then
            curOrder = curRouteStep.RouteStepTasks.Item(curRouteStep.RouteStepTasks.Count - 1).TaskOrder + 1
        Else
            curOrder = 1
        End If

        Dim newTask As JalneVan.RouteStepTask = curRouteStep.RouteStepTasks.AddNew
        newTask.TaskOrder = curOrder
        ' The task is added before the editor opens. If the editor is cancelled while the task is
        ' still blank, EditRouteStepTask removes it again.
        EditRouteStepTask(newTask)
        FillRouteStepListBox()

    End Sub

    ''' <summary>
    ''' OK keeps whatever the task form changed. Cancel removes the task only when both Name and
    ''' Caption are empty, so cancelling a new blank task discards it, while cancelling an edit of a
    ''' named task keeps it.
    ''' </summary>
    Private Sub EditRouteStepTask(ByVal o As JalneVan.RouteStepTask)
        Dim frmT As New RouteStepTask
        frmT.FBObject = o
        If frmT.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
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
    ''' The new field update is added and then edited. Cancelling without choosing a target field
    ''' removes it again in EditRouteStepFieldUpdate.
    ''' </summary>
    Private Sub btnAddFieldUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFieldUpdate.Click

        Dim curRouteStep As JalneVan.RouteStep = Me.m_RouteStep

        curRouteStep.RouteStepFieldUpdates.Sort("UpdateFieldNumber")

        Dim newFieldUpdate As JalneVan.RouteStepFieldUpdate = curRouteStep.RouteStepFieldUpdates.AddNew
        EditRouteStepFieldUpdate(newFieldUpdate)
        FillRouteStepFieldUpdates()

    End Sub

    ''' <summary>
    ''' On Cancel, an update with UpdateFieldNumber 0, meaning no target field, is removed from the
    ''' collection.
    ''' </summary>
    Private Sub EditRouteStepFieldUpdate(ByVal o As JalneVan.RouteStepFieldUpdate)
        Dim frmT As New RouteStepFieldUpdate
        frmT.FBObject = o
        If frmT.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            If o.UpdateFieldNumber = 0 Then
                Me.m_RouteStep.RouteStepFieldUpdates.Remove(o)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with the columns field name, value and condition text;
    ''' project fields are filled first so each field number can be turned into a name.
    ''' </summary>
    Private Sub FillRouteStepFieldUpdates()

        Dim FBFieldUpdates As RouteStepFieldUpdateCollection

        m_RouteStep.RouteStepFieldUpdates.Sort("UpdateFieldNumber")
        FBFieldUpdates = m_RouteStep.RouteStepFieldUpdates

        dvFieldUpdate.ClearSelection()
        dvFieldUpdate.Rows.Clear()

        If _FBProject.Fields.Filled = False Then _FBProject.Fields.Fill()

        For i As Integer = 0 To FBFieldUpdates.Count - 1
            ' Updates flagged Delete and updates without a target field are hidden. Each row's Tag
            ' holds its update object for the edit and remove buttons.
            If FBFieldUpdates.Item(i).UpdateFieldNumber <> 0 And FBFieldUpdates.Item(i).SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then

                dvFieldUpdate.Rows.Add()

                Dim fld As Field = _FBProject.Fields.FindField(FBFieldUpdates.Item(i).UpdateFieldNumber)

                If fld IsNot Nothing Then
                    dvFieldUpdate.Rows(dvFieldUpdate.Rows.Count - 1).Cells(0).Value = fld.Name
                    dvFieldUpdate.Rows(dvFieldUpdate.Rows.Count - 1).Cells(1).Value = FBFieldUpdates.Item(i).UpdateFieldValue
                    dvFieldUpdate.Rows(dvFieldUpdate.Rows.Count - 1).Cells(2).Value = FBFieldUpdates.Item(i).FieldUpdateCondition.ToString
                    dvFieldUpdate.Rows(dvFieldUpdate.Rows.Count - 1).Tag = FBFieldUpdates.Item(i)
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds ListBox1 in TaskOrder order. The list holds the task objects themselves, which the
    ''' edit, remove and move handlers cast back.
    ''' </summary>
    Private Sub FillRouteStepListBox()

        m_RouteStep.RouteStepTasks.Sort("TaskOrder")
        Me.ListBox1.Items.Clear()
        For Each c As JalneVan.RouteStepTask In m_RouteStep.RouteStepTasks
            ' Tasks flagged Delete are hidden. The list index therefore counts only visible tasks, and
            ' the move buttons swap with the next visible task.
            If c.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                Me.ListBox1.Items.Add(c)
            End If
        Next

    End Sub

    Private Sub btnEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTask.Click

        If Me.ListBox1.SelectedIndex > -1 Then
            EditRouteStepTask(CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask))
            FillRouteStepListBox()
        End If

    End Sub

    Private Sub btnEditFieldUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFieldUpdate.Click

        If Me.dvFieldUpdate.SelectedRows.Count > 0 Then

            Try

                EditRouteStepFieldUpdate(CType(Me.dvFieldUpdate.SelectedRows.Item(0).Tag, JalneVan.RouteStepFieldUpdate))
                FillRouteStepFieldUpdates()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Confirmation defaults to No. A confirmed task stays in the collection, flagged Delete, and
    ''' drops out of the list on refresh.
    ''' </summary>
    Private Sub btnRemoveTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveTask.Click

        If _
       MessageBox.Show(My.Resources.Route_Step_Task_String6, My.Resources.Route_Step_Task_String4, _
       MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = _
       DialogResult.No Then Exit Sub

        If Me.ListBox1.SelectedIndex > -1 Then
            CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask).SyncFlag = JalneVan.FBEnumerations.ObjectSyncFlag.Delete
            FillRouteStepListBox()
        End If

    End Sub

    ''' <summary>
    ''' The selected row's Tag gives the update, which is flagged Delete. One with ID 0, meaning it
    ''' was never stored, is also removed from the collection outright.
    ''' </summary>
    Private Sub btnRemoveFieldUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFieldUpdate.Click

        If Me.dvFieldUpdate.SelectedRows.Count > 0 Then

            Dim FBFieldUpate As JalneVan.RouteStepFieldUpdate

            FBFieldUpate = CType(Me.dvFieldUpdate.SelectedRows.Item(0).Tag, JalneVan.RouteStepFieldUpdate)

            FBFieldUpate.SyncFlag = JalneVan.FBEnumerations.ObjectSyncFlag.Delete

            If FBFieldUpate.RouteStepFieldUpdateID = 0 Then

                m_RouteStep.RouteStepFieldUpdates.Remove(FBFieldUpate)

            End If

            FillRouteStepFieldUpdates()


        End If

    End Sub

    ''' <summary>
    ''' Swaps TaskOrder with the visible task above, re-sorts through FillRouteStepListBox, and
    ''' reselects the moved task. For example, if the task at index 2 has order 7 and the one above
    ''' has order 4, they become 4 and 7, and the selection moves to index 1. Two tasks with equal
    ''' orders swap nothing.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        If Me.ListBox1.SelectedIndex > -1 Then
            If Me.ListBox1.SelectedIndex > 0 Then
                Dim originalIndex As Integer = Me.ListBox1.SelectedIndex
                Dim curOrder As Integer = CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask).TaskOrder
                CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask).TaskOrder = CType(Me.ListBox1.Items.Item(Me.ListBox1.SelectedIndex - 1), JalneVan.RouteStepTask).TaskOrder
                CType(Me.ListBox1.Items.Item(Me.ListBox1.SelectedIndex - 1), JalneVan.RouteStepTask).TaskOrder = curOrder
                FillRouteStepListBox()
                Me.ListBox1.SelectedIndex = originalIndex - 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler: swaps TaskOrder with the visible task below and reselects at
    ''' the next index.
    ''' </summary>
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        If Me.ListBox1.SelectedIndex > -1 Then
            If Me.ListBox1.SelectedIndex < Me.ListBox1.Items.Count - 1 Then
                Dim originalIndex As Integer = Me.ListBox1.SelectedIndex
                Dim curOrder As Integer = CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask).TaskOrder
                CType(Me.ListBox1.SelectedItem, JalneVan.RouteStepTask).TaskOrder = CType(Me.ListBox1.Items.Item(Me.ListBox1.SelectedIndex + 1), JalneVan.RouteStepTask).TaskOrder
                CType(Me.ListBox1.Items.Item(Me.ListBox1.SelectedIndex + 1), JalneVan.RouteStepTask).TaskOrder = curOrder
                FillRouteStepListBox()
                Me.ListBox1.SelectedIndex = originalIndex + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Once a step type other than the first is chosen, a real child route is refused and reverted
    ''' to the placeholder. The reassignment raises this event again, but index 0 then passes
    ''' without a message.
    ''' </summary>
    Private Sub ChildRoute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChildRoute.SelectedIndexChanged
        If Me.StepType.SelectedIndex <> 0 And Me.StepType.SelectedIndex <> -1 Then
            If Me.ChildRoute.SelectedIndex <> 0 And Me.ChildRoute.SelectedIndex <> -1 Then
                ChildRoute.SelectedIndex = 0
                MessageBox.Show(My.Resources.Route_Step_String18)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same swap as the task move buttons, applied to ChecklistOrder through each ListView item's
    ''' Tag. Select gives the list focus so the reselected row is highlighted.
    ''' </summary>
    Private Sub btnMoveUpChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUpChklst.Click

        If Me.lstChklst.SelectedIndices.Count > 0 Then
            If Me.lstChklst.SelectedIndices(0) > 0 Then
                Dim originalIndex As Integer = Me.lstChklst.SelectedIndices(0)
                Dim curOrder As Integer = CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = _
                    CType(Me.lstChklst.Items.Item(Me.lstChklst.SelectedIndices(0) - 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.Items.Item(Me.lstChklst.SelectedIndices(0) - 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = curOrder
                FillRouteStepChecklistListBox()
                Me.lstChklst.Items(originalIndex - 1).Selected = True
                Me.lstChklst.Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the checklist move-up handler: swaps with the item below and reselects at the next
    ''' index.
    ''' </summary>
    Private Sub btnMoveDownChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDownChklst.Click

        If Me.lstChklst.SelectedIndices.Count > 0 Then
            If Me.lstChklst.SelectedIndices(0) < Me.lstChklst.Items.Count - 1 Then
                Dim originalIndex As Integer = Me.lstChklst.SelectedIndices(0)
                Dim curOrder As Integer = CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = _
                    CType(Me.lstChklst.Items.Item(Me.lstChklst.SelectedIndices(0) + 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder
                CType(Me.lstChklst.Items.Item(Me.lstChklst.SelectedIndices(0) + 1).Tag, JalneVan.RouteStepChecklist).ChecklistOrder = curOrder
                FillRouteStepChecklistListBox()
                Me.lstChklst.Items(originalIndex + 1).Selected = True
                Me.lstChklst.Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same ordering rule as new tasks: one past the highest ChecklistOrder, counting items flagged
    ''' Delete, or 1 when the checklist is empty.
    ''' </summary>
    Private Sub btnAddChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddChklst.Click

        Dim curRouteStep As JalneVan.RouteStep = Me.m_RouteStep
        Dim curOrder As Long

        curRouteStep.Checklist.Sort("ChecklistOrder")
        If curRouteStep.Checklist.Count > 0 Then
            curOrder = curRouteStep.Checklist.Item(curRouteStep.Checklist.Count - 1).ChecklistOrder + 1
        Else
            curOrder = 1
        End If

        Dim newChecklist As JalneVan.RouteStepChecklist = curRouteStep.Checklist.AddNew
        newChecklist.ChecklistOrder = curOrder
        EditRouteStepChecklist(newChecklist)
        FillRouteStepChecklistListBox()

    End Sub

    Private Sub btnEditChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditChklst.Click

        If Me.lstChklst.SelectedIndices.Count > 0 Then
            EditRouteStepChecklist(CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist))
            FillRouteStepChecklistListBox()
        End If

    End Sub

    ''' <summary>
    ''' Confirmation defaults to No. A confirmed item is flagged Delete and stays in the collection,
    ''' but is hidden on refresh.
    ''' </summary>
    Private Sub btnRmvChklst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRmvChklst.Click
        If MessageBox.Show(My.Resources.Route_Step_String27, _
                           My.Resources.Route_Step_String28,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If
        If Me.lstChklst.SelectedIndices.Count > 0 Then
            CType(Me.lstChklst.SelectedItems(0).Tag, JalneVan.RouteStepChecklist).SyncFlag = JalneVan.FBEnumerations.ObjectSyncFlag.Delete
            FillRouteStepChecklistListBox()
        End If
    End Sub

    ''' <summary>
    ''' Each visible item shows its name and its Required flag as text, and Tag holds the checklist
    ''' object for the edit, remove and move handlers.
    ''' </summary>
    Private Sub FillRouteStepChecklistListBox()
        m_RouteStep.Checklist.Sort("ChecklistOrder")
        Me.lstChklst.Items.Clear()
        For Each c As JalneVan.RouteStepChecklist In m_RouteStep.Checklist
            If c.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                Dim litem As New ListViewItem
                litem.Text = c.Name
                litem.Tag = c
                litem.SubItems.Add(c.Required.ToString())
                Me.lstChklst.Items.Add(litem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cancel removes the item only when both Name and Description are empty, which discards a new
    ''' blank item.
    ''' </summary>
    Private Sub EditRouteStepChecklist(ByVal o As JalneVan.RouteStepChecklist)
        Dim frmT As New RouteStepChecklist
        frmT.FBObject = o
        If frmT.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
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
    ''' Only the tab is removed. InitData still loads RoutingRules1 and FBObjectUpdate still
    ''' rewrites the chunks from it, so stored rules are loaded and saved again unchanged while the
    ''' tab is hidden.
    ''' </summary>
    Public Sub TabsShowLegacy()

        ' Code to hide the tab
        TabControl1.TabPages.Remove(tabAdvancedRoutingRules)
    End Sub

#End Region

End Class
End Namespace
