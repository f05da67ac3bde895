' Runs the editable line-item grid of the document viewer. It adds rows, fills in field defaults,
' deletes rows along with their backing files, and lays a column's editor control over a clicked
' cell. The usual path is AddNewLineItem, then AddLineItems, which fills cells and defaults
' through SetFieldDefaults, then ShowEditField. ShowEditField takes the editor from the column
' header's Tag and points the editor's Tag back at the edited sub-item, which txtEdit_KeyPress and
' Cascade_SelectionChangeCommitted rely on. Cascade columns keep each level's key in a
' FieldKeyValue on the cell. FindPreviousCasCadeLevel reads these keys to load child options, and
' FilterCascadeCombobox blanks the deeper levels when a parent changes.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports JalneVan.Extensions

Namespace Viewers

  ''' ----------------------------------------------------------------------------
  ''' <summary>
  ''' The <see cref="DocumentViewer"/> class represents the document viewer control.
  ''' </summary>
  ''' <remarks>
  ''' The <see cref="DocumentViewer"/> class inherits from the <see cref="BaseViewer"/> class and implements
  ''' the iDocumentViewer and iViewerEvents interfaces.
  ''' </remarks>
  ''' ----------------------------------------------------------------------------
  Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iDocumentViewer
    Implements Interfaces.Viewers.iViewerEvents

#Region " Events "

#End Region

#Region "Member Variables"

#End Region

#Region "Line Items"

    ''' <summary>
    ''' Writes each string into column m_LineItemColumn of consecutive rows, starting at a row
    ''' chosen below and appending rows as needed, then refreshes the cache. When m_AddToNextRow is
    ''' set, each touched row also gets its field defaults.
    ''' </summary>
    Private Sub AddLineItems(Lines As List(Of String))
      Log(String.Format("AddLineItems: {0}", sw.Elapsed))
      ' Count + 1 is always past the last index, so unless the scan below finds a free row, every
      ' line appends a new row.
      Dim liRow As Integer = m_LineItemControl.lvLineItems.Items.Count + 1

      If m_AddToNextRow Then
        liRow = m_LineItemControl.lvLineItems.Items.Count + 1
      Else
        ' Reuses the first row whose target cell is empty. If none is empty, liRow stays past the
        ' end and the lines are appended.
        For Each liItem As ListViewItem In m_LineItemControl.lvLineItems.Items
          Dim Key As String = ""
          If liItem.SubItems(m_LineItemColumn).Text = "" Then
            liRow = liItem.Index
            Exit For
          End If
        Next
      End If
      For I As Integer = 0 To Lines.Count - 1

        Dim T As String = Lines(I)
        Dim liLV As ListViewItem = Nothing

        ' Once liRow passes the last row, each later line appends, because liRow keeps growing
        ' with the row count.
        If liRow > m_LineItemControl.lvLineItems.Items.Count - 1 Then
          liLV = New ListViewItem()
          ' Without this, the ListView draws sub-items with the item's style and the LightGray
          ' BackColor set below would not show.
          liLV.UseItemStyleForSubItems = False
          m_LineItemControl.lvLineItems.Items.Add(liLV)

          ' A new ListViewItem starts with one sub-item, so Columns.Count - 1 more are added. This
          ' lets every column index, including m_LineItemColumn, be addressed.
          For J As Integer = 1 To m_LineItemControl.lvLineItems.Columns.Count - 1
            liLV.SubItems.Add("")
          Next
        Else
          liLV = m_LineItemControl.lvLineItems.Items(liRow)
        End If

        liLV.SubItems(m_LineItemColumn).Text = T
        liLV.SubItems(m_LineItemColumn).BackColor = Color.LightGray
        liLV.EnsureVisible()

        If m_AddToNextRow Then
          ' Sub-item 0 has no field, so field cells start at 1. The index advances only for
          ' displayed fields, which assumes the columns follow the displayed fields of
          ' m_LineItemProject.Fields in order.
          Dim index As Integer = 1
          For Each lineField As Field In m_LineItemProject.Fields
            ' A project-link cell keeps a ProjectLinkCell in its Tag. The text shown is the masked
            ' key of the first linked file matching the default value, or empty when there is no
            ' default or no match.
            If lineField.Display AndAlso lineField.Type = FBEnumerations.FieldType.ProjectLink Then
              Dim cell As New ProjectLinkCell
              cell.projectLinkFile = Nothing
              cell.field = lineField
              cell.selectedItem = Nothing
              Dim selectedDisplay As String = String.Empty

              If Not String.IsNullOrWhiteSpace(lineField.DefaultValue) Then
                Dim projectLinks As FileCollection = lineField.GetProjectLinkFiles(FBBusiness, lineField.ProjectLinkID, String.Empty, False, 1, 1, lineField.DefaultValue, False)
                If projectLinks IsNot Nothing AndAlso projectLinks.Count > 0 Then
                  selectedDisplay = projectLinks.Item(0).GetKeyVisualMaskValue()
                  Dim selectedItem As New ProjectLinkComboBox.DropDownItem
                  selectedItem.KeyValue = projectLinks.Item(0).KeyValue
                  selectedItem.KeyVisualValue = selectedDisplay
                  cell.selectedItem = selectedItem
                End If
              End If
              liLV.SubItems(index).Tag = cell
              liLV.SubItems(index).Text = selectedDisplay
              index += 1
            Else
              ' Other displayed fields get their expanded default only when the cell is still
              ' empty, so text already in the row is kept.
              If lineField.Display Then
                If String.IsNullOrEmpty(liLV.SubItems(index).Text) Then
                  liLV.SubItems(index).Text = SetFieldDefaults(lineField.DefaultValue)
                End If
                index += 1
              End If
            End If

          Next
        End If

        liRow = liRow + 1

      Next
      CacheLineItems()
    End Sub

    ''' <summary>
    ''' Expands the $$ tokens in a default value. Because ToUpper runs before every Replace, the
    ''' whole result comes back uppercase even with no token present, for example "abc" becomes
    ''' "ABC". Inserted names and date text are uppercased as well. DefaultValue must not be
    ''' Nothing.
    ''' </summary>
    Public Function SetFieldDefaults(DefaultValue As String) As String

      ' $$DATE$$ is replaced before $$DATETIME$$, and this does not spoil it, because in
      ' "$$DATETIME$$" the text DATE is followed by T and not by "$$".
      DefaultValue = DefaultValue.ToUpper.Replace("$$DATE$$", DateTime.Now.ToShortDateString)
      DefaultValue = DefaultValue.ToUpper.Replace("$$TIME$$", DateTime.Now.ToShortTimeString)
      DefaultValue = DefaultValue.ToUpper.Replace("$$DATETIME$$", DateTime.Now.ToString)
      DefaultValue = DefaultValue.ToUpper.Replace("$$NOW$$", DateTime.Now.ToString)

      ' User tokens are replaced only for a logged-in session; otherwise they stay in the text as
      ' literals. $$USER$$ prefers Name and falls back to DisplayName, while $$CONTACT$$ prefers
      ' DisplayName and falls back to Name.
      If m_FBBusiness IsNot Nothing AndAlso m_FBBusiness.LoggedIn Then
        DefaultValue = DefaultValue.ToUpper.Replace("$$USERID$$", m_FBBusiness.LoggedInUser.UserID.ToString)
        If String.IsNullOrEmpty(m_FBBusiness.LoggedInUser.Name) Then
          DefaultValue = DefaultValue.ToUpper.Replace("$$USER$$", m_FBBusiness.LoggedInUser.DisplayName)
        Else
          DefaultValue = DefaultValue.ToUpper.Replace("$$USER$$", m_FBBusiness.LoggedInUser.Name)
        End If
        If String.IsNullOrEmpty(m_FBBusiness.LoggedInUser.DisplayName) Then
          DefaultValue = DefaultValue.ToUpper.Replace("$$CONTACT$$", m_FBBusiness.LoggedInUser.Name)
        Else
          DefaultValue = DefaultValue.ToUpper.Replace("$$CONTACT$$", m_FBBusiness.LoggedInUser.DisplayName)
        End If
      End If

      Return DefaultValue
    End Function

    ''' <summary>
    ''' After a Yes confirmation, removes the selected rows. New rows go straight away, and saved
    ''' rows also delete their file on the server. The method then recaches, recalculates line
    ''' totals and raises DocView_Refresh_Viewer.
    ''' </summary>
    Private Sub DeleteSelectedLineItems()
      Log(String.Format("DeleteSelectedLineItems: {0}", sw.Elapsed))
      Dim SelCount As Integer = m_LineItemControl.lvLineItems.SelectedItems.Count
      If SelCount = 0 Then Exit Sub
      If MessageBox.Show("Are you sure you wish to remove " & IIf(SelCount = 1, "this", "these") & " line item" & IIf(SelCount = 1, "", "s") & "?", "Remove Line Item", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub
      Dim hasInsufficientPermissions As Boolean = False

      ' The selection is copied first because removing rows while enumerating SelectedItems would
      ' change the collection being enumerated.
      Dim sliItems As New ArrayList
      For Each LI As ListViewItem In m_LineItemControl.lvLineItems.SelectedItems
        sliItems.Add(LI)
      Next

      ' Preloading the project data with all files - It helps deleting the file.
      m_LineItemProject.Files.Filter.RemoteID = m_FileViewer.File.ID
      m_LineItemProject.Files.Fill()
      For Each LI As ListViewItem In sliItems
        ' Tag holds the row's file ID. New rows carry "0" from AddNewLineItem, so they are only
        ' removed from the grid, with no server call.
        If LI.Tag > 0 Then
          If m_HasFileDeleteRight Then
            Dim Hf As File = m_LineItemProject.Files.FindFile(LI.Tag)
            ' When the right is present but no file with that ID is in the loaded collection, the
            ' row is left in the grid.
            If Hf IsNot Nothing Then
              m_FBBusiness.WireObject(Hf)
              Hf.Delete()
              m_LineItemControl.lvLineItems.Items.Remove(LI)
            End If
          Else
            hasInsufficientPermissions = True
          End If
        Else
          m_LineItemControl.lvLineItems.Items.Remove(LI)
        End If
      Next

      ' An empty grid means nothing is left to save, so the unsaved flag and the cached rows are
      ' reset before CacheLineItems runs.
      If m_LineItemControl.lvLineItems.Items.Count <= 0 Then
        m_HasUnsavedData = False
        m_CacheLineItems.Clear()
      End If

      If hasInsufficientPermissions Then
        If SelCount > 1 Then
          MessageBox.Show("Some line items could not be deleted as you have insufficient permissions to delete.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
          MessageBox.Show("This line item could not be deleted as you have insufficient permissions to delete.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
      End If

      CacheLineItems()
      PerformLineCalculation()
      RaiseEvent DocView_Refresh_Viewer()
    End Sub

    Private Sub PerformLineCalculation()
      Dim isShowLineCalc As Boolean = ShowHideLineCalculations() 'Line calculated fields should be hiden if any one of the linked field id not exists in fields collection 
      If isShowLineCalc Then 'So need to display empty line calculated textBox 
        UpdateLineCalculations()
      Else
        HideLineCalculations()
      End If
    End Sub

    ''' <summary>
    ''' Appends a blank row in column 1 and opens the editor on its first field cell. It marks the
    ''' session as having unsaved data and then turns m_AddToNextRow off.
    ''' </summary>
    Private Sub AddNewLineItem()
      Log(String.Format("AddNewLineItem: {0}", sw.Elapsed))
      m_HasUnsavedData = True
      m_LineItemColumn = 1
      Dim LNS As New List(Of String)
      LNS.Add("")
      Dim rowCount As Integer = m_LineItemControl.lvLineItems.Items.Count
      ' With m_AddToNextRow off, AddLineItems fills the first row whose column 1 is empty, so an
      ' existing blank row can be reused. In that case the row count does not grow and no "0" Tag
      ' is set below.
      AddLineItems(LNS)
      Dim LI As ListViewItem = m_LineItemControl.lvLineItems.Items(m_LineItemControl.lvLineItems.Items.Count - 1)
      If m_LineItemControl.lvLineItems.Items.Count > rowCount Then LI.Tag = "0"             ' so we can tell the field is a line item when save to avoid server communication
      ShowEditField(LI, LI.SubItems(1))
      m_AddToNextRow = False
    End Sub

    ''' <summary>
    ''' Opens in-place editing for one cell. Project-link columns go to ShowProjectLinkCombo. A
    ''' "VIEWFILE" column opens the row's file. Any other column places its shared editor control
    ''' over the cell and fills it for the field's type.
    ''' </summary>
    Private Sub ShowEditField(L As ListViewItem, SI As ListViewItem.ListViewSubItem)
      Log(String.Format("ShowEditField: {0}", sw.Elapsed))
      Dim R As Rectangle = SI.Bounds
      Dim F As Field = Nothing
      Dim Co As ColumnHeader = Nothing
      Dim DropDownIndex As Integer = -1
      ' Finds the column of SI and its Field, which is stored one position lower because column 0
      ' has no field. For column 0 the lookup at index -1 throws, so Co is set but F stays Nothing
      ' and DropDownIndex stays -1.
      For ColIndex As Integer = 0 To L.SubItems.Count - 1
        Try
          If L.SubItems(ColIndex) Is SI Then
            Co = m_LineItemControl.lvLineItems.Columns(ColIndex)
            F = m_LineItemFields(Co.Index - 1)
            DropDownIndex = ColIndex
            Exit For
          End If
        Catch ex As Exception

        End Try
      Next

      If TypeOf (Co.Tag) Is ProjectLinkComboBox.CustomComboBox = True Then
        ShowProjectLinkCombo(CType(Co.Tag, ProjectLinkComboBox.CustomComboBox), L, SI)
      Else
        Try
          m_LineItemControl.Controls.RemoveByKey("ProjectLink")
        Catch ex As Exception
        End Try

