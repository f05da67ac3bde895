''' <summary>
''' Dialog for editing one document connection between the current project and a related project: it
''' fills its lists from the business object, shows a saved connection if one was given, and builds
''' a connection object from the controls when asked. On Load, every project, field and group list
''' is filled first, then setDocummentConnection copies the stored values into the controls, and
''' only then is m_TakeAction set so the blank-value prompts stay quiet while saved values are
''' restored. Choosing a related project loads that project's fields, dividers and separators into
''' the related combos, so the related project must be selected before any related field can be
''' matched. The DocConnection getter reads the controls back into a DocumentConnection and returns
''' Nothing when any setting cannot be read. The direction radio buttons decide which of two tab
''' pages is shown and whether the blank-value inputs are visible.
''' </summary>
Public Class frmConnectionSettings

#Region " Member Variables "

    ''' <summary>
    ''' Must be set before the form loads, because Load reads its Name and fills its Fields at once;
    ''' it is the "this" side of the connection.
    ''' </summary>
    Private m_Project As JalneVan.Project = Nothing
    ''' <summary>
    ''' Must be set before the form loads; it supplies the project and group lists and is used to
    ''' create and reload new projects.
    ''' </summary>
    Private m_Biz As JalneVan.Business.Standard = Nothing
    ''' <summary>
    ''' Connection being edited, or Nothing for a new one. When set, the DocConnection getter writes
    ''' into this same object instead of creating a new one.
    ''' </summary>
    Private m_DC As DocumentConnection = Nothing
    ''' <summary>
    ''' Holds whichever of tabUnrelatedFilter or tabMany is currently taken out of TabControl1, so
    ''' it can be put back on the next direction change.
    ''' </summary>
    Private m_RemovedTab As TabPage = Nothing
    ''' <summary>
    ''' Stays False during Load so that selecting saved related fields does not show the blank-value
    ''' prompts; it is set True only after setDocummentConnection has run.
    ''' </summary>
    Dim m_TakeAction As Boolean = False
    ''' <summary>
    ''' While True, programmatic changes to txtRelationsName are not recorded in m_DCRelName.
    ''' </summary>
    Dim m_SkipNameChanges As Boolean = False
    ''' <summary>
    ''' Last relation name recorded while m_SkipNameChanges was False.
    ''' </summary>
    Dim m_DCRelName As String = ""

#End Region

