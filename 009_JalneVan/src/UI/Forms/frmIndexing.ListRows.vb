' Manages the line items of one parent record: each ListView row keeps its File in its Tag, and an
' edit panel (tlpFields) shows one row at a time through RowToEdit and EditToRow as the selection
' changes. The New, Save and Delete buttons drive the edit cycle. ComputeTotals sums one
' configured field across the rows and compares the sum with the invoice total. SaveData writes
' the sum back to the parent, deletes project files that no longer have a row, then saves every
' row. Window size and position persist in a per-user registry key, and up to four lookup combo
' boxes narrow each other's choices from a lookup project.
Imports Microsoft.Win32
Imports Core.Models

Namespace UI.Forms
    Partial Public Class frmIndexing
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' AddValue writes into this control, casts its Tag to Field and casts the control itself
        ''' to TextBox, so whatever sets it must point at a field TextBox whose Tag holds a Field.
        ''' </summary>
        Private m_LastControl As Control 'Keeps track of the last control that got focus in case of scanning
        ''' <summary>
        ''' While this is False, closing the form asks whether to save. When it is True, the prompt
        ''' is skipped and only the layout is stored.
        ''' </summary>
        Private m_ButtonClicked As Boolean
        ''' <summary>
        ''' ComputeTotals does nothing at all unless this is True, so the total and difference boxes
        ''' keep whatever text they already had.
        ''' </summary>
        Private ShowLineItemCalculation As Boolean

        ''' <summary>
        ''' Holds the index of the row most recently selected, and is set to -1 once a row is
        ''' deselected.
        ''' </summary>
        Private lastSelectedIndex As Integer

        Friend WithEvents OK_Button As System.Windows.Forms.Button
        Friend WithEvents btnNew As System.Windows.Forms.Button
        Friend WithEvents txtDifference As System.Windows.Forms.TextBox
        Friend WithEvents txtLineTotal As System.Windows.Forms.TextBox
        Friend WithEvents txtInvoiceTotal As System.Windows.Forms.TextBox
        ''' <summary>
        ''' btnNew clears this provider so that validation marks from the previous row do not carry
        ''' over to a fresh record.
        ''' </summary>
        Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider

        ''' <summary>
        ''' Runs in a fixed order: parent total, then deletions, then saves. The list view is the
        ''' source of truth, so any project file with no matching row is deleted. The function
        ''' returns False when the user presses Cancel on any error dialog. Pressing OK skips only
        ''' the failed item and continues.
        ''' </summary>
        Public Function SaveData() As Boolean
            'This collection contains all the files to be saved
            Dim FilesToSave As New List(Of File)
            'This collection contains all the files to be deleted thus the ones that are orphaned in the project
            Dim FilesToDelete As New List(Of File)

            'Save total amount back to parent file
            If Me.m_FileRelation.MainRelatedTotalField > 0 AndAlso Me.m_FileRelation.MainRelatedTotalField <= 20 Then

                'Save total of all line item totals to main record
                Me.ParentFile.Field(CType(Me.m_FileRelation.MainRelatedTotalField, Integer)) = Me.txtLineTotal.Text.Replace("$", "")
                ' The line total text has its "$" removed before it is stored in the parent field,
                ' so "$125.50" is stored as "125.50". The field number must be 1 to 20. If the
                ' parent save fails, OK continues with the line items, while Cancel returns False
                ' before anything is deleted or saved.
                Try
                    Me.ParentFile.Save()
                Catch ex As Exception
                    If MessageBox.Show(String.Format("There was an error saving line item totals to the main file - {0}", ex.Message), "Parent File Save Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                End Try
            End If

            'Set filestosave to all the files on the lineitems
            For Each lvi As ListViewItem In lvLineItems.Items
                ' Each row's Tag is taken as the File to save, so rows added to the list must
                ' already carry their File.
                FilesToSave.Add(CType(lvi.Tag, File))
            Next

            'Examine the project files collection
            'Any rows that are not in the lvLineItems are orphaned and should be deleted
            For Each lineItem As File In Me.Project.Files
                ' Each project file is compared by ID against the File of every row, and rows with
                ' no File are skipped. For example, with project IDs 1, 2 and 3 and rows holding 1
                ' and 3, only file 2 ends up in FilesToDelete.
                Dim fileFound As Boolean = False
                For Each lvi As ListViewItem In lvLineItems.Items
                    Dim f As File = CType(lvi.Tag, File)
                    If f IsNot Nothing Then
                        If lineItem.ID = f.ID Then
                            fileFound = True
                            Exit For
                        End If
                    End If
                Next
                ' A file is marked only after the inner loop has checked every row without finding
                ' a match.
                If Not fileFound Then
                    'This project file was not found in the listview control
                    'Mark it for deletion
                    FilesToDelete.Add(lineItem)
                End If
            Next

            'Delete the files
            Dim fileDeleteError As Boolean = False
            ' Deletions run before any save. Pressing OK on a delete error moves on to the next
            ' file. Pressing Cancel sets the flag, which ends this loop and also stops the save
            ' loop before it writes anything.
            For Each fileToDelete As File In FilesToDelete
                Try
                    fileToDelete.Delete()
                Catch ex As Exception
                    If MessageBox.Show(String.Format("Error Deleting Line Item  - {0}", ex.Message), "Error Deleting Line Item", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                        fileDeleteError = True
                    End If
                End Try
                If fileDeleteError Then
                    'An error occurred deleting the file
                    'the error message has already been displayed.  We will abort 
                    'the deletion process and exit the save process
                    Exit For
                End If
            Next

            'Saves the listview values back to the file
            For Each fileToSave As File In FilesToSave
                ' The flag may already be set by the delete stage, in which case no line item is
                ' saved.
                If fileDeleteError Then
                    Exit For
                End If
                ' File fields are numbered 1 to 20, but Project.Fields is zero-based, hence the i
                ' - 1. Only non-empty values of date fields are converted to the database date
                ' form. Empty dates are stored as they are.
                For i As Integer = 1 To 20
                    'Convert date fields for save
                    If Project.Fields(i - 1) IsNot Nothing Then
                        If Project.Fields(i - 1).Type = FBEnumerations.FieldType.DateField AndAlso Not String.IsNullOrEmpty(fileToSave.Field(i)) Then
                            fileToSave.Field(i) = Business.ConvertToDBDate(fileToSave.Field(i))
                        End If
                    End If
                Next

                ' Business.WireObject is applied to each file after its dates are converted and
                ' right before it is saved.
                Business.WireObject(fileToSave)

                ' Pressing OK on a save error leaves that row unsaved and moves to the next one.
                ' Pressing Cancel sets the same flag, ending the loop and making the function
                ' return False.
                Try
                    fileToSave.Save()
                Catch ex As Exception
                    If MessageBox.Show(String.Format("Error Saving Line Item - {0}", ex.Message), "Error Saving Line Item", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                        fileDeleteError = True
                    End If
                End Try

                If fileDeleteError Then
                    Exit For
                End If
            Next

            'Return FALSE if saving failed
            Return Not fileDeleteError
        End Function

        ''' <summary>
        ''' Returns true of all values in the key collection are unique
        ''' </summary>
        ''' <param name="FileColl"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function NoDuplicates(ByRef FileColl As List(Of File)) As Boolean
            ' Walks the files in order and returns False at the first repeated key, unless the key
            ' field is an AutoCounter or AutoText field and the repeat is blank. This lets several
            ' new rows with empty automatic keys pass. An empty list returns True.
            Dim KeyFields As New ArrayList

            For i As Integer = 0 To FileColl.Count - 1
                If Not KeyFields.Contains(FileColl(i).Field(Me.Project.Fields.KeyField.Number)) Then
                    KeyFields.Add(FileColl(i).KeyValue)
                Else
                    ' we got a dup.  lets check if the key field is autocounter or autotext
                    ' so we can skip it
                    If (Me.Project.Fields.KeyField.Type = FBEnumerations.FieldType.AutoCounter Or Me.Project.Fields.KeyField.Type = FBEnumerations.FieldType.AutoText) And FileColl(i).Field(Me.Project.Fields.KeyField.Number) = "" Then
                    Else
                        ' A repeated key that is not a blank automatic key ends the check at once,
                        ' without looking at the rest of the list.
                        Return False
                    End If
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Stores the File in the row's Tag and copies each displayed field column's value into the
        ''' matching subitem. Because And binds tighter than OrElse, ProjectLink and Cascade columns
        ''' are written only when Copy is True; otherwise they keep their current text. The row must
        ''' have a subitem for every column.
        ''' </summary>
        Private Sub FillRow(ByVal lvi As ListViewItem, ByVal File As File, Optional ByVal Copy As Boolean = False)
            lvi.Tag = File

            For i As Integer = 0 To lvLineItems.Columns.Count - 1
                Dim FB As Field = CType(lvLineItems.Columns(i).Tag, Field)
                If FB IsNot Nothing AndAlso FB.Display Then
                    If FB.Type <> FBEnumerations.FieldType.ProjectLink AndAlso FB.Type <> FBEnumerations.FieldType.Cascade OrElse Copy Then
                        lvi.SubItems(i).Text = File.Field(FB.Number)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Each column is sized to its content with a minimum of 75 pixels. The last column is then
        ''' set to -2, which WinForms treats as filling the remaining width. This happens only when
        ''' there is more than one column.
        ''' </summary>
        Private Sub ResizeColumns()
            For Each col As ColumnHeader In lvLineItems.Columns
                col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

                If col.Width < 75 Then col.Width = 75
            Next
            If lvLineItems.Columns.Count > 1 Then
                lvLineItems.Columns(lvLineItems.Columns.Count - 1).Width = -2
            End If
        End Sub

        ''' <summary>
        ''' Builds a new File that is tied to the parent (RemoteID) and to the project and flagged
        ''' as Changed. Each field column's value is copied from the row's existing File. Returns
        ''' Nothing when hasData stays False. A row with a File Tag sets hasData at its first field
        ''' column. Without a Tag the text stays empty, so hasData stays False and the result is
        ''' Nothing.
        ''' </summary>
        Private Function GetNewFileFromRow(lvi As ListViewItem) As File
            Dim f As New File
            f.RemoteID = ParentFile.ID
            f.ProjectID = Project.ID
            f.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Changed
            Dim oldFile As File = Nothing
            If lvi.Tag IsNot Nothing AndAlso TypeOf lvi.Tag Is File Then
                oldFile = DirectCast(lvi.Tag, File)
            End If
            Dim hasData As Boolean = False
            For n As Integer = 0 To lvLineItems.Columns.Count - 1
                Dim oField As Field = lvLineItems.Columns(n).Tag
                Dim text As String = Nothing
                If oField IsNot Nothing Then
                    If oldFile IsNot Nothing Then
                        text = oldFile.Field(oField.Number)
                    End If
                    If text Is Nothing Then
                        text = String.Empty
                    End If
                    ' Automatic counter and text fields are always copied as empty, whatever the
                    ' old file held.
                    If oField.Type = FBEnumerations.FieldType.AutoCounter Or _
                       oField.Type = FBEnumerations.FieldType.AutoText Then
                        text = String.Empty
                    End If
                    ' The default-value comparison ignores case and surrounding spaces, so a
                    ' default of "N/A" and a text of " n/a" count as no data.
                    If (lvi.Tag IsNot Nothing OrElse (Not oField.DefaultValue.ToUpper.Trim = text.ToUpper.Trim AndAlso Not String.IsNullOrEmpty(text))) Then
                        hasData = True
                    End If
                    ' If the field setter throws, that field keeps the new file's initial value
                    ' and the loop moves on to the next column.
                    Try
                        f.Field(oField.Number) = text
                    Catch ex As Exception
                        'Don't assign!
                    End Try
                End If
            Next
            Return If(hasData, f, Nothing)
        End Function

        ''' <summary>
        ''' Only date fields map to Date; every other field type, numbers included, maps to String.
        ''' </summary>
        Private Function GetFieldType(FieldType As FBEnumerations.FieldType) As Type
            Select Case FieldType
                Case FBEnumerations.FieldType.DateField
                    Return GetType(Date)
                Case Else
                    Return GetType(String)
            End Select
        End Function

        ''' <summary>
        ''' Places an externally supplied value, such as a scan, into the last focused field
        ''' according to its type, then moves focus to the next control in tlpFields, wrapping at
        ''' the end. Invalid dates are ignored. Automatic fields are never written. Does nothing if
        ''' no field has had focus yet.
        ''' </summary>
        Public Sub AddValue(Value As String)
            If m_LastControl Is Nothing Then Exit Sub

            Dim Fl As Field = CType(m_LastControl.Tag, Field)

            Select Case Fl.Type
                Case FBEnumerations.FieldType.DateField
                    If IsDate(Value) Then
                        m_LastControl.Text = Value
                        ' Focus goes to the form first, then the selection is collapsed so the
                        ' text just written stays unhighlighted, and then SelectNextControl moves
                        ' forward through tab stops, nested controls included.
                        Me.Focus()
                        CType(m_LastControl, TextBox).SelectionLength = 0
                        tlpFields.SelectNextControl(m_LastControl, True, True, False, True)
                    End If
                Case FBEnumerations.FieldType.Number
                    Dim ValueString As String = String.Empty
                    Dim parsedValue As Single

                    ' Only digits, "." and "-" are kept. For example, "$1,234.50" becomes
                    ' "1234.50" and "abc" becomes an empty string, which is then ignored.
                    For n As Integer = 0 To Value.Length - 1
                        Dim v As String = Value.Substring(n, 1)
                        If IsNumeric(v) OrElse v = "." OrElse v = "-" Then
                            ValueString += v
                        End If
                    Next

                    parsedValue = 0

                    Try
                        ' The filtered text must still parse as a Single. For example, "1-2"
                        ' passes the character filter but fails TryParse, so the control is left
                        ' unchanged.
                        If Not String.IsNullOrEmpty(ValueString) AndAlso Single.TryParse(ValueString, parsedValue) Then
                            m_LastControl.Text = ValueString
                            Me.Focus()
                            CType(m_LastControl, TextBox).SelectionLength = 0
                            tlpFields.SelectNextControl(m_LastControl, True, True, False, True)
                        End If
                    Catch ex As Exception
                        ' If the block throws, the control's text is cleared.
                        m_LastControl.Text = String.Empty
                    End Try
                Case FBEnumerations.FieldType.AutoCounter, FBEnumerations.FieldType.AutoText
                    'Do nothing, not a settable field
                Case Else
                    m_LastControl.Text = Value
                    Me.Focus()
                    CType(m_LastControl, TextBox).SelectionLength = 0
                    tlpFields.SelectNextControl(m_LastControl, True, True, False, True)
            End Select
        End Sub


        ''' <summary>
        ''' Only a list of exactly one line is forwarded to AddValue; lists of any other size are
        ''' ignored.
        ''' </summary>
        Public Sub AddValues(Lines As List(Of String))
            'This doesn't work for now
            If Lines.Count = 1 Then
                AddValue(Lines(0))
            End If
        End Sub


        'for the money fields
        Private Function GetDoubleVal(ByVal strNumber As String) As Double
            Return Convert.ToDouble(strNumber)
        End Function 'GetDoubleVal


        'for the money fields
        Private Function GetTextValueOfDouble(ByVal BigInt As Double) As String
            ' Formats with the current culture's default format, so 12.5 becomes "12.5", not
            ' "12.50". ComputeTotals builds its "$" text from this.
            Return System.Convert.ToString(BigInt)
        End Function 'GetTextValueOfDouble

        ''' <summary>
        ''' Sums the field numbered RelatedTotalField (1 to 20) over every row that has a File,
        ''' skipping blank values. Out of range, the sum stays 0. The difference is the invoice
        ''' total minus the sum. For example, an invoice of "$100" with rows of 40 and 60.5 shows a
        ''' line total of "$100.5" and a difference of "$-0.5", coloured red.
        ''' </summary>
        Private Sub ComputeTotals()
            'If the RelatedTotalField is out of range then the line items are not summed
            If ShowLineItemCalculation Then
                Dim LineTotal As Decimal = 0
                If Me.m_FileRelation.RelatedTotalField >= 1 AndAlso Me.m_FileRelation.RelatedTotalField <= 20 Then
                    For Each lvi As ListViewItem In Me.lvLineItems.Items
                        If lvi.Tag IsNot Nothing AndAlso TypeOf (lvi.Tag) Is File Then
                            Dim f As File = DirectCast(lvi.Tag, File)
                            If Not String.IsNullOrWhiteSpace(f.Field(CInt(Me.m_FileRelation.RelatedTotalField))) Then
                                Dim FieldDecimal As Decimal

                                ' Each non-blank value must convert to Decimal. A non-numeric
                                ' field value throws out of this method.
                                FieldDecimal = CType(f.Field(CInt(Me.m_FileRelation.RelatedTotalField)), Decimal)

                                LineTotal = Convert.ToDecimal(LineTotal, System.Globalization.CultureInfo.InvariantCulture) + FieldDecimal
                            End If
                        End If
                    Next
                End If

                txtLineTotal.Text = "$" & GetTextValueOfDouble(Convert.ToDouble(LineTotal))

                ' The "$" is removed first. Convert.ToDecimal throws on empty or non-numeric text,
                ' and nothing here catches it.
                Dim InvoiceTotal As Decimal = Convert.ToDecimal(txtInvoiceTotal.Text.Replace("$", ""))

                Dim DifferenceTotal As Decimal = 0

                DifferenceTotal = InvoiceTotal - LineTotal

                txtDifference.Text = "$" & GetTextValueOfDouble(Convert.ToDouble(InvoiceTotal - LineTotal))

                ' The colour is decided by parsing the text just displayed, so only an exact zero
                ' turns the box white.
                If Convert.ToDouble(CType(txtDifference.Text.Replace("$", ""), Decimal)) = 0 Then
                    txtDifference.BackColor = Color.White
                Else
                    txtDifference.BackColor = Color.Red
                End If
            End If
        End Sub

        ''' <summary>
        ''' Selecting a row loads it into the edit panel. Deselecting first commits any pending edit
        ''' back to its row and only then clears the panel; reversing these two steps would clear
        ''' the edits before they are written.
        ''' </summary>
        Private Sub lvLineItems_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)

            If e.IsSelected Then
                'If the selected index is different than the last index and the current value is not
                'the same as the editing LVI, do the transfer from row to select
                lastSelectedIndex = e.ItemIndex

                RowToEdit(e.Item)
            Else
                'The item was unselected

                'Perform edit only if the row is different
                If Me.m_EditingLVI IsNot Nothing Then
                    EditToRow()
                End If
                RowToEdit(Nothing)

                lastSelectedIndex = -1

                ' This timer ticks once after 100 ms, and its only action is to stop itself.
                Dim t As New System.Windows.Threading.DispatcherTimer()
                t.Interval = New TimeSpan(0, 0, 0, 0, 100)

                AddHandler t.Tick,
                    Sub()
                        t.Stop()
                    End Sub

                t.Start()

            End If

        End Sub

        ''' <summary>
        ''' Nothing happens unless the edit panel validates. The edit is then committed to its row,
        ''' and PerformClick on btnNew loads a fresh record. ResetControlEnabled(True) runs after
        ''' btnNew's own ResetControlEnabled(False), so the final state is enabled.
        ''' </summary>
        Private Sub btnSave_Click(sender As Object, e As System.EventArgs)
            If Not IsValidFile() Then Exit Sub

            EditToRow()

            btnNew.PerformClick()

            ResetControlEnabled(True)

            ' Focus goes to the control at index 1 of tlpFields, so the panel must hold at least
            ' two controls.
            tlpFields.Controls(1).Focus()
        End Sub

        ''' <summary>
        ''' Detaches the editor from any row before creating a new File, so the next commit is not
        ''' tied to the previously edited row.
        ''' </summary>
        Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs)
            ErrorProvider1.Clear()
            Me.m_EditingLVI = Nothing

            Me.m_EditingFile = CreateNewFile()

            ShowFileInEdit(Me.m_EditingFile, Nothing, True)

            ResetControlEnabled(False)
            tlpFields.Controls(1).Focus()
        End Sub

        ''' <summary>
        ''' Checked rows are only removed from the list view here. SaveData later deletes their
        ''' files as orphans. The checked rows are copied into a separate list first, because
        ''' removing items while enumerating CheckedItems would change the collection during the
        ''' loop.
        ''' </summary>
        Private Sub btnDelete_Click(sender As Object, e As EventArgs)

            'Copy selected items to a list to delete so the actual removal...
            Dim listToDelete As New List(Of ListViewItem)
            For Each lvi As ListViewItem In lvLineItems.CheckedItems
                listToDelete.Add(lvi)
            Next

            ' Nothing is removed until the user answers Yes. The totals are recomputed only after
            ' a removal.
            If lvLineItems.CheckedItems.Count > 0 Then
                If MessageBox.Show("Are you sure you want to delete the checked rows?", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    For Each lvi As ListViewItem In listToDelete
                        lvLineItems.Items.Remove(lvi)
                    Next
                    ComputeTotals()
                End If
            Else
                MessageBox.Show("There are no rows checked", "Delete Rows", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Sub

        ''' <summary>
        ''' Holding Shift skips restoring the layout. If the registry key does not exist, it is
        ''' created and the form keeps its designer size and position. FormPos is read as
        ''' "X,Y,Width,Height", defaulting to "0,0,640,480". For example, "100,50,800,600" places
        ''' the form at (100,50) with a size of 800x600.
        ''' </summary>
        Private Sub frmIndexing_Load(sender As System.Object, e As System.EventArgs)
            'Prepare form to save settings in registry for size, location, and last state

            'Is shift pressed ?
            If (ModifierKeys And Keys.Shift) <> 0 Then Exit Sub

            'Open the key that will contain all of the values

            Dim userKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JalneVan\LineItemIndexing", False)

            'Just open it now so it will be created if it doesn't exist
            If userKey Is Nothing Then
                ' Create the subkey so it will be created if it doesn't exist
                Try
                    ' Any error while creating the key is ignored, and the method returns in
                    ' either case.
                    Dim newKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\JalneVan\LineItemIndexing")
                    newKey.Close()
                    ' Transform Subkey into Key
                Catch
                End Try
                'fix location
                Return
            End If

            ' Any parse or registry error inside this block is ignored. Settings applied before
            ' the error stay in effect, and the key is closed in every case.
            Try
                'Get the last view state
                Dim LastState As String = CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\LineItemIndexing", "LastViewState", Me.WindowState), String)

                'Get the last form size and screen position
                Dim FormPos As String = CStr(userKey.GetValue("FormPos", "0,0,640,480"))

                Dim Pos As New Point(0, 0)
                Dim Size As Size = Me.Size

                If Not String.IsNullOrWhiteSpace(FormPos) Then
                    Dim PosInfo() As String = FormPos.Split(","c)
                    Dim X As Integer = Integer.Parse(PosInfo(0))
                    Dim Y As Integer = Integer.Parse(PosInfo(1))
                    Dim Width As Integer = Integer.Parse(PosInfo(2))
                    Dim Height As Integer = Integer.Parse(PosInfo(3))

                    If PosInfo.Length >= 2 Then
                        ' The saved position is used only if FBFunctions.IsCoordinateVisible
                        ' accepts X. Otherwise the form goes to (0,0).
                        If FBFunctions.IsCoordinateVisible(X) Then Pos = New Point(X, Y)
                    End If

                    If PosInfo.Length >= 4 Then
                        Size = New Size(Width, Height)
                    End If
                End If

                Me.Size = Size
                Me.Location = Pos

                ' FormClosing stores the window state as its integer text, for example "2" for
                ' Maximized, and CType turns that text back into the enum value.
                Me.WindowState = CType(LastState, FormWindowState)

            Catch ex As Exception
            Finally
                userKey.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Unless a button closed the form, the user chooses Yes, No or Cancel. Cancel keeps the
        ''' form open. Yes clicks OK and returns without storing the layout. No falls through to
        ''' store it. Holding Shift skips storing the layout.
        ''' </summary>
        Private Sub frmIndexing_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
            If Not m_ButtonClicked Then
                Dim MsgBox As DialogResult = MessageBox.Show("Would you like to save your work", "Save Line Items", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If MsgBox = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                ElseIf MsgBox = System.Windows.Forms.DialogResult.Yes Then
                    Me.OK_Button.PerformClick()
                    Exit Sub
                End If
            End If

            'Save Location, if shift is not pressed
            If (ModifierKeys And Keys.Shift) <> 0 Then Exit Sub

            Dim Pos As Point = Me.Location
            Dim Size As Size = Me.Size

            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\LineItemIndexing", "LastViewState", CInt(Me.WindowState).ToString)

            ' When the form is maximized or minimized, RestoreBounds is stored instead, so the
            ' next load restores the normal-size window rather than the maximized bounds.
            If Me.WindowState <> FormWindowState.Normal Then
                Pos = Me.RestoreBounds.Location
                Size = Me.RestoreBounds.Size
            End If

            ' Produces text such as "100,50,800,600", the same format frmIndexing_Load parses.
            Dim PosString As String = String.Join(",", New Object() {Pos.X, Pos.Y, Size.Width, Size.Height})

            'Get the last form size and screen position
            Try
                ' The key is opened for writing. Any failure here is ignored and leaves the
                ' previous FormPos in place.
                Using formKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JalneVan\LineItemIndexing", True)
                    formKey.SetValue("FormPos", PosString)
                End Using
            Catch ex As Exception
            End Try
        End Sub

#Region "Lookup Fields"

        ''' <summary>
        ''' These four combo boxes cascade from m_CmbLookup1. Each holds LookupItem entries, and the
        ''' first entry is always a blank item whose File is Nothing. Picking that blank item fails
        ''' the File checks below, so the combo boxes after it stay empty and disabled.
        ''' </summary>
        Private WithEvents m_CmbLookup2 As ComboBox
        Private WithEvents m_CmbLookup3 As ComboBox
        Private WithEvents m_CmbLookup4 As ComboBox
        Private WithEvents m_CmbLookup5 As ComboBox

        ''' <summary>
        ''' Clears and disables combo boxes 2 to 5. It then filters LookupProject on the first
        ''' related field, using combo 1's value with "~" appended, and fills combo 2 with the
        ''' distinct values of the second related field. Combo 2 is enabled only when the filter
        ''' returns files.
        ''' </summary>
        Private Sub m_CmbLookup1_SelectedIndexChanged(sender As Object, e As EventArgs)
            'Clear all items in 2,3,4,5

            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Items.Clear()
            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Enabled = False
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Items.Clear()
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Enabled = False
            If Me.m_CmbLookup3 IsNot Nothing Then Me.m_CmbLookup3.Items.Clear()
            If Me.m_CmbLookup3 IsNot Nothing Then Me.m_CmbLookup3.Enabled = False
            If Me.m_CmbLookup2 IsNot Nothing Then Me.m_CmbLookup2.Items.Clear()
            If Me.m_CmbLookup2 IsNot Nothing Then Me.m_CmbLookup2.Enabled = False

            'Fill 2 with all records that are related to this record
            If Me.m_CmbLookup2 IsNot Nothing AndAlso Me.m_CmbLookup1 IsNot Nothing Then
                If Me.LookupProject IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem.File IsNot Nothing Then
                    Dim ValueCase1 As String = DirectCast(Me.m_CmbLookup1.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(0).LookupProjectField)
                    'Fill the lookup project with all records where the FIRST lookup project value is equal to the first-value combobox selected value
                    Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(0).LookupProjectField) = ValueCase1 & "~"
                    Me.LookupProject.Files.Filter.Tag = "NoSecurityCheck"
                    Me.LookupProject.Files.Fill()
                    'Check if no data
                    If Me.LookupProject.Files.Count > 0 Then
                        Me.m_CmbLookup2.Enabled = True
                        Dim li As New LookupItem
                        li.File = Nothing
                        li.Description = ""
                        Me.m_CmbLookup2.Items.Add(li)
                        For Each lookupFile As File In Me.LookupProject.Files
                            'Search the list for a Unique Value of Field Number 2 value
                            Dim ValueExcists As Boolean = False
                            For Each existingItem As LookupItem In Me.m_CmbLookup2.Items
                                ' Duplicates are detected by trimmed, upper-cased text. For
                                ' example, "Red", "red " and "Blue" yield a blank item, "Red" and
                                ' "Blue", and each added entry keeps the first file that carried
                                ' the value.
                                If existingItem.Description.Trim.ToUpper = lookupFile.Field(Me.RelatedLookupFields(1).LookupProjectField).Trim.ToUpper Then
                                    ValueExcists = True
                                    Exit For
                                End If
                            Next

                            If Not ValueExcists Then
                                Dim newLi As New LookupItem
                                newLi.File = lookupFile
                                newLi.Description = lookupFile.Field(Me.RelatedLookupFields(1).LookupProjectField)
                                Me.m_CmbLookup2.Items.Add(newLi)
                            End If
                        Next
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Clears and disables combo boxes 3 to 5. It then filters on the first two related fields,
        ''' using combo 1's and combo 2's values without any "~", and fills combo 3 with the
        ''' distinct values of the third related field. Nothing is filled unless both earlier combo
        ''' boxes have an item with a File selected.
        ''' </summary>
        Private Sub m_CmbLookup2_SelectedIndexChanged(sender As Object, e As EventArgs)
            'Reset 3,4,5

            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Items.Clear()
            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Enabled = False
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Items.Clear()
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Enabled = False
            If Me.m_CmbLookup3 IsNot Nothing Then Me.m_CmbLookup3.Items.Clear()
            If Me.m_CmbLookup3 IsNot Nothing Then Me.m_CmbLookup3.Enabled = False

            'Do a look up on field number 1 = combo1 chosen field value and field number 2 = combobox value. fill the lookup project.
            'Then put these values in the 3rd combobox

            'Check combo 2 and combo 3

            If Me.m_CmbLookup3 IsNot Nothing Then
                If Me.m_CmbLookup1 IsNot Nothing Then
                    If Me.m_CmbLookup2 IsNot Nothing Then
                        If Me.LookupProject IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem.File IsNot Nothing AndAlso Me.m_CmbLookup2.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup2.SelectedItem.File IsNot Nothing Then
                            Dim ValueCase1 As String = DirectCast(Me.m_CmbLookup1.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(0).LookupProjectField)
                            Dim ValueCase2 As String = DirectCast(Me.m_CmbLookup2.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(1).LookupProjectField)
                            'Fill the lookup project with all records where the FIRST lookup project value is equal to the first-value combobox selected value
                            Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(0).LookupProjectField) = ValueCase1
                            Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(1).LookupProjectField) = ValueCase2
                            Me.LookupProject.Files.Filter.Tag = "NoSecurityCheck"
                            Me.LookupProject.Files.Fill()
                            'Check if no data
                            If Me.LookupProject.Files.Count > 0 Then
                                Me.m_CmbLookup3.Enabled = True
                                Dim li As New LookupItem With {
                                    .File = Nothing,
                                    .Description = ""
                                }
                                Me.m_CmbLookup3.Items.Add(li)
                                For Each lookupFile As File In Me.LookupProject.Files
                                    'Search the list for a Unique Value of Field Number 3 value
                                    Dim ValueExcists As Boolean = False
                                    For Each existingItem As LookupItem In Me.m_CmbLookup3.Items
                                        If existingItem.Description.Trim.ToUpper = lookupFile.Field(Me.RelatedLookupFields(2).LookupProjectField).Trim.ToUpper Then
                                            ValueExcists = True
                                            Exit For
                                        End If
                                    Next

                                    If Not ValueExcists Then
                                        Dim newLi As New LookupItem With {
                                            .File = lookupFile,
                                            .Description = lookupFile.Field(Me.RelatedLookupFields(2).LookupProjectField)
                                        }
                                        Me.m_CmbLookup3.Items.Add(newLi)
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Clears and disables combo boxes 4 and 5. It then filters on the first three related
        ''' fields, using the values of combo boxes 1 to 3, and fills combo 4 with the distinct
        ''' values of the fourth related field, matched by trimmed, upper-cased text. Combo 5 is
        ''' only cleared and disabled here.
        ''' </summary>
        Private Sub m_CmbLookup3_SelectedIndexChanged(sender As Object, e As EventArgs)
            'Reset 4 and 5
            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Items.Clear()
            If Me.m_CmbLookup5 IsNot Nothing Then Me.m_CmbLookup5.Enabled = False
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Items.Clear()
            If Me.m_CmbLookup4 IsNot Nothing Then Me.m_CmbLookup4.Enabled = False
            'Do a lookup on field number 1 = combo1 value, field 2 = combo 2 value, field 3 = combo 3 value
            'Then put value in 4th combobox

            If Me.m_CmbLookup4 IsNot Nothing Then
                If Me.m_CmbLookup1 IsNot Nothing Then
                    If Me.m_CmbLookup2 IsNot Nothing Then
                        If Me.m_CmbLookup3 IsNot Nothing Then
                            If Me.LookupProject IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup1.SelectedItem.File IsNot Nothing AndAlso Me.m_CmbLookup2.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup2.SelectedItem.File IsNot Nothing AndAlso Me.m_CmbLookup3.SelectedItem IsNot Nothing AndAlso Me.m_CmbLookup3.SelectedItem.File IsNot Nothing Then
                                Dim ValueCase1 As String = DirectCast(Me.m_CmbLookup1.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(0).LookupProjectField)
                                Dim ValueCase2 As String = DirectCast(Me.m_CmbLookup2.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(1).LookupProjectField)
                                Dim ValueCase3 As String = DirectCast(Me.m_CmbLookup3.SelectedItem, LookupItem).File.Field(Me.RelatedLookupFields(2).LookupProjectField)
                                'Fill the lookup project with all records where the FIRST lookup project value is equal to the first-value combobox selected value
                                Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(0).LookupProjectField) = ValueCase1
                                Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(1).LookupProjectField) = ValueCase2
                                Me.LookupProject.Files.Filter.Field(Me.RelatedLookupFields(2).LookupProjectField) = ValueCase3
                                Me.LookupProject.Files.Filter.Tag = "NoSecurityCheck"
                                Me.LookupProject.Files.Fill()
                                'Check if no data
                                If Me.LookupProject.Files.Count > 0 Then
                                    Me.m_CmbLookup4.Enabled = True
                                    Dim li As New LookupItem With {
                                        .File = Nothing,
                                        .Description = ""
                                    }
                                    Me.m_CmbLookup4.Items.Add(li)
                                    For Each lookupFile As File In Me.LookupProject.Files
                                        'Search the list for a Unique Value of Field Number 4 value
                                        Dim ValueExcists As Boolean = False
                                        For Each existingItem As LookupItem In Me.m_CmbLookup4.Items
                                            If existingItem.Description.Trim.ToUpper = lookupFile.Field(Me.RelatedLookupFields(3).LookupProjectField).Trim.ToUpper Then
                                                ValueExcists = True
                                                Exit For
                                            End If
                                        Next

                                        If Not ValueExcists Then
                                            Dim newLi As New LookupItem With {
                                                .File = lookupFile,
                                                .Description = lookupFile.Field(Me.RelatedLookupFields(3).LookupProjectField)
                                            }
                                            Me.m_CmbLookup4.Items.Add(newLi)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

#End Region

    End Class
End Namespace