#Region " Moved to PreRender "


        Dim fields As List(Of Field)
        fields = m_LineItemProject.Fields.Cast(Of Object)() _
                    .Select(Function(item As Object) DirectCast(item, Field)).Where(Function(fld As Field) fld.Type = FBEnumerations.FieldType.Cascade) _
                    .OrderBy(Function(fld As Field) fld.Order) _
                    .Select(Function(fld As Field) fld).ToList


        If Co Is Nothing Then Return

        ' Each column has one editor control kept in its header's Tag. The same control is reused
        ' for every row and only moved and refilled here.
        Dim Tx As Control = Nothing
        If TypeOf Co.Tag Is ctlProjectLinkCombo OrElse TypeOf Co.Tag Is ComboBox OrElse TypeOf Co.Tag Is TextBox Then
          Tx = Co.Tag
        End If
        Try

          'Click func
          Dim idx As Integer = 0
          ' idx is the row's file ID from its Tag. It stays 0 for new rows or a Tag that does not
          ' parse.
          Dim LI As ListViewItem = m_LineItemControl.lvLineItems.GetItemAt(SI.Bounds.X, SI.Bounds.Y)
          Integer.TryParse(LI.Tag, idx)

          If TypeOf (Co.Tag) Is String Then

            If Co.Tag.ToString().ToUpper().Equals("VIEWFILE") Then
              OpenLineItem(idx)

            End If
          Else

            If Tx Is Nothing Then Return

            ' Gives the cell's Tag a FieldKeyValue for F unless it already holds one; txtEdit_KeyPress
            ' and FilterCascadeCombobox read it back from there.
            If Not TypeOf SI.Tag Is FieldKeyValue Then SI.Tag = New FieldKeyValue(F, String.Empty, String.Empty, 0)
            m_LineItemControl.Controls.Add(Tx)
            ' The cell bounds are relative to the ListView while the editor is added to
            ' m_LineItemControl, so the ListView's Top offset is added to the vertical position.
            Tx.Top = R.Top + m_LineItemControl.lvLineItems.Top
            Tx.Left = R.Left
            Tx.Width = R.Width
            Tx.Height = R.Height
            ' The editor's Tag points back at the edited sub-item, which is how key handlers and
            ' cascade handlers find the cell they write to.
            Tx.Tag = SI
            Tx.Show()
            Tx.BringToFront()

            If TypeOf Tx Is ComboBox AndAlso F.Type = FBEnumerations.FieldType.OptionList Then
              Try
                Dim C As ComboBox = Tx
                ' FindString matches by case-insensitive prefix and returns -1 when nothing
                ' matches, which leaves no item selected.
                C.SelectedIndex = C.FindString(SI.Text)
                AddHandler C.SelectedIndexChanged, AddressOf txtEdit_LostFocus
                Tx.Focus()
              Catch ex As Exception
              End Try
            ElseIf TypeOf Tx Is ctlProjectLinkCombo Then
              DirectCast(Tx, ctlProjectLinkCombo).SetFocus()
              DirectCast(Tx, ctlProjectLinkCombo).Value = GetKeyValue(Tx, SI.Text)
            ElseIf TypeOf Tx Is ComboBox AndAlso F.Type = FBEnumerations.FieldType.Cascade AndAlso DropDownIndex > -1 Then

              Dim ds As New DataSet()
              Dim dd As ComboBox = Tx
              Dim currentCascadeLevel As Integer = F.CascadeLevel
              Dim dropdownClicked As Boolean = False
              Dim previousCascadeLevelLabelTextValue As String = String.Empty
              Dim previousCascadeLevelLabelTextValue1 As String = String.Empty
              Dim previousCascadeLevelLabelTextValue2 As String = String.Empty
              Dim previousCascadeLevelLabelTextValue3 As String = String.Empty
              Dim previousCascadeLevelLabelTextValue4 As String = String.Empty

              ' Level-1 options do not depend on any other cell, so they are fetched once into
              ' cascadeLevel1DataSet and reused on later opens.
              If currentCascadeLevel = 1 Then
                If cascadeLevel1DataSet.Count = 0 Then
                  ds = F.GetCascadeFieldDataSet(m_FBBusiness, F.ProjectID, F.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                  cascadeLevel1DataSet.Add(ds)

                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)
                End If
              End If

              ' For level n the calls pass levels 2 to n, and each returns the key one level
              ' lower, giving the keys of levels 1 to n-1. For example, level 3 sends the level-1
              ' and level-2 keys. Data is fetched only when the direct parent key is non-empty;
              ' otherwise ds stays an empty DataSet.
              Select Case currentCascadeLevel
                Case 2
                  previousCascadeLevelLabelTextValue = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel))
                  If previousCascadeLevelLabelTextValue <> String.Empty Then
                    ds = F.GetCascadeFieldDataSet(m_FBBusiness, F.ProjectID, F.Number, previousCascadeLevelLabelTextValue, String.Empty, String.Empty, String.Empty)
                  End If
                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)

                Case 3
                  previousCascadeLevelLabelTextValue = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 1))
                  previousCascadeLevelLabelTextValue1 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel))
                  If previousCascadeLevelLabelTextValue1 <> String.Empty Then
                    ds = F.GetCascadeFieldDataSet(m_FBBusiness, F.ProjectID, F.Number, previousCascadeLevelLabelTextValue, previousCascadeLevelLabelTextValue1, String.Empty, String.Empty)
                  End If
                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)

                Case 4

                  previousCascadeLevelLabelTextValue = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 2))
                  previousCascadeLevelLabelTextValue1 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 1))
                  previousCascadeLevelLabelTextValue2 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel))
                  If previousCascadeLevelLabelTextValue2 <> String.Empty Then
                    ds = F.GetCascadeFieldDataSet(m_FBBusiness, F.ProjectID, F.Number, previousCascadeLevelLabelTextValue, previousCascadeLevelLabelTextValue1, previousCascadeLevelLabelTextValue2, String.Empty)
                  End If
                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)

                Case 5
                  previousCascadeLevelLabelTextValue = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 3))
                  previousCascadeLevelLabelTextValue1 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 2))
                  previousCascadeLevelLabelTextValue2 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel - 1))
                  previousCascadeLevelLabelTextValue3 = FBFunctions.ReplaceCharacters(FindPreviousCasCadeLevel(L, currentCascadeLevel))
                  If previousCascadeLevelLabelTextValue3 <> String.Empty Then
                    ds = F.GetCascadeFieldDataSet(m_FBBusiness, F.ProjectID, F.Number, previousCascadeLevelLabelTextValue, previousCascadeLevelLabelTextValue1, previousCascadeLevelLabelTextValue2, previousCascadeLevelLabelTextValue3)
                  End If
                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)

              End Select

              ' If ds has no "Table", the Rows(0) lookups below throw after ClearAndBindCombobox
              ' has run, and the outer Catch ends the method.
              If (Not ds.Tables("Table") Is Nothing AndAlso ds.Tables("Table").Rows.Count > 0) OrElse cascadeDataSets.Count > 0 Then

                ' A fresh BindingContext keeps this combo's current position apart from other
                ' controls bound to the same table.
                dd.BindingContext = New System.Windows.Forms.BindingContext()
                FBFunctions.ClearAndBindCombobox(dd)

                If currentCascadeLevel = 1 AndAlso cascadeLevel1DataSet.Count > 0 Then
                  ds = cascadeLevel1DataSet.Item(0)
                  cascadeDataSets.Clear()
                  cascadeDataSets.Add(ds)

                  ' A blank row is put first so an empty choice is offered. For level 1 this
                  ' changes the cached DataSet itself, and the non-empty test stops a second blank
                  ' row being added on later opens.
                  Dim d1 As String = ds.Tables("Table").Rows(0).Item(0).ToString()

                  If Not String.IsNullOrEmpty(d1) Then
                    Dim dr = ds.Tables("Table").NewRow()
                    ds.Tables("Table").Rows.InsertAt(dr, 0)
                  End If

                Else
                  Dim d1 As String = ds.Tables("Table").Rows(0).Item(0).ToString()

                  If Not String.IsNullOrEmpty(d1) Then
                    Dim dr = ds.Tables("Table").NewRow()
                    ds.Tables("Table").Rows.InsertAt(dr, 0)
                  End If
                End If

                dd.DisplayMember = "Visual"
                dd.ValueMember = "Key"
                dd.DataSource = ds.Tables("Table")

                ' The current cell text is matched exactly against the Visual column. If it is not
                ' found, the index is -1 and nothing is selected.
                dd.SelectedIndex = dd.FindStringExact(L.SubItems(DropDownIndex).Text)
                Tx.Focus()
              End If
            Else
              ' For fields reported read-only, new rows (idx 0) can still be typed into, while
              ' saved rows become read-only. For other fields the ReadOnly state of the shared
              ' TextBox is left as it is.
              Dim isReadOnly As Boolean = IsControlReadOnly(F.Number)
              If isReadOnly Then
                If idx = 0 Then
                  CType(Tx, TextBox).ReadOnly = False
                Else
                  CType(Tx, TextBox).ReadOnly = True
                End If
              End If
              Tx.Text = SI.Text
              Tx.Focus()
            End If
          End If
        Catch ex As Exception

        End Try
