' Builds and runs the per-field input panel of the file viewer. SetCurrentFile resolves the
' current document; when the panel is empty or a reset is forced, it disposes the old controls and
' creates a link label and an editor for each project field the applied group may see, picking a
' text box or combo box by field type. The focus handlers raise events and switch number fields
' between the raw stored value and formatted display text. Cascade combo boxes share a static
' timer and the static FocusedCascadeCombo: key-up starts the timer, its tick filters the focused
' box, and leaving the box commits a match and stops the timer.
Imports System.Globalization
Imports System.Windows.Forms
Imports Core.Models
Imports Core.Extensions.Models
Imports Interfaces = JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iFileViewer


#Region "Variables"

#End Region


#Region " Private Methods "

    ''' <summary>
    ''' ToList takes a snapshot first because disposing a child control removes it from its parent's
    ''' Controls, which would otherwise change the collection while it is being enumerated.
    ''' </summary>
    Private Sub ClearFieldInputs()
        For Each c As Control In FlowLayoutPanel1.Controls.Cast(Of Control)().ToList()
            c.Dispose()
        Next
        FlowLayoutPanel1.Controls.Clear()
    End Sub

    ''' <summary>
    ''' When forceReset is False and the panel already holds controls, the existing editors are
    ''' kept, and only the notes, the file info and the audit entry are refreshed.
    ''' </summary>
    Private Sub SetCurrentFile(ByVal forceReset As Boolean)
        m_FileViewerPanel.SetCurrentFile()

        ' Holds the Number of the deepest displayed cascade field, or 0 when there is none; that
        ' field's combo gets no SelectionChangeCommitted handler.
        Dim maxCascade As Integer = 0

        ' m_Document is looked up again in m_File when a nonzero m_DocumentID differs from the
        ' loaded document or when no document is loaded; an ID of 0 leaves m_Document as it is.
        If m_Document IsNot Nothing Then
            If m_DocumentID <> 0 And m_Document.DocumentID <> m_DocumentID Then
                If m_File IsNot Nothing Then
                    m_Document = m_File.Documents.FindDocument(m_DocumentID)
                End If
            End If
        Else
            If m_DocumentID <> 0 Then
                If m_File IsNot Nothing Then
                    m_Document = m_File.Documents.FindDocument(m_DocumentID)
                End If
            End If
        End If
        If m_Document IsNot Nothing Then
            m_LastDocumentID = m_Document.DocumentID
        Else
            m_LastDocumentID = 0
        End If

        If m_File IsNot Nothing Then
            txtFileNotes.Text = m_File.Notes

            ' Editors are rebuilt only on an empty panel or a forced reset, so switching files
            ' normally reuses the same controls and just reloads their values.
            If FlowLayoutPanel1.Controls.Count = 0 OrElse forceReset Then

                ClearFieldInputs()
                ' Emptied together with the panel so the list only refers to controls that are
                ' still alive.
                FileDetailEditableFields.Clear()
                If m_Project IsNot Nothing Then
                    If m_Project.Fields Is Nothing OrElse Not m_Project.Fields.Filled Then
                        LogPoint_Int("Filling Fields - Start")
                        m_Project.Fields.Fill()
                        LogPoint_Int("Filling Fields - End")
                    End If

                    ' Sorting before the loop fixes the order in which labels and editors are
                    ' added to the flow panel.
                    m_Project.Fields.Sort()

                    ' Among displayed cascade fields, the one with the highest CascadeLevel wins,
                    ' and its Number (not its level) is kept. Example: levels 1, 2, 3 on field
                    ' numbers 12, 15, 20 give maxCascade = 20.
                    Dim lastCascadeField = (From cascadeField As Field In m_Project.Fields
                    Where cascadeField.Display = True AndAlso cascadeField.Type = FBEnumerations.FieldType.Cascade
                    Order By cascadeField.CascadeLevel).Select(Function(selectedField) selectedField).LastOrDefault()

                    If Not IsNothing(lastCascadeField) Then
                        maxCascade = lastCascadeField.Number
                    Else
                        maxCascade = 0
                    End If

                    ' Each field yields a LinkLabel followed by one editor, unless the matching
                    ' FieldSecurity has AccessRights 1, in which case neither is created.
                    For Each Fld As Field In m_Project.Fields
                        'Look for specific security by project and group and field
                        Dim specificSecurity As FieldSecurity = Nothing
                        ' Field security is consulted only when the project enables it and a group
                        ' is applied; the first FieldSecurity whose FieldNumber matches the field
                        ' is used.
                        If m_Project.EnableFieldSecurity AndAlso m_AppliedGroup IsNot Nothing Then
                            If m_AppliedGroup.FieldSecurities IsNot Nothing Then
                                For Each fldSecurity As FieldSecurity In m_AppliedGroup.FieldSecurities
                                    If fldSecurity.FieldNumber = Fld.Number Then
                                        specificSecurity = fldSecurity
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If (specificSecurity Is Nothing OrElse specificSecurity.AccessRights <> 1) Then

                            ' The label's Tag holds the Field, which FileLinkClicked reads; the
                            ' label is clickable only when an applied group has FileSearch set.
                            Dim LinkLabel As New Windows.Forms.LinkLabel
                            LinkLabel.Text = Fld.Name
                            LinkLabel.Parent = Me.FlowLayoutPanel1
                            LinkLabel.Left = 5
                            LinkLabel.Height = 13
                            LinkLabel.Visible = True
                            LinkLabel.TabStop = False
                            LinkLabel.Tag = Fld
                            LinkLabel.AutoSize = True
                            LinkLabel.Enabled = m_AppliedGroup IsNot Nothing AndAlso m_AppliedGroup.FileSearch
                            AddHandler LinkLabel.LinkClicked, AddressOf FileLinkClicked

                            ' Every editor is named "Field" plus the field number. Its Tag holds
                            ' the Field, except for ProjectLink, whose Tag wraps the field
                            ' together with the file's current value.
                            Select Case Fld.Type
                                Case FBEnumerations.FieldType.DateField
                                    Dim txt As New TextBox
                                    txt.Left = 5
                                    txt.Width = 250
                                    txt.Visible = True
                                    txt.Tag = Fld
                                    txt.Name = "Field" & Fld.Number.ToString
                                    AddHandler txt.GotFocus, AddressOf Field_GotFocus
                                    AddHandler txt.LostFocus, AddressOf Field_LostFocus
                                    AddHandler txt.KeyDown, AddressOf TextKeyDown
                                    ' Enabled is decided only when a group is applied. An allowed
                                    ' control is registered as editable before the AccessRights 2
                                    ' check, so a control can sit in FileDetailEditableFields
                                    ' while disabled.
                                    If m_AppliedGroup IsNot Nothing Then
                                        txt.Enabled = IsFileEditAllowed()
                                        If txt.Enabled = True Then
                                            FileDetailEditableFields.Add(txt, txt.Name)
                                            If specificSecurity IsNot Nothing Then
                                                If specificSecurity.AccessRights = 2 Then
                                                    txt.Enabled = False
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Setting Parent appends the editor right after its label, so
                                    ' the panel alternates label and editor.
                                    txt.Parent = Me.FlowLayoutPanel1
                                Case FBEnumerations.FieldType.ProjectLink
                                    Dim cb As New ProjectLinkComboBox.CustomComboBox
                                    cb.Left = 5
                                    cb.Width = 250
                                    cb.Visible = True
                                    cb.Tag = New ProjectLinkUtilClass(Fld, m_File.Field(Fld.Number))
                                    cb.Name = "Field" & Fld.Number.ToString
                                    cb.ClearFilterBoxOnOpen = False
                                    AddHandler cb.FilterList, AddressOf CustomComboBox1_FilterList1
                                    If m_AppliedGroup IsNot Nothing Then
                                        cb.Enabled = IsFileEditAllowed()
                                        If cb.Enabled = True Then
                                            FileDetailEditableFields.Add(cb, cb.Name)
                                            If specificSecurity IsNot Nothing Then
                                                If specificSecurity.AccessRights = 2 Then
                                                    cb.Enabled = False
                                                End If
                                            End If
                                        End If
                                    End If
                                    cb.Parent = Me.FlowLayoutPanel1
                                Case FBEnumerations.FieldType.OptionList
                                    Dim cb As New Windows.Forms.ComboBox
                                    cb.DropDownStyle = ComboBoxStyle.DropDown

                                    ' Unlike other editors, option lists also get the shared
                                    ' autocomplete key-press handler.
                                    AddHandler cb.KeyPress, AddressOf FBFunctions.AutoComplete_ComboBox_KeyPress

                                    cb.Left = 5
                                    cb.Width = 250
                                    cb.Visible = True
                                    cb.Tag = Fld
                                    cb.Name = "Field" & Fld.Number.ToString
                                    AddHandler cb.GotFocus, AddressOf Field_GotFocus
                                    AddHandler cb.LostFocus, AddressOf Field_LostFocus
                                    AddHandler cb.KeyDown, AddressOf TextKeyDown
                                    If m_AppliedGroup IsNot Nothing Then
                                        cb.Enabled = IsFileEditAllowed()
                                        If cb.Enabled = True Then
                                            FileDetailEditableFields.Add(cb, cb.Name)
                                            If specificSecurity IsNot Nothing Then
                                                If specificSecurity.AccessRights = 2 Then
                                                    cb.Enabled = False
                                                End If
                                            End If
                                        End If
                                    End If
                                    cb.Parent = Me.FlowLayoutPanel1
                                Case FBEnumerations.FieldType.Cascade
                                    Dim cb As New Windows.Forms.ComboBox
                                    cb.DropDownStyle = ComboBoxStyle.DropDown

                                    cb.Left = 5
                                    cb.Width = 250
                                    cb.Visible = True
                                    cb.Tag = Fld
                                    cb.Name = "Field" & Fld.Number.ToString
                                    ' Cascade combos start disabled and are never added to
                                    ' FileDetailEditableFields; KeyUp enables the next level once
                                    ' the current one has text.
                                    cb.Enabled = False
                                    If Fld.Number <> maxCascade Then
                                        AddHandler cb.SelectionChangeCommitted, AddressOf AutoComplete_CascadeComboBox_SelectionChangeCommitted
                                    End If

                                    AddHandler cb.KeyUp, AddressOf AutoComplete_CascadeComboBox_KeyUp
                                    AddHandler cb.Leave, AddressOf AutoComplete_CascadeComboBox_Leave

                                    cb.Parent = Me.FlowLayoutPanel1
                                Case Else
                                    Dim txt As New TextBox
                                    txt.Left = 5
                                    txt.Width = 250
                                    txt.Visible = True
                                    txt.Tag = Fld
                                    txt.Name = "Field" & Fld.Number.ToString
                                    If Fld.Type = FBEnumerations.FieldType.AutoCounter OrElse Fld.Type = FBEnumerations.FieldType.AutoText Then
                                        txt.BorderStyle = BorderStyle.None
                                        txt.ReadOnly = True
                                    End If
                                    AddHandler txt.GotFocus, AddressOf Field_GotFocus
                                    AddHandler txt.LostFocus, AddressOf Field_LostFocus
                                    AddHandler txt.KeyDown, AddressOf TextKeyDown
                                    If m_AppliedGroup IsNot Nothing Then
                                        txt.Enabled = IsFileEditAllowed()
                                        If txt.Enabled = True Then
                                            FileDetailEditableFields.Add(txt, txt.Name)
                                            If specificSecurity IsNot Nothing Then
                                                If specificSecurity.AccessRights = 2 Then
                                                    txt.Enabled = False
                                                End If
                                            End If
                                        End If
                                    End If
                                    txt.Parent = Me.FlowLayoutPanel1
                            End Select
                        End If

                    Next

                End If
            End If

            ' Values are loaded into the editors after they exist. A View audit entry is logged on
            ' every call that has a file, including calls that did not rebuild.
            SetCurrentFileInfo(m_File, False)

            FBBusiness.LogActivityAudit(m_File.FileID, FBEnumerations.ObjectType.File, FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.View)
        Else
            ' With no file, all inputs are disposed and the notes cleared.
            ClearFieldInputs()
            txtFileNotes.Text = String.Empty
        End If
    End Sub

    Private Sub Field_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The event carries the text as displayed, so for number fields listeners see the
        ' formatted text, before the swap below.
        RaiseEvent FB_Field_GotFocus(m_File, sender.tag, sender.text)
        If TypeOf sender Is TextBox Then
            'also set the raw number version
            Dim txt As TextBox = sender
            Dim fld As Field = sender.tag
            ' Number fields show the raw stored value while focused, so the user edits unformatted
            ' digits.
            If fld.Type = FBEnumerations.FieldType.Number Then
                txt.Text = m_File.Field(fld.Number)
            End If
        End If
    End Sub

    Private Sub Field_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent FB_Field_LostFocus(m_File, sender.tag, sender.text)
        If TypeOf sender Is TextBox Then
            'also set the raw number version
            Dim txt As TextBox = sender
            Dim fld As Field = sender.tag
            If fld.Type = FBEnumerations.FieldType.Number Then
                ' The typed text is stored raw in m_File first. Blank text is stored but not
                ' formatted; other text is then replaced by its display form using
                ' databaseCulture.
                m_File.Field(fld.Number) = txt.Text

                If String.IsNullOrWhiteSpace(txt.Text) Then Return

                Dim fieldData As Core.Models.Field = FieldConverter.ConvertFBOMToFieldModel(fld)

                txt.Text = fieldData.ApplyNumberFormatingForDisplay(txt.Text, databaseCulture)
            End If
        End If
    End Sub


    Private Sub TextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Shift+Tab is tested first because the plain Tab branch would also match it.
        ' SelectNextControl moves among tab stops, nested controls included, wrapping at the ends;
        ' labels have TabStop False, so only editors are visited.
        If e.KeyCode = Keys.Tab And e.Shift Then
            'Shift Tab
            e.SuppressKeyPress = True
            e.Handled = True
            Me.FlowLayoutPanel1.SelectNextControl(DirectCast(sender, Windows.Forms.Control), False, True, True, True)
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            e.Handled = True
            Me.FlowLayoutPanel1.SelectNextControl(DirectCast(sender, Windows.Forms.Control), True, True, True, True)
        End If
    End Sub

    Private Sub FileLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        If sender.Tag IsNot Nothing Then
            ' The project menu is built once, on the first click: a "Global Search" item with Tag
            ' 0, an item with text "-", then one item per project tagged with its ID. If
            ' m_FBBusiness is Nothing, the menu stays empty but is still shown.
            If Me.mnuProjects.Items.Count = 0 Then
                If m_FBBusiness IsNot Nothing Then
                    Cursor.Current = Cursors.WaitCursor
                    LogPoint_Int("Get Projects - Start")
                    m_FBBusiness.Projects.Fill()
                    Dim m As New ToolStripMenuItem("Global Search")
                    m.Tag = 0
                    mnuProjects.Items.Add(m)
                    AddHandler m.Click, AddressOf mnuProject_Click

                    mnuProjects.Items.Add(New ToolStripMenuItem("-"))
                    For Each prj As Project In m_FBBusiness.Projects
                        Dim pm As New ToolStripMenuItem(prj.Name)
                        pm.Tag = prj.ID
                        mnuProjects.Items.Add(pm)
                        AddHandler pm.Click, AddressOf mnuProject_Click
                    Next
                    LogPoint_Int("Get Projects - End")
                    Cursor.Current = Cursors.Default
                End If
            End If

            Dim fldNum As Long = DirectCast(sender.Tag, Field).Number

            ' The menu's Tag carries the clicked field's number for mnuProject_Click; the menu
            ' opens at the label's top-left corner on screen.
            mnuProjects.Tag = fldNum
            Dim lnk As LinkLabel = DirectCast(sender, LinkLabel)
            Dim t As Point = lnk.PointToScreen(New Point(0, 0))
            mnuProjects.Show(t)
        End If
    End Sub

    Private Sub SetTextFocus()
        'After load if no focus then set the first text box
        If Not SetFocus Then
            For Each c As Control In Me.FlowLayoutPanel1.Controls
                If Not TypeOf (c) Is LinkLabel Then
                    If c.CanFocus Then
                        Try
                            c.Focus()
                        Catch ex As Exception

                        End Try
                        SetFocus = True
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The controlling combo is updated on every keystroke, but the 3-second timer starts only when
    ''' it is not already running, so typing does not push the tick back. Example: keys at 0 s and 2
    ''' s give one tick at 3 s, which filters with the text present then.
    ''' </summary>
    Private Shared Sub startTimer(currentControl As ComboBox)
        FocusedCascadeCombo = currentControl
        If Not tmrCascadeAutoComplete.Enabled Then
            tmrCascadeAutoComplete.Interval = 3000
            tmrCascadeAutoComplete.Start()
        End If
    End Sub


    Private Sub AutoComplete_CascadeComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim currentControl As ComboBox = TryCast(sender, ComboBox)

        ' GetCascadeComboBoxes returns the related cascade levels; Nothing means there is nothing
        ' to refill.
        Dim cascadeComboBoxList As List(Of ComboBox) = FBFunctions.GetCascadeComboBoxes(currentControl)

        If cascadeComboBoxList Is Nothing Then Return

        ' Refills the lower levels from the shared cascadeDataSets based on the committed
        ' selection.
        FBFunctions.FillCascadeData(currentControl, cascadeComboBoxList, cascadeDataSets, False)
    End Sub

    Private Sub AutoComplete_CascadeComboBox_KeyUp(sender As Object, e As KeyEventArgs)
        Dim isFilteringAllowed As Boolean = False

        Dim currentControl As ComboBox = TryCast(sender, ComboBox)

        Dim cascadeComboBoxList As List(Of ComboBox) = FBFunctions.GetCascadeComboBoxes(currentControl)

        ' Accepts only letters, digits and apostrophes; any other text ends the handler before
        ' levels are enabled or the timer started.
        Dim alphaNumericFilter As New System.Text.RegularExpressions.Regex("^[A-Za-z0-9']*$")

        ' Clearing the text refills the levels from the data sets before the checks below.
        If currentControl.Text = String.Empty Then
            FBFunctions.FillCascadeData(currentControl, cascadeComboBoxList, cascadeDataSets, False)
        ElseIf (Not alphaNumericFilter.IsMatch(currentControl.Text)) Then 'this will handle the situation of "up arrow, backspace, down arrow" performed by the user
            Exit Sub
        End If

        If cascadeComboBoxList Is Nothing Then Return

        Dim nextcomboBoxControl As ComboBox = Nothing

        ' Typing into a level enables the next one in the list; on the last level the current box
        ' is enabled again.
        If cascadeComboBoxList.Count > 0 AndAlso Not String.IsNullOrEmpty(currentControl.Text) Then
            Dim currentIndex As Integer = cascadeComboBoxList.IndexOf(currentControl) + 1
            If currentIndex < cascadeComboBoxList.Count Then
                nextcomboBoxControl = cascadeComboBoxList(cascadeComboBoxList.IndexOf(currentControl) + 1)
            Else
                nextcomboBoxControl = currentControl
            End If

            nextcomboBoxControl.Enabled = True
        End If

        ' By operator precedence this is true only for Enter, Up, Down and Tab without Shift;
        ' letters, digits and Shift+Tab give False. Example: typing "a" gives False, so the timer
        ' branch below runs.
        If Not ((e.Shift AndAlso e.KeyCode = Keys.Tab OrElse e.KeyCode <> Keys.Tab AndAlso e.KeyCode <> Keys.Enter) AndAlso e.KeyCode <> Keys.Up) OrElse e.KeyCode = Keys.Down Then
            isFilteringAllowed = True
        End If


        Dim newSelectedIndex As Integer

        ' For navigation keys, each non-empty level that has a "--No Results Found--" entry
        ' (FindString matches by prefix) is set to it instead of filtering.
        If isFilteringAllowed Then
            For Each cascadeCombobox As ComboBox In cascadeComboBoxList
                If cascadeCombobox.Items.Count > 0 Then
                    newSelectedIndex = cascadeCombobox.FindString("--No Results Found--")

                    If newSelectedIndex > -1 Then cascadeCombobox.SelectedIndex = newSelectedIndex
                End If
            Next
        ElseIf e.KeyCode <> Keys.Up AndAlso e.KeyCode <> Keys.Down Then
            If currentControl IsNot Nothing Then
                Dim currentControlIndex As Integer = cascadeComboBoxList.IndexOf(currentControl)

                ' Emptying a level disables and rebinds all levels after it. Example: with three
                ' levels, clearing the first (index 0) resets indexes 1 and 2.
                If currentControl.Text = String.Empty AndAlso currentControlIndex + 1 < cascadeComboBoxList.Count Then
                    For index As Integer = currentControlIndex + 1 To cascadeComboBoxList.Count - 1
                        cascadeComboBoxList(index).Enabled = False
                        FBFunctions.ClearAndBindCombobox(cascadeComboBoxList(index))
                    Next
                End If

                startTimer(currentControl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared tick handler that acts on the combo last recorded by startTimer, not on the sender.
    ''' </summary>
    Public Shared Sub CascadeTimer_Tick(sender As Object, e As EventArgs) Handles tmrCascadeAutoComplete.Tick
        Dim currentControl As ComboBox = FocusedCascadeCombo

        Dim cascadeComboBoxList As List(Of ComboBox) = FBFunctions.GetCascadeComboBoxes(currentControl)

        If cascadeComboBoxList Is Nothing Then Return

        Dim currentField As Field = Nothing

        Try
            ' The Tag is normally a Field; if the cast throws, the late-bound fld member of the
            ' Tag is tried.
            Try
                currentField = DirectCast(currentControl.Tag, Field)
            Catch ex As Exception
                If currentField Is Nothing Then currentField = currentControl.Tag.fld
            End Try

            ' The timer is stopped only once a cascade field is found, and then the list is
            ' filtered by the combo's level index and current text; any exception in this block is
            ' swallowed.
            If currentField IsNot Nothing AndAlso currentField.Type = FBEnumerations.FieldType.Cascade Then
                tmrCascadeAutoComplete.Stop()
                FBFunctions.FilterCascadeData(currentControl, cascadeComboBoxList.IndexOf(currentControl), currentControl.Text, cascadeDataSets)
            End If
        Catch
        End Try
    End Sub

    Public Shared Sub AutoComplete_CascadeComboBox_Leave(sender As Object, e As EventArgs)
        Dim currentControl As ComboBox = TryCast(sender, ComboBox)

        Dim cascadeComboBoxList As List(Of ComboBox) = FBFunctions.GetCascadeComboBoxes(currentControl)

        If cascadeComboBoxList Is Nothing Then Return

        Try
            ' Text typed without a chosen item commits the first entry and fills the lower levels,
            ' passing True to FillCascadeData.
            If Not String.IsNullOrEmpty(currentControl.Text) AndAlso
           currentControl.Items.Count > 0 AndAlso
           cascadeComboBoxList.Count > 0 AndAlso
           currentControl.SelectedIndex = -1 Then
                currentControl.SelectedIndex = 0
                FBFunctions.FillCascadeData(currentControl, cascadeComboBoxList, cascadeDataSets, True)
            End If
        Catch
        End Try

        ' Levels holding a "--No Results Found--" entry are left showing it after focus moves
        ' away.
        For Each cascadeCombobox As ComboBox In cascadeComboBoxList
            If cascadeCombobox.Items.Count > 0 Then
                Dim newSelectedIndex As Integer = cascadeCombobox.FindString("--No Results Found--")

                If newSelectedIndex > -1 Then cascadeCombobox.SelectedIndex = newSelectedIndex
            End If
        Next

        ' The timer is stopped so a pending tick does not filter a box that has lost focus.
        tmrCascadeAutoComplete.Stop()
        tmrCascadeAutoComplete.Enabled = False
    End Sub

#End Region

End Class
End Namespace
