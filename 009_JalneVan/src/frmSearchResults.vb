' Shows a set of files in a ListView dialog, one column per project field marked for display, and
' hands back the rows the user picks. The caller sets Project, Files and Business before the form
' loads. Load fills and sorts the project's fields, builds the column headers, then turns each
' file into a row whose cells are resolved by field type. SelectItems refills Files with the
' chosen File objects and closes with OK, while Cancel empties Files and closes with Cancel.
Imports System.Data

Public Class frmSearchResults
    Public Project As Project = Nothing
    Public Files As FileCollection = Nothing
    Public ReturnFiles As New FileCollection
    Public Business As Business.BaseBusiness

    Private Sub frmSearchResults_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' A failure while filling or sorting the fields is caught so the form still loads, and
            ' the loops below use whatever Fields then holds.
            If Me.Project.Fields.Filled = False Then
                Me.Project.Fields.Fill()
            End If
            Me.Project.Fields.Sort("Order,Number")
        Catch ex As Exception

        End Try
        ' Headers use the same sorted order and Display test as the cell loop below, so each cell
        ' lines up with its column.
        For Each f As Field In Me.Project.Fields
            If f.Display = True Then
                Dim c As New ColumnHeader
                c.Text = f.Name
                Me.ListView1.Columns.Add(c)
            End If
        Next

        For Each myFile As File In Me.Files
            Dim i As New ListViewItem
            ' p counts the cells added so far for this file: the first becomes the item's Text and
            ' later ones become subitems.
            Dim p As Integer = 0
            ' cas1 to cas4 carry cascade values from fields earlier in the sort order, so a level
            ' 3 field is looked up with the level 1 and 2 values already filled; a level not yet
            ' seen stays empty.
            Dim cas1 As String = String.Empty
            Dim cas2 As String = String.Empty
            Dim cas3 As String = String.Empty
            Dim cas4 As String = String.Empty
            For Each f As Field In Me.Project.Fields
                If f.Display = True Then
                    If f.Type = FBEnumerations.FieldType.ProjectLink Then
                        ' The stored value is looked up in the linked project and replaced by the
                        ' first matching file's key display value; with no match, or if the lookup
                        ' throws, the raw stored value is shown.
                        Dim val As String = myFile.Field(f.Number)
                        If String.IsNullOrWhiteSpace(val) = False Then
                            Dim pl As Project = DirectCast(Me.Business.GetObjectItem(FBEnumerations.ObjectType.Project, f.ProjectLinkID), Project)
                            pl.Fields.Fill()
                            Dim pf As FileCollection = f.GetProjectLinkFiles(Me.Business, f.ProjectLinkID, String.Empty, False, 1, 1, val, False)
                            Try
                                If pf IsNot Nothing AndAlso pf.Count > 0 Then
                                    val = pf(0).GetKeyVisualMaskValue
                                End If
                            Catch
                            Finally
                                pf = Nothing
                            End Try
                        End If
                        If p = 0 Then
                            i.Text = val
                        Else
                            i.SubItems.Add(val)
                        End If
                        p += 1
                    ElseIf (f.Type = FBEnumerations.FieldType.Cascade) Then
                        ' Only levels 1 to 4 are recorded; any other level leaves all four values
                        ' as they were.
                        Select Case f.CascadeLevel
                            Case 1
                                cas1 = FBFunctions.ReplaceCharacters(myFile.Field(f.Number))
                            Case 2
                                cas2 = FBFunctions.ReplaceCharacters(myFile.Field(f.Number))
                            Case 3
                                cas3 = FBFunctions.ReplaceCharacters(myFile.Field(f.Number))
                            Case 4
                                cas4 = FBFunctions.ReplaceCharacters(myFile.Field(f.Number))
                        End Select
                        Dim ds As DataSet = Nothing
                        ds = f.GetCascadeFieldDataSet(Me.Business, f.ProjectID, f.Number, cas1, cas2, cas3, cas4)
                        ' The raw stored value is shown unless a matching key is found in the
                        ' cascade data.
                        Dim cfh As String = myFile.Field(f.Number)
                        Try
                            If ds.Tables.Count > 0 Then
                                If ds.Tables("Table").Rows.Count > 0 Then
                                    ' Single quotes are doubled so the value forms a valid literal
                                    ' in the Select filter, e.g. O'Neil gives Key = 'O''Neil'; if
                                    ' no row matches, rList(0) throws and the raw value is kept.
                                    Dim rList() As DataRow = ds.Tables(0).Select("Key = '" & Replace(cfh, "'", "''") & "'")
                                    cfh = rList(0)("Visual")
                                End If
                            End If
                        Catch
                        Finally
                            ds.Dispose()
                        End Try
                        If p = 0 Then
                            i.Text = cfh
                        Else
                            i.SubItems.Add(cfh)
                        End If
                        p += 1
                    Else
                        Dim sVal As String = myFile.Field(f.Number)
                        If f.Mask <> String.Empty Then
                            sVal = FBFunctions.MaskValue(sVal, f.Mask)
                        End If

                        If p = 0 Then
                            i.Text = sVal
                        Else
                            i.SubItems.Add(sVal)
                        End If
                        p += 1
                    End If
                End If
            Next
            ' Tag keeps the File object so SelectItems can return it for each selected row.
            i.Tag = myFile
            Me.ListView1.Items.Add(i)
        Next

        ' Each column ends at the wider of content and header: content 80 px with header 120 px
        ' stays at 120, while content 150 px is resized back to 150.
        For Each col As ColumnHeader In Me.ListView1.Columns
            Dim iSize As Integer = 0
            col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            iSize = col.Width
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If iSize > col.Width Then
                col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        Next
    End Sub

    Private Sub SelectItems()
        ' Files serves as the output: the input list is cleared and refilled with the selected
        ' files, which the caller reads after OK.
        Files.Clear()
        For Each i As ListViewItem In Me.ListView1.SelectedItems
            Files.Add(i.Tag)
        Next

        ' With nothing selected a message is shown and the dialog stays open.
        If Files.Count = 0 Then
            MessageBox.Show(My.Resources.Forms_Search_Results_String1, My.Resources.Forms_Search_Results_String2, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        SelectItems()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        SelectItems()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        'first clear our list
        Files.Clear()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