#End Region


      End If
    End Sub

    ''' <summary>
    ''' Returns the key of level CascadeLevel - 1 stored in the row's FieldKeyValue tags, or an
    ''' empty string when that level has no cell.
    ''' </summary>
    Public Function FindPreviousCasCadeLevel(L As ListViewItem, CascadeLevel As Integer) As String

      Dim cascadeLevels As New Dictionary(Of Integer, String)
      Dim previousCascadeLevelLabelTextValue As String = String.Empty
      Try
        For index As Integer = 0 To L.SubItems.Count - 1
          ' A Tag that is not a FieldKeyValue is skipped. Two cells with the same level throw,
          ' because Dictionary.Add rejects duplicate keys. The Catch then returns an empty
          ' string.
          Dim fieldInfo As FieldKeyValue = TryCast(L.SubItems(index).Tag, FieldKeyValue)
          If fieldInfo IsNot Nothing AndAlso fieldInfo.CascadeLevel > 0 Then
            cascadeLevels.Add(fieldInfo.CascadeLevel, fieldInfo.KeyValue)
          End If
        Next

        ' For example, with level 1 = "A" and level 2 = "B", CascadeLevel 3 returns "B" and
        ' CascadeLevel 1 returns "", because no level 0 exists.
        If cascadeLevels.Count > 0 AndAlso CascadeLevel > 0 Then
          If cascadeLevels.ContainsKey(CascadeLevel - 1) Then
            previousCascadeLevelLabelTextValue = cascadeLevels(CascadeLevel - 1)
          End If
        End If
      Catch
      End Try
      Return previousCascadeLevelLabelTextValue
    End Function

    ''' <summary>
    ''' Handles a committed choice in a cascade combo. When the shown text differs from the cell
    ''' text, the cell text is updated and the dependent levels are reset through
    ''' FilterCascadeCombobox.
    ''' </summary>
    Private Sub Cascade_SelectionChangeCommitted(sender As Object, e As EventArgs)

      Dim newKey As String = String.Empty

      Dim cmb As ComboBox = TryCast(sender, ComboBox)

      Try
        newKey = cmb.SelectedValue
      Catch ex As Exception
        newKey = String.Empty
      End Try

      ' Late-bound chain: the combo's Tag is the edited sub-item, whose Tag is a FieldKeyValue
      ' carrying the Field.
      Dim fld As Field = cmb.Tag.Tag.Fields

      Dim srcSI As ListViewItem.ListViewSubItem = cmb.Tag
      Dim tagSelectedKeyValue As String = srcSI.Text

      Dim selectedKeyValue As String = cmb.Text

      ' The placeholder entry counts as no selection, so the cell is cleared rather than filled
      ' with the placeholder text.
      If selectedKeyValue = "--No Results Found--" Then
        selectedKeyValue = String.Empty
      End If

      Try
        If tagSelectedKeyValue <> selectedKeyValue Then
          srcSI.Text = selectedKeyValue
          FilterCascadeCombobox(srcSI, cmb)
        End If
      Catch ex As Exception
      End Try
    End Sub

    ''' <summary>
    ''' Finds the row holding SI and collects that row's cascade cells and their column combos in
    ''' column order. It stores the chosen key on SI's FieldKeyValue, empties the combos and cells
    ''' of deeper levels, then recaches.
    ''' </summary>
    Sub FilterCascadeCombobox(SI As ListViewItem.ListViewSubItem, currentControl As ComboBox)

      Dim LineItemRowIdx As Integer = -1
      Dim comboboxList As New List(Of ComboBox)
      Dim subItemsList As New List(Of ListViewItem.ListViewSubItem)
      Dim sb As New StringBuilder("")


      ' Exit For leaves only the inner loop, but no later row can hold the same sub-item. If SI is
      ' found nowhere, the index stays -1, the collection loop throws at once, and both lists stay
      ' empty.
      For idx As Integer = 0 To m_LineItemControl.lvLineItems.Items.Count - 1
        For colIdx As Integer = 0 To m_LineItemControl.lvLineItems.Items(idx).SubItems.Count - 1
          Try
            If m_LineItemControl.lvLineItems.Items(idx).SubItems(colIdx) Is SI Then
              LineItemRowIdx = idx
              Exit For
            End If
          Catch ex As Exception
          End Try
        Next
      Next

      Dim ColH As ColumnHeader = Nothing
      Dim Ctrl As Control = Nothing
      Dim clickedCascadeCombo As Integer = -1
      Dim cascadeField As Field
      Try

        For colIdx As Integer = 0 To m_LineItemControl.lvLineItems.Items(LineItemRowIdx).SubItems.Count - 1

          ColH = m_LineItemControl.lvLineItems.Columns(colIdx)

          If ColH.Tag IsNot Nothing Then
            If ColH.Index > 0 Then
              cascadeField = m_LineItemFields(ColH.Index - 1)
              If TypeOf (ColH.Tag) Is System.Windows.Forms.ComboBox AndAlso cascadeField.Type = FBEnumerations.FieldType.Cascade Then
                If m_LineItemControl.lvLineItems.Items(LineItemRowIdx).SubItems(colIdx) Is SI Then
                  clickedCascadeCombo = colIdx

                  Dim keyValToSet As String = String.Empty
                  ' A placeholder or missing SelectedValue is stored as an empty key, so
                  ' FindPreviousCasCadeLevel sees no parent for the next level.
                  If currentControl.SelectedValue IsNot Nothing Then
                    If currentControl.SelectedValue.ToString = "--No Results Found--" Then
                      keyValToSet = String.Empty
                    Else
                      keyValToSet = currentControl.SelectedValue.ToString
                    End If
                  End If

                  m_LineItemControl.lvLineItems.Items(LineItemRowIdx).SubItems(colIdx).Tag.KeyValue = keyValToSet
                End If
                subItemsList.Add(m_LineItemControl.lvLineItems.Items(LineItemRowIdx).SubItems(colIdx))
                Ctrl = ColH.Tag
                comboboxList.Add(Ctrl)
              End If
            End If
          End If
        Next

      Catch ex As Exception
      End Try

      ' The next control is the combo after the current one, or the current one when it is last.
      Dim currentControlIdx As Integer = comboboxList.IndexOf(currentControl) + 1

      Dim nextControl As ComboBox = Nothing

      If currentControlIdx < comboboxList.Count Then
        nextControl = comboboxList.Item(comboboxList.IndexOf(currentControl) + 1)
      Else
        nextControl = currentControl
      End If


      Dim current As Integer = comboboxList.IndexOf(nextControl)

      ' Data and items are cleared from the next combo onward, and only when the next combo is not
      ' the last cascade combo. For example, with combos c1, c2 and c3, choosing in c1 clears c2
      ' and c3, while choosing in c2 clears nothing.
      For index As Integer = current To comboboxList.Count - 1
        Dim cbInfo = comboboxList.Item(index)
        If cbInfo.Items.Count > 0 Then
          If comboboxList.IndexOf(nextControl) <> comboboxList.Count - 1 Then
            comboboxList.Item(index).DataSource = Nothing
            comboboxList.Item(index).Items.Clear()
          End If
        End If
      Next

      If clickedCascadeCombo > -1 Then
        If SI IsNot Nothing Then

          ' Every cascade cell after SI loses its key and text. For example, changing level 1 of
          ' three blanks levels 2 and 3, so their options are fetched again from the new parent.
          Dim selectedItemIdx As Integer = subItemsList.IndexOf(SI) + 1

          Dim subItemsCount As Integer = subItemsList.Count - 1

          For colIdx As Integer = selectedItemIdx To subItemsCount
            Dim siInfo = subItemsList.Item(colIdx)
            Dim fieldInfo As FieldKeyValue = CType(siInfo.Tag, FieldKeyValue)
            If fieldInfo IsNot Nothing Then
              fieldInfo.KeyValue = String.Empty
              siInfo.Text = String.Empty
            End If
          Next
        End If
      End If

      CacheLineItems()

    End Sub

    ''' <summary>
    ''' Filters keystrokes in a line-item editor. The sender's Tag is the edited sub-item set by
    ''' ShowEditField, and that sub-item's Tag is the FieldKeyValue giving the field type.
    ''' </summary>
    Private Sub txtEdit_KeyPress(sender As Object, e As KeyPressEventArgs)
      Log(String.Format("txtEdit_KeyPress: {0}", sw.Elapsed))
      Dim SI As ListViewItem.ListViewSubItem = sender.Tag
      Dim FKV As FieldKeyValue = SI.Tag
      Dim LiF As Field = FKV.Fields
      If LiF IsNot Nothing AndAlso LiF.Type = FBEnumerations.FieldType.Number Then
        ' For Number fields only digits, backspace, "." and "-" pass, and anything else is
        ' swallowed through e.Handled. Each key is checked alone, so the count and position of "."
        ' and "-" are not checked.
        If IsNumeric(e.KeyChar) Or e.KeyChar = Chr(8) Or e.KeyChar = "." Or e.KeyChar = "-" Then
          e.Handled = False
        Else
          e.Handled = True
        End If
      End If
      Log(String.Format("txtEdit_KeyPress end: {0}", sw.Elapsed))
    End Sub

#End Region

  End Class

End Namespace