#Region " Properties "

    Public Property Project() As JalneVan.Project
        Get
            Return m_Project
        End Get
        Set(ByVal value As JalneVan.Project)
            m_Project = value
        End Set
    End Property

    Public Property Biz() As JalneVan.Business.Standard
        Get
            Return m_Biz
        End Get
        Set(ByVal value As JalneVan.Business.Standard)
            m_Biz = value
        End Set
    End Property

    ''' <summary>
    ''' Each read rebuilds the connection from the current control values, so it should be read only
    ''' after the dialog returns OK and the controls hold the final choices.
    ''' </summary>
    Public Property DocConnection() As DocumentConnection
        Get
            ' DocumentConnection is a reference type, so when m_DC is set the getter updates that
            ' stored object in place, and the caller sees the changes even if it ignores the
            ' returned value.
            Dim tmpDC As DocumentConnection = Nothing
            If (m_DC Is Nothing) Then
                tmpDC = New DocumentConnection
            Else
                tmpDC = m_DC
            End If

            Try
                tmpDC.ThisProject = Me.m_Project.Name
                ' If no related project is selected, SelectedItem is Nothing and reading Name
                ' throws, so the getter shows the error message and returns Nothing.
                tmpDC.RelProject = CType(Me.cmbRelatedProj.SelectedItem, JalneVan.Project).Name

                Dim strtmpGroups As String = ""
                ' Each checked group name is followed by a comma, so checking "Admin" and "Sales"
                ' stores "Admin,Sales,". setDocummentConnection skips the empty entry that the
                ' trailing comma leaves after splitting.
                For Each lvItem As ListViewItem In Me.lvGroups.CheckedItems
                    strtmpGroups += CType(lvItem.Tag, JalneVan.Group).Name + ","
                Next
                tmpDC.Groups = strtmpGroups

                ' Each field combo follows the same rule: empty text stores field number 0, which
                ' means no field. Otherwise the selected Field's Number is stored. If text is
                ' present but nothing is selected, the cast yields Nothing, the Number read
                ' throws, and the whole getter returns Nothing.
                If String.IsNullOrEmpty(Me.cmbThisLinkedField1.Text) Then
                    tmpDC.ThisMainField1 = 0
                Else
                    tmpDC.ThisMainField1 = CType(Me.cmbThisLinkedField1.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbThisLinkedField2.Text) Then
                    tmpDC.ThisMainField2 = 0
                Else
                    tmpDC.ThisMainField2 = CType(Me.cmbThisLinkedField2.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbThisLinkedField3.Text) Then
                    tmpDC.ThisMainField3 = 0
                Else
                    tmpDC.ThisMainField3 = CType(Me.cmbThisLinkedField3.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbThisUnlinkedField1.Text) Then
                    tmpDC.ThisConnectSearchField1 = 0
                Else
                    tmpDC.ThisConnectSearchField1 = CType(Me.cmbThisUnlinkedField1.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbThisUnlinkedField2.Text) Then
                    tmpDC.ThisConnectSearchField2 = 0
                Else
                    tmpDC.ThisConnectSearchField2 = CType(Me.cmbThisUnlinkedField2.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbThisUnlinkedField3.Text) Then
                    tmpDC.ThisConnectSearchField3 = 0
                Else
                    tmpDC.ThisConnectSearchField3 = CType(Me.cmbThisUnlinkedField3.SelectedItem, JalneVan.Field).Number
                End If


                ' Second Value setup
                If String.IsNullOrEmpty(Me.cmbLinkerProject.Text) Then
                    tmpDC.LinkerProject = ""
                Else
                    tmpDC.LinkerProject = CType(Me.cmbLinkerProject.SelectedItem, JalneVan.Project).Name
                End If

                ' The checkbox is stored as the integer flag 1 or 0, and setDocummentConnection
                ' tests for exactly 1 when reading it back.
                If Me.chkSecondValues.Checked Then
                    tmpDC.SecondProject = 1
                Else
                    tmpDC.SecondProject = 0
                End If


                ' Related Document Settings
                If String.IsNullOrEmpty(Me.cmbRelLinkedField1.Text) Then
                    tmpDC.RelMainField1 = 0
                Else
                    tmpDC.RelMainField1 = CType(Me.cmbRelLinkedField1.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbRelLinkedField2.Text) Then
                    tmpDC.RelMainField2 = 0
                Else
                    tmpDC.RelMainField2 = CType(Me.cmbRelLinkedField2.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbRelLinkedField3.Text) Then
                    tmpDC.RelMainField3 = 0
                Else
                    tmpDC.RelMainField3 = CType(Me.cmbRelLinkedField3.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbRelUnlinkedField1.Text) Then
                    tmpDC.RelConnectSearchField1 = 0
                Else
                    tmpDC.RelConnectSearchField1 = CType(Me.cmbRelUnlinkedField1.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbRelUnlinkedField2.Text) Then
                    tmpDC.RelConnectSearchField2 = 0
                Else
                    tmpDC.RelConnectSearchField2 = CType(Me.cmbRelUnlinkedField2.SelectedItem, JalneVan.Field).Number
                End If

                If String.IsNullOrEmpty(Me.cmbRelUnlinkedField3.Text) Then
                    tmpDC.RelConnectSearchField3 = 0
                Else
                    tmpDC.RelConnectSearchField3 = CType(Me.cmbRelUnlinkedField3.SelectedItem, JalneVan.Field).Number
                End If

                ' Dividers and separators are stored by Name, and empty text stores an empty
                ' string. setDocummentConnection treats an empty string as the blank entry.
                If String.IsNullOrEmpty(Me.cmbDivider.Text) Then
                    tmpDC.Divider = ""
                Else
                    tmpDC.Divider = CType(Me.cmbDivider.SelectedItem, JalneVan.Divider).Name
                End If

                If String.IsNullOrEmpty(Me.cmbSeparator.Text) Then
                    tmpDC.Separator = ""
                Else
                    tmpDC.Separator = CType(Me.cmbSeparator.SelectedItem, JalneVan.Separator).Name
                End If


                ' HideConnection and ShowCount are integer flags: 1 when the box is checked, 0
                ' when it is not.
                If Me.chkDisableLinking.Checked Then
                    tmpDC.HideConnection = 1
                Else
                    tmpDC.HideConnection = 0
                End If

                If Me.chkShowCount.Checked Then
                    tmpDC.ShowCount = 1
                Else
                    tmpDC.ShowCount = 0
                End If

                ' Radio-to-enum mapping: ManyToOne gives ConnectionToRelated, ManyToMany gives
                ' Unrelated, and anything else (radOneToMany) gives RelatedToConnection.
                ' setDocummentConnection applies the reverse mapping.
                If Me.radManyToOne.Checked Then
                    tmpDC.Direction = JalneVan.FBEnumerations.DocumentConnectionDirection.ConnectionToRelated
                ElseIf Me.radManyToMany.Checked Then
                    tmpDC.Direction = JalneVan.FBEnumerations.DocumentConnectionDirection.Unrelated
                Else
                    tmpDC.Direction = JalneVan.FBEnumerations.DocumentConnectionDirection.RelatedToConnection
                End If

                ' New optimized query flag
                tmpDC.FastRelatedQuery = Me.chkFaster.Checked

                ' NUMERIC AND DATE BLANK VALUE SETTINGS
                tmpDC.NumericBlankValue = CInt(IIf(IsNumeric(txtNumericBlankValue.Text), txtNumericBlankValue.Text, 0))
                ' Non-numeric text stores 0. For example, "12" gives 12 and "abc" gives 0. Text
                ' that is numeric but outside Integer range makes CInt throw, which is caught
                ' below. Text that IsDate rejects stores a fixed fallback date.
                tmpDC.DateBlankValue = CDate(IIf(IsDate(txtDateBlankValue.Text), txtDateBlankValue.Text, "1/1/1990"))

                ' set rel name
                tmpDC.RelName = Me.txtRelationsName.Text

            Catch ex As Exception
                ' Assignments made before the failure have already been written to the object, so
                ' when m_DC is being reused it can be left partly updated even though Nothing is
                ' returned.
                MessageBox.Show("A setting was not properly entered for this Connection.  No Settings saved.", "Invalid Setting", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return Nothing
            End Try

            Return tmpDC
        End Get
        Set(ByVal value As DocumentConnection)
            m_DC = value
        End Set
    End Property

#End Region

#Region " Methods and Functions "

    ''' <summary>
    ''' Order matters here. The lists are filled before setDocummentConnection, because that method
    ''' selects saved values by searching the items already in each combo and list view.
    ''' </summary>
    Private Sub frmConnectionSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.txtThisProject.Text = m_Project.Name

        ' The same Project instances go into both the related and the linker combo, and later
        ' matching compares their Name with the saved names.
        Me.m_Biz.Projects.Fill()
        For Each prj As JalneVan.Project In Me.m_Biz.Projects
            Me.cmbRelatedProj.Items.Add(prj)
            Me.cmbLinkerProject.Items.Add(prj)
        Next

        Me.m_Project.Fields.Fill()


        ' The six "this" field combos share one Fields collection of the current project. The
        ' related field combos are filled later, when a related project is chosen.
        CommonFunctions.fillCombo(Me.cmbThisLinkedField1, Me.m_Project.Fields)
        CommonFunctions.fillCombo(Me.cmbThisLinkedField2, Me.m_Project.Fields)
        CommonFunctions.fillCombo(Me.cmbThisLinkedField3, Me.m_Project.Fields)
        CommonFunctions.fillCombo(Me.cmbThisUnlinkedField1, Me.m_Project.Fields)
        CommonFunctions.fillCombo(Me.cmbThisUnlinkedField2, Me.m_Project.Fields)
        CommonFunctions.fillCombo(Me.cmbThisUnlinkedField3, Me.m_Project.Fields)

        ' now set up some initial settings
        radManyToMany.Checked = True
        ' Checking radManyToMany fires its handler, which removes one tab and sets m_RemovedTab.
        ' If the radios share a container, checking radOneToMany then unchecks radManyToMany and
        ' fires that handler again, so tabUnrelatedFilter is restored and tabMany is removed as
        ' the default state.
        radOneToMany.Checked = True
        chkShowCount.Checked = True
        chkFaster.Checked = False

        ' Fill the security Groups List as Needed
        m_Biz.Groups.Fill()
        ' Each list item shows the group name and keeps the Group object in Tag. Both the getter
        ' and setDocummentConnection read the name back from Tag.
        For Each sgr As JalneVan.Group In m_Biz.Groups
            Dim lvi As New ListViewItem
            lvi.Text = sgr.Name
            lvi.Tag = sgr
            Me.lvGroups.Items.Add(lvi)
        Next
        ' Now set all the fields and settings to those from the DocumentConnection
        setDocummentConnection()

        ' Flag that everything is done loading, so that the ComboBoxes with ValidationCheck can do their thing
        m_TakeAction = True

    End Sub


    ''' <summary>
    ''' This handler runs for user picks and for the selection made in setDocummentConnection. It
    ''' reloads every related-side combo from the chosen project, so any earlier related field
    ''' choices have to be selected again afterwards.
    ''' </summary>
    Private Sub cmbRelatedProj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelatedProj.SelectedIndexChanged

        If Me.cmbRelatedProj.SelectedIndex > -1 Then

            Try
                Dim prjRelated As JalneVan.Project = CType(Me.cmbRelatedProj.SelectedItem, JalneVan.Project)

                prjRelated.Fields.Fill()

                CommonFunctions.fillCombo(cmbRelLinkedField1, prjRelated.Fields)
                CommonFunctions.fillCombo(cmbRelLinkedField2, prjRelated.Fields)
                CommonFunctions.fillCombo(cmbRelLinkedField3, prjRelated.Fields)
                CommonFunctions.fillCombo(cmbRelUnlinkedField1, prjRelated.Fields)
                CommonFunctions.fillCombo(cmbRelUnlinkedField2, prjRelated.Fields)
                CommonFunctions.fillCombo(cmbRelUnlinkedField3, prjRelated.Fields)

                prjRelated.Dividers.Fill()
                CommonFunctions.fillCombo(cmbDivider, prjRelated.Dividers)

                prjRelated.Separators.Fill()
                CommonFunctions.fillCombo(cmbSeparator, prjRelated.Separators)

                ' do the name fill
                m_SkipNameChanges = True
                ' The name is generated only when there is no connection or the connection has no
                ' saved RelName, so a stored name is not overwritten when the project list
                ' changes.
                If Me.m_DC Is Nothing OrElse String.IsNullOrEmpty(m_DC.RelName) Then
                    Me.txtRelationsName.Text = Me.getLinkName()
                End If
                m_SkipNameChanges = False

            Catch ex As Exception
                m_SkipNameChanges = False
                MessageBox.Show("The settings of the selected related project could not be loaded.", "Invalid Setting", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ' Clearing the selection fires this handler again, but the index guard above stops
                ' it at once. The failed project stays unselected, and the DocConnection getter
                ' then returns Nothing.
                Me.cmbRelatedProj.SelectedIndex = -1
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A form shown with ShowDialog is hidden, not disposed, when Close is called, so its controls
    ''' still hold their values for the DocConnection getter.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies m_DC into the controls. Each block has its own Try, so a failure in one block leaves
    ''' the controls of the other blocks set. When m_DC is Nothing, only the default relation name
    ''' is filled in.
    ''' </summary>
    Private Sub setDocummentConnection()

        Me.m_SkipNameChanges = True

        If Me.m_DC IsNot Nothing Then
            ' set all the internal fields to those from the DocumentConnection

            Try
                ' For example, "Admin,Sales," splits into "Admin", "Sales" and an empty string,
                ' and the empty entry is skipped. An item is checked when its Group name equals
                ' any of the non-empty entries.
                Dim strGroupArr() As String = Me.m_DC.Groups.Split(","c)
                For Each lvi As ListViewItem In Me.lvGroups.Items

                    For Each strGroupName As String In strGroupArr
                        ' This is an end split issue
                        If String.IsNullOrEmpty(strGroupName) Then
                            Continue For
                        End If

                        Try
                            ' Exit For stops searching names for this list item once it is
                            ' checked; the outer loop then goes on to the next item.
                            If CType(lvi.Tag, JalneVan.Group).Name = strGroupName Then
                                lvi.Checked = True
                                Exit For
                            End If
                        Catch ex As Exception

                        End Try
                    Next strGroupName

                Next lvi

            Catch ex As Exception

            End Try

            ' The linker project is matched by Name against the combo items. With no match, or an
            ' empty saved name, the combo selection stays as it was.
            Try
                ' Second Values Settings
                For Each tmpPrj As JalneVan.Project In Me.cmbLinkerProject.Items
                    If tmpPrj.Name = m_DC.LinkerProject Then
                        cmbLinkerProject.SelectedItem = tmpPrj
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try


            ' Only the value 1 checks the box; any other stored value leaves it unchecked.
            If m_DC.SecondProject = 1 Then
                Me.chkSecondValues.Checked = True
            Else
                Me.chkSecondValues.Checked = False
            End If


            ' In each loop below, the first Field whose Number equals the saved number is
            ' selected. A non-Field item is treated as the blank entry and is selected only when
            ' the saved number is 0. If nothing matches, for example because the field no longer
            ' exists, the combo keeps its current selection.
            Try
                For Each objMain As Object In Me.cmbThisLinkedField1.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisMainField1 Then
                            Me.cmbThisLinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisMainField1 = 0 Then
                            Me.cmbThisLinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbThisLinkedField2.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisMainField2 Then
                            Me.cmbThisLinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisMainField2 = 0 Then
                            Me.cmbThisLinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbThisLinkedField3.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisMainField3 Then
                            Me.cmbThisLinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisMainField3 = 0 Then
                            Me.cmbThisLinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next


                ' For This Unlinked fields set the index
                For Each objMain As Object In Me.cmbThisUnlinkedField1.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisConnectSearchField1 Then
                            Me.cmbThisUnlinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisConnectSearchField1 = 0 Then
                            Me.cmbThisUnlinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbThisUnlinkedField2.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisConnectSearchField2 Then
                            Me.cmbThisUnlinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisConnectSearchField2 = 0 Then
                            Me.cmbThisUnlinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbThisUnlinkedField3.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.ThisConnectSearchField3 Then
                            Me.cmbThisUnlinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.ThisConnectSearchField3 = 0 Then
                            Me.cmbThisUnlinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try


            ' The related project has to be selected first. That selection fires
            ' cmbRelatedProj_SelectedIndexChanged, which fills the related field, divider and
            ' separator combos that the loops below search.
            Try
                ' Related Section
                For Each tmpProj As JalneVan.Project In Me.cmbRelatedProj.Items
                    ' The handler fired by this selection sets m_SkipNameChanges back to False
                    ' when it finishes, so the name assignment just below runs with the flag
                    ' already False and is recorded in m_DCRelName.
                    If tmpProj.Name = m_DC.RelProject Then
                        Me.cmbRelatedProj.SelectedItem = tmpProj
                        Exit For
                    End If
                Next

                ' set the name
                If String.IsNullOrEmpty(m_DC.RelName) Then
                    ' With no saved name, the name is built from the two projects. Otherwise the
                    ' saved name is shown unchanged.
                    Me.txtRelationsName.Text = Me.getLinkName()
                Else
                    Me.txtRelationsName.Text = m_DC.RelName
                End If

                ' Same matching rule as for the "this" fields, using the related project's field
                ' numbers.
                For Each objMain As Object In Me.cmbRelLinkedField1.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelMainField1 Then
                            Me.cmbRelLinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelMainField1 = 0 Then
                            Me.cmbRelLinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbRelLinkedField2.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelMainField2 Then
                            Me.cmbRelLinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelMainField2 = 0 Then
                            Me.cmbRelLinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbRelLinkedField3.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelMainField3 Then
                            Me.cmbRelLinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelMainField3 = 0 Then
                            Me.cmbRelLinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next


                For Each objMain As Object In Me.cmbRelUnlinkedField1.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelConnectSearchField1 Then
                            Me.cmbRelUnlinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelConnectSearchField1 = 0 Then
                            Me.cmbRelUnlinkedField1.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbRelUnlinkedField2.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelConnectSearchField2 Then
                            Me.cmbRelUnlinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelConnectSearchField2 = 0 Then
                            Me.cmbRelUnlinkedField2.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next

                For Each objMain As Object In Me.cmbRelUnlinkedField3.Items
                    If TypeOf objMain Is JalneVan.Field Then
                        If CType(objMain, JalneVan.Field).Number = m_DC.RelConnectSearchField3 Then
                            Me.cmbRelUnlinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    Else
                        If m_DC.RelConnectSearchField3 = 0 Then
                            Me.cmbRelUnlinkedField3.SelectedItem = objMain
                            Exit For
                        End If
                    End If
                Next


                ' Separators and dividers are matched by Name instead of by number. A non-typed
                ' item is chosen only when the saved name is empty.
                For Each objDiv As Object In Me.cmbSeparator.Items
                    If TypeOf objDiv Is JalneVan.Separator Then
                        If CType(objDiv, JalneVan.Separator).Name = m_DC.Separator Then
                            Me.cmbSeparator.SelectedItem = objDiv
                            Exit For
                        End If
                    Else
                        If m_DC.Separator = "" Then
                            Me.cmbSeparator.SelectedItem = objDiv
                            Exit For
                        End If
                    End If
                Next

                For Each objDiv As Object In Me.cmbDivider.Items
                    If TypeOf objDiv Is JalneVan.Divider Then
                        If CType(objDiv, JalneVan.Divider).Name = m_DC.Divider Then
                            Me.cmbDivider.SelectedItem = objDiv
                            Exit For
                        End If
                    Else
                        If m_DC.Divider = "" Then
                            Me.cmbDivider.SelectedItem = objDiv
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

            ' Checkbox flags are restored by testing for exactly 1, the value the getter writes.
            Try
                ' Other Settings FROM THE BOX
                If m_DC.ShowCount = 1 Then
                    Me.chkShowCount.Checked = True
                Else
                    Me.chkShowCount.Checked = False
                End If

                If m_DC.HideConnection = 1 Then
                    Me.chkDisableLinking.Checked = True
                Else
                    Me.chkDisableLinking.Checked = False
                End If

                ' Checking one of the radios here fires its CheckedChanged handler, so the tab
                ' pages and the visibility of the blank-value inputs follow the saved direction.
                If m_DC.Direction = JalneVan.FBEnumerations.DocumentConnectionDirection.ConnectionToRelated Then
                    Me.radManyToOne.Checked = True
                ElseIf m_DC.Direction = JalneVan.FBEnumerations.DocumentConnectionDirection.Unrelated Then
                    Me.radManyToMany.Checked = True
                Else
                    Me.radOneToMany.Checked = True
                End If

                ' new faster related query flag
                Me.chkFaster.Checked = m_DC.FastRelatedQuery

                ' NUMERIC AND DATE BLANK VALUES
                Me.txtNumericBlankValue.Text = CStr(m_DC.NumericBlankValue)
                ' CStr and the getter's IsDate and CDate all use the current culture, so a date
                ' written here can be read back on the same machine.
                Me.txtDateBlankValue.Text = CStr(m_DC.DateBlankValue)


            Catch ex As Exception

            End Try
        Else
            ' set the name
            Me.txtRelationsName.Text = Me.getLinkName()
        End If

        ' Restores recording of name edits once loading is finished. In the path where a related
        ' project was selected, it is already False by this point.
        Me.m_SkipNameChanges = False

    End Sub

    ''' <summary>
    ''' Builds "&lt;this project&gt; to &lt;related project&gt;". For example, "Orders" and
    ''' "Customers" give "Orders to Customers". With no related project selected, the result ends in
    ''' "to " followed by nothing.
    ''' </summary>
    Public Function getLinkName() As String
        If cmbRelatedProj.SelectedItem IsNot Nothing Then
            Return Me.m_Project.Name + " to " + CType(Me.cmbRelatedProj.SelectedItem, JalneVan.Project).Name
        End If

        Return Me.m_Project.Name + " to "
    End Function

    ''' <summary>
    ''' Runs when radManyToMany is checked and again when it is unchecked. Each run first puts back
    ''' the tab removed last time, so exactly one of the two tab pages is out of the control at any
    ''' time. The restored page is appended at the end of the tab order.
    ''' </summary>
    Private Sub radManyToMany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radManyToMany.CheckedChanged

        ' reset this if it is not nothing, should not have more than 2
        If Me.m_RemovedTab IsNot Nothing Then
            Me.TabControl1.TabPages.Add(Me.m_RemovedTab)
        End If

        If Me.radManyToMany.Checked Then
            ' remove the other tab
            m_RemovedTab = Me.TabControl1.TabPages("tabUnrelatedFilter")
            Me.TabControl1.TabPages.Remove(Me.tabUnrelatedFilter)
        Else
            m_RemovedTab = Me.TabControl1.TabPages("tabMany")
            Me.TabControl1.TabPages.Remove(Me.tabMany)
        End If

        ' These lines run on both checking and unchecking. The ManyToOne and OneToMany handlers
        ' set the same controls visible again.
        Me.txtDateBlankValue.Visible = False
        Me.txtNumericBlankValue.Visible = False
        Me.lblDateBlankValue.Visible = False
        Me.lblNumericBlankValue.Visible = False

    End Sub

    ''' <summary>
    ''' Blank values apply to the non-many-to-many directions, so they are shown whenever this
    ''' direction is toggled.
    ''' </summary>
    Private Sub radManyToOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radManyToOne.CheckedChanged

        Me.txtDateBlankValue.Visible = True
        Me.txtNumericBlankValue.Visible = True
        Me.lblDateBlankValue.Visible = True
        Me.lblNumericBlankValue.Visible = True

    End Sub

    Private Sub radOneToMany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOneToMany.CheckedChanged

        Me.txtDateBlankValue.Visible = True
        Me.txtNumericBlankValue.Visible = True
        Me.lblDateBlankValue.Visible = True
        Me.lblNumericBlankValue.Visible = True

    End Sub

    ''' <summary>
    ''' Creates a project from the dialog's name and hidden flag, saves it to get its ID, and adds
    ''' six text fields. The project is then reloaded by that ID, added to both project combos, and
    ''' selected as the linker project. Any failure shows the exception message, and the combos are
    ''' left unchanged.
    ''' </summary>
    Private Sub btnCreateProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateProject.Click

        ' display the dialog
        Using dlg As diagNewProj = New diagNewProj()
            If (dlg.ShowDialog() = DialogResult.OK) Then

                Try
                    Dim prjNew As JalneVan.Project = New JalneVan.Project
                    prjNew.Name = dlg.txtProjName.Text
                    prjNew.Hidden = dlg.chkHidden.Checked

                    ' Add our project to the biz
                    m_Biz.Projects.Add(prjNew)

                    ' Save our project to the server
                    Dim prjID As Long = prjNew.Save

                    ' Now add the fields
                    For i As Integer = 0 To 2
                        ' Manually add the column names from the first name to the second name
                        Dim fldNew As New JalneVan.Field
                        ' Each pass adds two text fields with consecutive numbers. For example, i
                        ' = 0 gives field 1 "VALUE_0_1" and field 2 "VALUE_0_2", and i = 2 gives
                        ' fields 5 and 6. Each field is added to the project's Fields before it is
                        ' saved.
                        fldNew.Type = JalneVan.FBEnumerations.FieldType.Text
                        fldNew.Number = (i * 2) + 1
                        fldNew.Name = String.Format("VALUE_{0}_{1}", i, 1)
                        prjNew.Fields.Add(fldNew)
                        fldNew.Save()

                        fldNew = New JalneVan.Field
                        fldNew.Type = JalneVan.FBEnumerations.FieldType.Text
                        fldNew.Number = (i * 2) + 2
                        fldNew.Name = String.Format("VALUE_{0}_{1}", i, 2)
                        prjNew.Fields.Add(fldNew)
                        fldNew.Save()
                    Next

                    ' Now get the project and add it to the ComboBox
                    prjNew = CType(Me.m_Biz.GetObjectItem(JalneVan.FBEnumerations.ObjectType.Project, prjID), JalneVan.Project)
                    cmbRelatedProj.Items.Add(prjNew)
                    cmbLinkerProject.Items.Add(prjNew)
                    ' Only the linker combo selection changes; the related project combo keeps its
                    ' current choice.
                    cmbLinkerProject.SelectedItem = prjNew


                Catch ex As Exception
                    ' The resource text is joined directly with ex.Message, so the message ends
                    ' with the exception's own text.
                    MessageBox.Show(My.Resources.RelatedDocs_Error_CouldNotCreateProject & ex.Message, My.Resources.Settings_String22, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Using

    End Sub

    ''' <summary>
    ''' The three related-linked-field handlers behave the same way. They act only after Load has
    ''' finished, so restoring saved selections does not show prompts.
    ''' </summary>
    Private Sub cmbRelLinkedField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelLinkedField1.SelectedIndexChanged

        ' If it is loaded and it is not Many to Many, then check to see if we have one of these special fields
        If m_TakeAction Then
            DecideIfNeedNullValue(CType(sender, ComboBox))
        End If

    End Sub

    Private Sub cmbRelLinkedField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelLinkedField2.SelectedIndexChanged

        ' If it is loaded and it is not Many to Many, then check to see if we have one of these special fields
        If m_TakeAction Then
            DecideIfNeedNullValue(CType(sender, ComboBox))
        End If

    End Sub

    Private Sub cmbRelLinkedField3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelLinkedField3.SelectedIndexChanged

        ' If it is loaded and it is not Many to Many, then check to see if we have one of these special fields
        If m_TakeAction Then
            DecideIfNeedNullValue(CType(sender, ComboBox))
        End If

    End Sub

    ''' <summary>
    ''' For directions other than many-to-many, a related linked field of Date or Number type needs
    ''' a blank value. A Date field opens tabOther and focuses the date box; a Number field opens
    ''' tabOther and focuses the numeric box. Other field types do nothing.
    ''' </summary>
    Private Sub DecideIfNeedNullValue(ByVal RelCombo As ComboBox)
        ' Exit if we are not set
        If RelCombo Is Nothing Then
            Return
        End If

        ' Exit if we have a Many Relationship
        If radManyToMany.Checked = True Then
            Return
        End If

        Dim objMain As Object = RelCombo.SelectedItem
        ' The tab is looked up by Name. If tabOther is not present in TabControl1, the method
        ' returns without a prompt.
        Dim tabMain As TabPage = Me.TabControl1.TabPages("tabOther")

        If objMain Is Nothing OrElse Not TypeOf objMain Is JalneVan.Field OrElse tabMain Is Nothing Then
            Return
        End If


        ' The blank entry and a cleared selection were already filtered out above, so the cast
        ' here always succeeds.
        Dim fldNull As JalneVan.Field = CType(objMain, JalneVan.Field)

        ' decide which message to display
        If fldNull.Type = JalneVan.FBEnumerations.FieldType.DateField Then
            ' Pop a box here
            MessageBox.Show(My.Resources.RelatedDocs_Error_DateNumberValidation, My.Resources.RelatedDocs_Error_DateValidationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' display the tab and the text box
            TabControl1.SelectedTab = tabMain
            ' Select moves the focus to the date box on the tab just shown, so the user can type
            ' the blank value immediately.
            txtDateBlankValue.Select()
        ElseIf fldNull.Type = JalneVan.FBEnumerations.FieldType.Number Then

            ' print a message
            MessageBox.Show(My.Resources.RelatedDocs_Error_DateNumberValidation, My.Resources.RelatedDocs_Error_NumberValidationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' display the tab and the text box
            TabControl1.SelectedTab = tabMain
            txtNumericBlankValue.Select()
        End If

    End Sub

    Private Sub txtNumericBlankValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBlankValue.LostFocus

    End Sub

    Private Sub txtDateBlankValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDateBlankValue.LostFocus

    End Sub

#End Region

    ''' <summary>
    ''' Only edits made while m_SkipNameChanges is False reach m_DCRelName. The DocConnection
    ''' getter stores the text of txtRelationsName as RelName.
    ''' </summary>
    Private Sub txtRelationsName_TextChanged(sender As Object, e As EventArgs) Handles txtRelationsName.TextChanged
        If Not Me.m_SkipNameChanges Then
            Me.m_DCRelName = Me.txtRelationsName.Text
        End If
    End Sub

End Class
