' Keeps the viewer's line-item grid in step with the child records stored under the current parent
' file, and shows how their totals compare with the parent's invoice total. RestoreLineItems loads
' the child records filtered by the parent's ID and builds one list row per record, translating
' project-link and cascade keys into display text. SaveLineItems works the other way: it refreshes
' m_CacheLineItems, rejects blank or invalid rows, inserts or updates each record, and writes the
' sum of the related total field into the parent's main total field. UpdateLineCalculations puts
' the parent's total in the invoice box and then calls UpdateLineItemTotal to fill the line total
' and variance. Column i of the list is tied to m_LineItemFields(i - 1), so the field order and
' the column order must stay aligned.
Option Strict Off

Imports JalneVan.BusinessLayer
Imports JalneVan.Common
Imports JalneVan.DataLayer
Imports JalneVan.Interfaces.Viewers
Imports System.IO
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Security.Permissions

Namespace Viewers


    Partial Public Class DocumentViewer
        Inherits BaseViewer

        ''' <summary>
        ''' Shared, so one list serves every DocumentViewer instance; RestoreLineItems empties it at
        ''' the end of each rebuild, which clears it for all viewers.
        ''' </summary>
        Public Shared cascadeLevel1DataSet As List(Of DataSet)


        ''' <summary>
        ''' Saves every cached row as a child of FileID. New rows (FileID 0) are inserted and
        ''' existing rows are updated. It sums the related total field of each row that saved
        ''' successfully and, unless the save comes from hiding the form, stores that sum on the
        ''' parent and recalculates.
        ''' </summary>
        Private Sub SaveLineItems(ByVal FileID As Long)

            Log(String.Format("SaveLineItems: {0}", sw.Elapsed))
            Dim serverValidated As Boolean = False
            ' With no line-item project configured, nothing is saved and the status bar is left
            ' alone.
            If m_LineItemProject Is Nothing Then Exit Sub
            ' Any exception from the status update is swallowed, so a missing or failing status
            ' bar cannot stop the save.
            Try
                m_FileViewer.ShowStatus("Saving line item data")
            Catch ex As Exception
            End Try

            ' Called before the blank check because both that check and the save loop below read
            ' m_CacheLineItems.
            CacheLineItems()

            ' A single row whose mapped fields are all empty or whitespace aborts the whole save,
            ' and no row is written.
            If CheckForBlankLineItems() = False Then
                MessageBox.Show("A blank line item cannot be saved.", "Invalid Line Item", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' When validation fails, the status text is cleared and nothing is written.
            If isValidData(False) = False Then
                If m_FileViewer IsNot Nothing Then
                    m_FileViewer.ShowStatus("")
                End If
                Exit Sub
            End If


            ' Reloads the children of this parent so FindFile below can locate existing rows by
            ' their ID.
            m_LineItemProject.Files.Filter.RemoteID = FileID
            m_LineItemProject.Files.Fill()

            ' Holds the running sum that is later written to the parent's main total field; a row
            ' whose save throws adds nothing to it.
            Dim dblInvoiceTotal As Double
            Dim itemSaveFailed As Boolean = False
            ' Stays 0 when there is no relation or the relation names no related total field, and
            ' 0 turns off all accumulation below.
            Dim intRelatedTotalField As Long = 0
            If m_FileRelation IsNot Nothing Then
                If m_FileRelation.RelatedTotalField <> 0 Then
                    intRelatedTotalField = m_FileRelation.RelatedTotalField
                End If
            End If

            ' Position in m_CacheLineItems, used as the list view row index when tagging new rows,
            ' so the cache order must match the grid order; it advances for every row, including
            ' skipped ones.
            Dim counter As Integer = 0
            For Each tmpFile As File In m_CacheLineItems

                ' For an existing row this placeholder is replaced by the instance from FindFile.
                Dim lineItemFile As New File

                'If ID is empty, add a new file
                If tmpFile.FileID = 0 Then

                    ' Links the new record to the parent before any field is copied.
                    lineItemFile.RemoteID = FileID

                    'Copy field information
                    For lineItemCounter As Integer = 1 To 20
                        ' Only the first 20 configured line-item fields are copied, and each is
                        ' written to the field slot given by its Number, not by its position in
                        ' the list.
                        If m_LineItemFields.Count >= lineItemCounter Then

                            'If field is date and not empty, means that it could have been
                            'converted to shorter string which is not supported by the db.
                            If m_LineItemFields(lineItemCounter - 1).Type = FBEnumerations.FieldType.DateField AndAlso String.IsNullOrEmpty(tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number)) = False Then
                                lineItemFile.Field(m_LineItemFields(lineItemCounter - 1).Number) = FBBusiness.ConvertToDBDate(tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number))
                            Else
                                lineItemFile.Field(m_LineItemFields(lineItemCounter - 1).Number) = tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number)
                            End If

                        End If
                    Next

                    ' The new record is added to the collection before Save, so it is part of
                    ' Files even if the save then throws.
                    m_LineItemProject.Files.Add(lineItemFile)

                    Try
                        ' Save returns the new record's ID, which becomes the Tag of the matching
                        ' grid row; this step is skipped when the save comes from hiding the form.
                        Dim unboundFileId As Long = lineItemFile.Save()
                        If Me.m_IsFromFormHide = False Then
                            Me.m_LineItemControl.lvLineItems.Items(counter).Tag = unboundFileId
                        End If

                        'Accumulate the invoice total
                        If intRelatedTotalField > 0 Then
                            ' A blank total counts as 0; a non-numeric total throws, lands in the
                            ' catch and marks the save as failed.
                            dblInvoiceTotal += GetDoubleVal(lineItemFile.Field(intRelatedTotalField))
                        End If
                    Catch ex As Exception
                        ' A failure only flags the save and shows the message; the loop goes on
                        ' with the remaining rows.
                        itemSaveFailed = True
                        MessageBox.Show(ex.Message.ToString, "Error saving file", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End Try

                    'If file id exists, check if it is in project.files collection
                Else

                    ' If the ID is not among the records just filled for this parent, the row is
                    ' skipped without any save or message.
                    lineItemFile = m_LineItemProject.Files.FindFile(tmpFile.FileID)
                    If lineItemFile IsNot Nothing Then

                        'Set the broker variable since this is created on the fly.
                        m_FBBusiness.WireObject(lineItemFile)

                        ' Set again so the updated record stays attached to this parent.
                        lineItemFile.RemoteID = FileID

                        'Copy field information
                        For lineItemCounter As Integer = 1 To 20
                            If m_LineItemFields.Count >= lineItemCounter Then
                                If m_LineItemFields(lineItemCounter - 1).Type = FBEnumerations.FieldType.DateField AndAlso String.IsNullOrEmpty(tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number)) = False Then
                                    lineItemFile.Field(m_LineItemFields(lineItemCounter - 1).Number) = FBBusiness.ConvertToDBDate(tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number))
                                Else
                                    lineItemFile.Field(m_LineItemFields(lineItemCounter - 1).Number) = tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number)
                                End If

                            End If
                        Next

                        Try
                            ' Updates the existing record with the field values copied above; the
                            ' total is accumulated exactly as for new rows.
                            lineItemFile.Save()

                            'Accumulate the invoice total
                            If intRelatedTotalField > 0 Then
                                dblInvoiceTotal += GetDoubleVal(lineItemFile.Field(intRelatedTotalField))
                            End If
                        Catch ex As Exception
                            itemSaveFailed = True
                            MessageBox.Show(ex.Message.ToString, "Error saving file", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Try
                    End If
                End If

                ' Advances for every cached row so the index stays aligned with the grid rows.
                counter += 1
            Next

            ' Runs after the loop so the cache is rebuilt once the new IDs are on the grid rows.
            CacheLineItems()
            SetupListViewMode()
            ' The unsaved flag is cleared only when every item save succeeded.
            If Not itemSaveFailed Then m_HasUnsavedData = False

            ' When the save comes from hiding the form, the parent total, the status bar and the
            ' recalculation are all left untouched.
            If Me.m_IsFromFormHide = False Then
                'Update the main total field info
                Try
                    'Get the main total field and update the parent file record
                    If m_FileRelation IsNot Nothing AndAlso m_FileRelation.MainRelatedTotalField <> 0 Then
                        ' The parent's total is overwritten with the sum of the rows that saved;
                        ' for example, totals "10.50" and "4.5" give 15.0, which is stored as
                        ' "15".
                        Me.m_FileViewer.File.Field(m_FileRelation.MainRelatedTotalField) = GetTextValueOfDouble(dblInvoiceTotal)
                        ' The parent is saved first and the index panel is refreshed afterwards,
                        ' so the panel shows the stored value.
                        Me.m_FileViewer.File.Save()
                        Me.m_FileViewer.UpdateIndexPanelWithFileInfo()
                    End If

                    m_FileViewer.ShowStatus("")
                Catch ex As Exception
                    ' A failure on the parent is reported, but PerformLineCalculation below still
                    ' runs.
                    MessageBox.Show(ex.Message.ToString, "Error saving parent file", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                PerformLineCalculation()
            End If
        End Sub

        ''' <summary>
        ''' Returns True when every cached row has at least one non-blank value among its first 20
        ''' mapped fields, and stops at the first row that has none. An empty cache returns True,
        ''' while any row returns False when no line-item fields are configured.
        ''' </summary>
        Private Function CheckForBlankLineItems() As Boolean
            Dim result As Boolean = True
            Dim counter As Integer = 0
            For Each tmpFile As File In m_CacheLineItems
                Dim lineItemFile As New File
                ' Reset for each row, so the value returned describes the last row examined.
                result = False
                For lineItemCounter As Integer = 1 To 20
                    If m_LineItemFields.Count >= lineItemCounter Then
                        ' Values are trimmed first, so a whitespace-only value counts as blank.
                        If tmpFile.Field(m_LineItemFields(lineItemCounter - 1).Number).Trim <> String.Empty Then
                            result = True
                        End If
                    End If
                Next
                If result = False Then Exit For
                counter += 1
            Next
            Return result
        End Function


        'Clears the list of items
        Private Sub ClearLineItems()
            ' Empties the grid and then the cache, in that order, so the cache call sees the
            ' emptied list.
            Log(String.Format("ClearLineItems: {0}", sw.Elapsed))

            Me.m_LineItemControl.lvLineItems.Items.Clear()
            CacheLineItems()
        End Sub

        'Shows Hides line calculations
        Private Function ShowHideLineCalculations() As Boolean

            ' Returns True only when a project is loaded and the relation has both a main total
            ' field and a related total field. It returns False when no project is loaded, and any
            ' exception is swallowed, which makes the function return False as well.
            Try
                Dim bIsCalculation As Boolean = False
                If m_FileViewer.Project IsNot Nothing Then

                    'If settings haven't been filled, get the information
                    If m_FBBusiness.Settings.Filled = False Then
                        ' Settings are loaded lazily, on first use only.
                        m_FBBusiness.Settings.Fill()
                    End If

                    'Check for the main total
                    If m_FileRelation IsNot Nothing AndAlso m_FileRelation.MainTotalField <> 0 Then
                        bIsCalculation = True
                    Else
                        bIsCalculation = False
                        Return bIsCalculation
                    End If

                    'Check for the related total
                    If m_FileRelation IsNot Nothing AndAlso m_FileRelation.RelatedTotalField <> 0 Then
                        bIsCalculation = True
                    Else
                        bIsCalculation = False
                        Return bIsCalculation
                    End If
                End If
                Return bIsCalculation
            Catch ex As Exception
            End Try

        End Function

        'Update the first part of the invoice total
        Private Sub UpdateLineCalculations()
            ' Shows the calculation panel, labels it with the main total field's name, shows the
            ' parent's stored total, and then calls UpdateLineItemTotal. All exceptions are
            ' swallowed, which leaves the boxes as they were.
            Try
                ShowLineCalculations()
                If m_FileViewer.Project IsNot Nothing Then

                    'If settings haven't been filled, get the information
                    If m_FBBusiness.Settings.Filled = False Then
                        m_FBBusiness.Settings.Fill()
                    End If

                    'Check for the main total and show the invoice total text
                    Dim MainTotalFieldNumber As Long = 0
                    If m_FileRelation IsNot Nothing AndAlso m_FileRelation.MainTotalField <> 0 Then
                        MainTotalFieldNumber = m_FileRelation.MainTotalField
                        Dim tmpField As Field = m_FileViewer.Project.Fields.FindField(MainTotalFieldNumber)
                        If tmpField IsNot Nothing Then
                            ' The label is the field's name followed by a colon; for example, a
                            ' field named "Amount" gives "Amount:".
                            Me.m_LineItemControl.lblInvoiceTotal.Text = tmpField.Name & ":"
                        End If
                    End If

                    If MainTotalFieldNumber > 0 Then

                        ' A blank parent total shows "$0.00". Otherwise the stored string is shown
                        ' with only "$" added, without reformatting, so "15" appears as "$15".
                        If String.IsNullOrEmpty(m_FileViewer.File.Field(MainTotalFieldNumber)) Then
                            Me.m_LineItemControl.txtbInvoiceTotal.Text = "$0.00"
                        Else
                            Me.m_LineItemControl.txtbInvoiceTotal.Text = "$" & m_FileViewer.File.Field(MainTotalFieldNumber)
                        End If

                    Else
                        Me.m_LineItemControl.txtbInvoiceTotal.Text = "$0.00"
                    End If

                    ' Must run after the invoice box is filled, because UpdateLineItemTotal parses
                    ' that box's text.
                    UpdateLineItemTotal()

                End If
            Catch ex As Exception
            End Try
        End Sub

        'Update the second part of the invoice total
        Private Sub UpdateLineItemTotal()
            Try
                If m_LineItemProject Is Nothing Then Exit Sub

                If m_FileViewer.Project IsNot Nothing Then

                    'If settings haven't been filled, get the information
                    If m_FBBusiness.Settings.Filled = False Then
                        m_FBBusiness.Settings.Fill()
                    End If

                    Dim MainRelatedTotalField As Long = 0
                    If m_FileRelation IsNot Nothing AndAlso m_FileRelation.RelatedTotalField <> 0 Then

                        MainRelatedTotalField = m_FileRelation.RelatedTotalField

                    End If

                    Dim dblLineItemTotal As Decimal 'update red text 
                    If MainRelatedTotalField > 0 Then


                        For Each tmpFile As File In m_LineItemProject.Files

                            ' Blank or whitespace values are skipped rather than counted as zero.
                            If String.IsNullOrWhiteSpace(tmpFile.Field(MainRelatedTotalField)) = False Then

                                ' Parsed with the current culture; a non-numeric value throws, and
                                ' the catch below leaves all three boxes unchanged.
                                Dim lineTotal As Decimal = Convert.ToDecimal(tmpFile.Field(MainRelatedTotalField))
                                dblLineItemTotal = Convert.ToDecimal(dblLineItemTotal, System.Globalization.CultureInfo.InvariantCulture) + lineTotal
                            End If

                        Next

                    End If

                    ' Removing "$" from the text set by UpdateLineCalculations leaves a number, so
                    ' calling this method on its own depends on that box already holding a valid
                    ' amount.
                    Dim dblInvoiceTotal As Decimal = Convert.ToDecimal(Me.m_LineItemControl.txtbInvoiceTotal.Text.Replace("$", ""))
                    ' With Option Strict Off, the Decimal difference is converted implicitly to
                    ' Double for formatting.
                    Me.m_LineItemControl.txtbVariance.Text = "$" & GetTextValueOfDouble(dblInvoiceTotal - dblLineItemTotal)

                    Dim dblVariance = dblInvoiceTotal - dblLineItemTotal
                    Me.m_LineItemControl.txtbLineItemTotal.Text = "$" & GetTextValueOfDouble(dblLineItemTotal)
                    ' Only an exact zero difference gets the normal colours; any other amount,
                    ' however small, is shown in red on grey.
                    If dblVariance = 0 Then
                        Me.m_LineItemControl.txtbVariance.BackColor = Color.White
                        Me.m_LineItemControl.txtbVariance.ForeColor = Color.Black
                    Else
                        Me.m_LineItemControl.txtbVariance.BackColor = Color.WhiteSmoke
                        Me.m_LineItemControl.txtbVariance.ForeColor = Color.Red
                    End If

                End If
            Catch ex As Exception
            End Try
        End Sub

        'Get double from string
        Private Function GetDoubleVal(strNumber As String) As Double
            ' Blank or whitespace becomes 0; any other non-numeric text throws a FormatException,
            ' and the parse uses the current culture.
            If String.IsNullOrWhiteSpace(strNumber) Then
                strNumber = "0"
            End If
            Return Convert.ToDouble(strNumber)
        End Function

        'Get string from double
        Private Function GetTextValueOfDouble(BigInt As Double) As String
            ' Formats with the current culture and no fixed decimals, so 15.0 gives "15" and 12.5
            ' gives "12.5" in a culture that uses a period.
            Return Convert.ToString(BigInt)
        End Function

        'Hides the line calculations text
        Private Sub HideLineCalculations()
            ' Together with ShowLineCalculations, switches the whole calculation area; Panel4 is
            ' 33 high when hidden and 66 when shown.
            Me.m_LineItemControl.lblInvoiceTotal.Visible = False
            Me.m_LineItemControl.lblLineTotal.Visible = False
            Me.m_LineItemControl.lblVariance.Visible = False
            Me.m_LineItemControl.txtbInvoiceTotal.Visible = False
            Me.m_LineItemControl.txtbLineItemTotal.Visible = False
            Me.m_LineItemControl.txtbVariance.Visible = False
            Me.m_LineItemControl.pnlLineCalculation.Visible = False
            Me.m_LineItemControl.Panel4.Height = 33
        End Sub

        'Shows the line calculations text
        Private Sub ShowLineCalculations()
            Me.m_LineItemControl.lblInvoiceTotal.Visible = True
            Me.m_LineItemControl.lblLineTotal.Visible = True
            Me.m_LineItemControl.lblVariance.Visible = True
            Me.m_LineItemControl.txtbInvoiceTotal.Visible = True
            Me.m_LineItemControl.txtbLineItemTotal.Visible = True
            Me.m_LineItemControl.txtbVariance.Visible = True
            Me.m_LineItemControl.pnlLineCalculation.Visible = True
            Me.m_LineItemControl.Panel4.Height = 66
        End Sub

        'Checks if the control is a project link control
        Private Function checkIfProjectLinkColumn(Ctrl As Control) As Boolean
            'Check if the column is a project link control
            If TypeOf Ctrl Is ctlProjectLinkCombo Then
                Return True
            End If
            Return False
        End Function

        'Gets a value from a project link control
        Private Function GetValue(ctrl As System.Windows.Forms.Control, filterValue As String, NeedKeyValue As Boolean) As String
            ' Looks up a project-link value in one of two directions. When NeedKeyValue is True,
            ' filterValue is display text and its key is returned; otherwise filterValue is a key
            ' and its display text is returned. An empty filterValue or no matching row returns
            ' String.Empty.
            Dim filter As String = ""
            If String.IsNullOrEmpty(filterValue) = False Then
                Dim Ds As DataSet = Nothing
                If NeedKeyValue = True Then
                    ' Apostrophes are doubled for the DataTable.Select expression, so "it's"
                    ' becomes 'it''s'.
                    filter = "KeyVisualValue = '" & Replace(filterValue, "'", "''") & "'"
                    ' Display text is passed as the search argument, while a key is passed as the
                    ' last argument instead (see the else branch).
                    Ds = CType(ctrl, ctlProjectLinkCombo).Field.GetProjectLinkFiles(m_FBBusiness, CType(ctrl, ctlProjectLinkCombo).Field.ProjectLinkID, filterValue, False, 1, 50, "", True).Dataset
                Else
                    filter = "KeyValue = '" & Replace(filterValue, "'", "''") & "'"
                    Ds = CType(ctrl, ctlProjectLinkCombo).Field.GetProjectLinkFiles(m_FBBusiness, CType(ctrl, ctlProjectLinkCombo).Field.ProjectLinkID, "", False, 1, 50, filterValue, True).Dataset
                End If

                ' Even if the fetched rows contain several matches, only the first is used.
                Dim tmpRow As DataRow = Ds.Tables(0).Select(filter).FirstOrDefault
                If tmpRow IsNot Nothing Then
                    If NeedKeyValue = True Then
                        Return CType(tmpRow("KeyValue"), String)
                    End If

                    Return CType(tmpRow("KeyVisualValue"), String)
                End If
            End If
            Return String.Empty
        End Function

        'Gets the key value for a project link control
        Private Function GetKeyValue(ctrl As System.Windows.Forms.Control, filterValue As String) As String
            ' Maps display text to its stored key.
            Return GetValue(ctrl, filterValue, True)
        End Function

        'Gets the key visual value for a project link control
        Private Function GetKeyVisualValue(ctrl As System.Windows.Forms.Control, filterValue As String) As String
            ' Maps a stored key to its display text; RestoreLineItems uses this to fill
            ' project-link cells.
            Return GetValue(ctrl, filterValue, False)
        End Function

        'Rebuild the view of line items
        Private Sub RestoreLineItems()
            ' Rebuilds the grid from the stored child records of the parent now shown. Each
            ' column's editor control decides how a stored value is displayed, and rows that throw
            ' while being built are logged and left out.
            Log(String.Format("RestoreLineItems: {0}", sw.Elapsed))
            Static PreviousFileID As Long = 0

            If m_LineItemProject Is Nothing Then Exit Sub
            ' Cleared because the grid is about to be replaced with stored data.
            m_HasUnsavedData = False


            PreviousFileID = m_FileViewer.File.ID

            'Clears the list of items
            ClearLineItems()

            If m_LineItemProject.Fields.Filled = False Then
                m_LineItemProject.Fields.Fill()
            End If

            'Get the sort field
            Dim mySortField As Field = Nothing
            ' The first field flagged as SortField sets the order; for example, field number 7
            ' gives the sort "FIELD7".
            For Each tmpField As Field In m_LineItemProject.Fields
                If tmpField.SortField = True Then
                    mySortField = tmpField
                    Exit For
                End If
            Next

            m_LineItemProject.Files.Filter.RemoteID = m_FileViewer.File.ID
            If mySortField IsNot Nothing Then
                m_LineItemProject.Files.Filter.Sort = String.Format("FIELD{0}", mySortField.Number)
            End If

            m_LineItemProject.Files.Fill()
            Log(String.Format("RestoreLineItems Line Items Fill: {0}", sw.Elapsed))
            SetupListViewMode()

            ' Repainting is suspended while all rows are added and resumed by EndUpdate after the
            ' loop.
            Me.m_LineItemControl.lvLineItems.BeginUpdate()
            For Each tmpFile As File In m_LineItemProject.Files
                Try
                    Dim item As New ListViewItem
                    ' Each subitem keeps its own style instead of taking the row's style.
                    item.UseItemStyleForSubItems = False
                    ' A new item already holds subitem 0, so every Add in this loop produces
                    ' subitem index i, which is the same index as its column.
                    For i As Integer = 1 To Me.m_LineItemControl.lvLineItems.Columns.Count - 1

                        ' Columns beyond the configured fields get an empty subitem with no Tag,
                        ' which keeps later positions aligned.
                        If m_LineItemFields.Count >= i Then
                            ' The column's Tag holds its editor control, and the control's type
                            ' decides how the stored value is turned into cell text.
                            Dim ctrl As Object = Me.m_LineItemControl.lvLineItems.Columns(i).Tag
                            If TypeOf ctrl Is ctlProjectLinkCombo Then
                                ' The stored key is shown as its display text; the Tag carries the
                                ' field with an empty value.
                                item.SubItems.Add(GetKeyVisualValue(CType(ctrl, Control), tmpFile.Field(m_LineItemFields(i - 1).Number)))
                                item.SubItems(i).Tag = New FieldKeyValue(m_LineItemFields(i - 1), String.Empty, "VIEW FILE", 0)
                            ElseIf TypeOf ctrl Is ProjectLinkComboBox.CustomComboBox Then
                                Dim pLinkField As Field = m_LineItemFields(i - 1)
                                ' The linked record is fetched by the stored key. The cell's
                                ' ProjectLinkCell always gets the field, and gets the record and a
                                ' selected item only when a match is found.
                                Dim files As FileCollection = pLinkField.GetProjectLinkFiles(FBBusiness, pLinkField.ProjectLinkID, String.Empty, False, 1, 1, tmpFile.Field(m_LineItemFields(i - 1).Number), False)
                                Dim pTag As ProjectLinkCell = New ProjectLinkCell()
                                pTag.field = pLinkField
                                pTag.selectedItem = Nothing
                                ' An empty stored value leaves the cell blank even if records came
                                ' back.
                                If files IsNot Nothing AndAlso files.Count > 0 AndAlso tmpFile.Field(m_LineItemFields(i - 1).Number) <> "" Then
                                    pTag.projectLinkFile = files(0)
                                    item.SubItems.Add(files(0).GetKeyVisualMaskValue)
                                    Dim selectedItem As New ProjectLinkComboBox.DropDownItem
                                    selectedItem.KeyValue = files(0).KeyValue
                                    selectedItem.KeyVisualValue = files(0).GetKeyVisualMaskValue
                                    pTag.selectedItem = selectedItem
                                Else
                                    item.SubItems.Add(String.Empty)
                                End If

                                item.SubItems(i).Tag = pTag
                            ElseIf TypeOf ctrl Is ComboBox AndAlso m_LineItemFields(i - 1).Type = FBEnumerations.FieldType.Cascade Then
                                Dim fieldC As Field = m_LineItemFields(i - 1)
                                Dim cascadeLevel = fieldC.CascadeLevel
                                Dim lev1Str As String = String.Empty
                                Dim lev2Str As String = String.Empty
                                Dim lev3Str As String = String.Empty
                                Dim lev4Str As String = String.Empty
                                Dim lev5Str As String = String.Empty
                                Dim table As DataSet = Nothing
                                ' Levels outside 1 to 5 leave table as Nothing, and the raw stored
                                ' value is shown instead.
                                Select Case cascadeLevel
                                    Case 1
                                        table = fieldC.GetCascadeFieldDataSet(m_FBBusiness, fieldC.ProjectID, fieldC.Number, lev1Str, "", "", "")

                                        ' With Key as the primary key, Contains can test the
                                        ' stored value. A value missing from the list is added as
                                        ' both Key and Visual, so it still shows as itself.
                                        table.Tables(0).PrimaryKey = New DataColumn() {table.Tables(0).Columns("Key")}
                                        Dim rowColl As DataRowCollection = table.Tables(0).Rows
                                        If Not rowColl.Contains(tmpFile.Field(m_LineItemFields(i - 1).Number)) Then
                                            table.Tables(0).Rows.Add(tmpFile.Field(m_LineItemFields(i - 1).Number), tmpFile.Field(m_LineItemFields(i - 1).Number))

                                        End If
                                    Case 2
                                        lev1Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 2).Number).ToString())
                                        ' At each level only the nearest parent value is checked;
                                        ' if it is empty, no lookup is made and the raw value is
                                        ' shown.
                                        If lev1Str <> String.Empty Then
                                            table = fieldC.GetCascadeFieldDataSet(m_FBBusiness, fieldC.ProjectID, fieldC.Number, lev1Str, "", "", "")

                                            table.Tables(0).PrimaryKey = New DataColumn() {table.Tables(0).Columns("Key")}
                                            Dim rowColl As DataRowCollection = table.Tables(0).Rows
                                            If Not rowColl.Contains(tmpFile.Field(m_LineItemFields(i - 1).Number)) Then
                                                table.Tables(0).Rows.Add(tmpFile.Field(m_LineItemFields(i - 1).Number), tmpFile.Field(m_LineItemFields(i - 1).Number))
                                            End If
                                        End If
                                    Case 3
                                        lev1Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 3).Number).ToString())
                                        lev2Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 2).Number).ToString())

                                        If lev2Str <> String.Empty Then
                                            table = fieldC.GetCascadeFieldDataSet(m_FBBusiness, fieldC.ProjectID, fieldC.Number, lev1Str, lev2Str, "", "")

                                            table.Tables(0).PrimaryKey = New DataColumn() {table.Tables(0).Columns("Key")}
                                            Dim rowColl As DataRowCollection = table.Tables(0).Rows
                                            If Not rowColl.Contains(tmpFile.Field(m_LineItemFields(i - 1).Number)) Then
                                                table.Tables(0).Rows.Add(tmpFile.Field(m_LineItemFields(i - 1).Number), tmpFile.Field(m_LineItemFields(i - 1).Number))
                                            End If
                                        End If
                                    Case 4
                                        lev1Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 4).Number).ToString())
                                        lev2Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 3).Number).ToString())
                                        lev3Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 2).Number).ToString())
                                        If lev3Str <> String.Empty Then
                                            table = fieldC.GetCascadeFieldDataSet(m_FBBusiness, fieldC.ProjectID, fieldC.Number, lev1Str, lev2Str, lev3Str, "")

                                            table.Tables(0).PrimaryKey = New DataColumn() {table.Tables(0).Columns("Key")}
                                            Dim rowColl As DataRowCollection = table.Tables(0).Rows
                                            If Not rowColl.Contains(tmpFile.Field(m_LineItemFields(i - 1).Number)) Then
                                                table.Tables(0).Rows.Add(tmpFile.Field(m_LineItemFields(i - 1).Number), tmpFile.Field(m_LineItemFields(i - 1).Number))
                                            End If
                                        End If
                                    Case 5
                                        lev1Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 5).Number).ToString())
                                        lev2Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 4).Number).ToString())
                                        lev3Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 3).Number).ToString())
                                        lev4Str = FBFunctions.ReplaceCharacters(tmpFile.Field(m_LineItemFields(i - 2).Number).ToString())
                                        If lev4Str <> String.Empty Then
                                            table = fieldC.GetCascadeFieldDataSet(m_FBBusiness, fieldC.ProjectID, fieldC.Number, lev1Str, lev2Str, lev3Str, lev4Str)

                                            table.Tables(0).PrimaryKey = New DataColumn() {table.Tables(0).Columns("Key")}
                                            Dim rowColl As DataRowCollection = table.Tables(0).Rows
                                            If Not rowColl.Contains(tmpFile.Field(m_LineItemFields(i - 1).Number)) Then
                                                table.Tables(0).Rows.Add(tmpFile.Field(m_LineItemFields(i - 1).Number), tmpFile.Field(m_LineItemFields(i - 1).Number))
                                            End If
                                        End If

                                End Select

                                ' vis stays empty when the table has no rows or no row matches the
                                ' trimmed stored key.
                                Dim vis As String = ""
                                If table IsNot Nothing AndAlso table.Tables.Count > 0 Then
                                    If table.Tables("Table") IsNot Nothing AndAlso table.Tables("Table").Rows.Count > 0 Then
                                        ' The key is trimmed and its apostrophes are doubled
                                        ' before the Select.
                                        Dim tmpRow As DataRow = table.Tables(0).Select("Key = '" & tmpFile.Field(m_LineItemFields(i - 1).Number).ToString.Trim.Replace("'", "''") & "'").FirstOrDefault
                                        If tmpRow IsNot Nothing Then
                                            vis = CType(tmpRow("Visual"), String)
                                        End If
                                    End If
                                    ' The tag always keeps the raw stored key together with the
                                    ' field's cascade level, whatever text is shown.
                                    item.SubItems.Add(vis)
                                    item.SubItems(i).Tag = New FieldKeyValue(m_LineItemFields(i - 1), tmpFile.Field(m_LineItemFields(i - 1).Number).ToString, "VIEW FILE", m_LineItemFields(i - 1).CascadeLevel)
                                Else
                                    item.SubItems.Add(tmpFile.Field(m_LineItemFields(i - 1).Number))
                                    item.SubItems(i).Tag = New FieldKeyValue(m_LineItemFields(i - 1), tmpFile.Field(m_LineItemFields(i - 1).Number).ToString, "VIEW FILE", m_LineItemFields(i - 1).CascadeLevel)
                                End If

                            Else
                                ' Other editors show the raw stored value and leave the subitem
                                ' without a Tag.
                                item.SubItems.Add(tmpFile.Field(m_LineItemFields(i - 1).Number))
                            End If
                        Else
                            item.SubItems.Add("")
                            item.SubItems(i).Tag = Nothing
                        End If
                    Next
                    ' The final subitem and the row Tag both hold the record ID as a string, while
                    ' rows inserted by SaveLineItems get a Long Tag.
                    item.SubItems.Add(tmpFile.FileID.ToString)
                    item.Tag = tmpFile.FileID.ToString
                    Me.m_LineItemControl.lvLineItems.Items.Add(item)
                    item.ImageIndex = 0
                Catch ex As Exception
                    ' A row that throws is logged and left out of the grid; the remaining rows are
                    ' still added.
                    Log(String.Format("Error occured when adding List view item: {0}", sw.Elapsed))
                    Log(String.Format("Error Message for list view item: {0}", ex.Message))
                    Log(String.Format("Error stack trace for list view item: {0}", ex.StackTrace))
                End Try
            Next

            Me.m_LineItemControl.lvLineItems.EndUpdate()
            ' Empties the shared list for every viewer instance once the rebuild is done.
            cascadeLevel1DataSet.Clear()
            ' Runs last, once the grid holds every loaded row.
            CacheLineItems()
            Log(String.Format("RestoreLineItems end: {0}", sw.Elapsed))
        End Sub

        ''' <summary>
        ''' Sets up the listview display. Adds the document icon if configured.
        ''' </summary>
        Private Sub SetupListViewMode()
            'Add the document icon if line items open in the file viewer
            If Me.m_FileRelation.OpenFileViewer Then
                ' Applies only when line items open in a file viewer; it needs m_FileRelation to
                ' be set. Each call builds a new image list holding one icon.
                imgList = New ImageList()


                Dim myBitmap As Image = My.Resources.FB_Documents_16
                imgList.Images.Add(myBitmap)
                Me.m_LineItemControl.lvLineItems.SmallImageList = imgList
                ' The image size is set to the bitmap's own size so the icon is not scaled.
                Me.m_LineItemControl.lvLineItems.SmallImageList.ImageSize = myBitmap.Size
                Me.m_LineItemControl.lvLineItems.View = View.Details
                ' Marks rows already in the grid; RestoreLineItems sets index 0 on each row it
                ' adds later.
                For Each litem As ListViewItem In Me.m_LineItemControl.lvLineItems.Items
                    litem.ImageIndex = 0
                Next

            End If
        End Sub

        'Opens a line item in the viewer
        Private Sub OpenLineItem(ByVal FileID As Int32)

            ' IDs of 0 or below are ignored, so a row that was never saved cannot be opened.
            If FileID > 0 Then
                ' The new viewer shares this viewer's business object and site URL and opens the
                ' record in the line-item project.
                Dim tmpViewer As New CommandViewer
                tmpViewer.FBBusiness = Me.FBBusiness
                tmpViewer.ProjectID = Me.m_LineItemProject.ProjectID
                tmpViewer.FileID = FileID
                tmpViewer.SiteURL = Me.m_SiteURL
                tmpViewer.ShowFileViewer = True
                tmpViewer.ShowData()
            End If
        End Sub

    End Class 'DocumentViewer


End Namespace
