' Dialog for picking one GL record from a project. On load it fills the project's fields and
' builds an ascending sort expression from the flagged sort field. Each search writes the code and
' description boxes into the files filter, refills the files and lists them, keeping each File in
' its item's Tag. GLCode and GLDescription read back from that Tag once OK closes the dialog.
' Enter runs the search while a search box has focus, and confirms the selection after a search
' finds results.
Namespace UI.Forms
Public Class frmGLSearch

    Private GLProject As JalneVan.Project = Nothing
    ''' <summary>
    ''' Stays empty when no field is flagged; when several are flagged, the last one in the loop
    ''' wins.
    ''' </summary>
    Dim sortFld As String = String.Empty

    Public Sub New(ByVal GLProject As JalneVan.Project)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.GLProject = GLProject
    End Sub

    Private Sub frmGLSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        GLProject.Fields.Fill()
        For Each fld As Field In GLProject.Fields
            If fld.SortField Then
                ' For example, a flagged field numbered 3 gives "Field3 ASC".
                sortFld = "Field" & fld.Number.ToString & " ASC"
            End If
        Next
        TopMost = True
    End Sub


    Public ReadOnly Property GLCode() As String
        Get
            If lvGL.SelectedItems.Count > 0 Then
                ' The Tag holds the File stored by btnSearch_Click, so this works only for items
                ' listed by a search.
                Return (DirectCast(lvGL.SelectedItems(0).Tag, File).KeyValue)
            Else
                Return ("")
            End If
        End Get
    End Property

    Public ReadOnly Property GLDescription() As String
        Get
            If lvGL.SelectedItems.Count > 0 Then
                Return (DirectCast(lvGL.SelectedItems(0).Tag, File).KeyVisualValue)
            Else
                Return ("")
            End If
        End Get

    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles OK_Button.Click, lvGL.DoubleClick
        If lvGL.SelectedItems.Count = 0 Then
            MessageBox.Show("You must select a GL code to continue", "No GL Code Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim NewItem As ListViewItem

        lvGL.Items.Clear()
        ' Both filters are overwritten on every search, so earlier criteria never carry over.
        GLProject.Files.Filter.Field(GLProject.Fields.KeyField.Number) = txtGLCode.Text
        GLProject.Files.Filter.Field(GLProject.Fields.KeyVisualField.Number) = txtDescription.Text

        GLProject.Files.Filter.Sort = sortFld
        GLProject.Files.Fill()
        For Each file1 As File In GLProject.Files
            NewItem = New ListViewItem(file1.KeyValue)
            NewItem.SubItems.Add(file1.KeyVisualValue)
            NewItem.Tag = file1
            lvGL.Items.Add(NewItem)
        Next

        ' Selecting the first row and switching AcceptButton lets Enter confirm the top match at
        ' once.
        If lvGL.Items.Count > 0 Then
            lvGL.Items(0).Selected = True
            lvGL.Focus()
            Me.AcceptButton = OK_Button
        End If
    End Sub

    Private Sub Search_GotFocus(sender As Object, e As EventArgs) Handles txtDescription.GotFocus, txtGLCode.GotFocus
        ' Focus back in a search box makes Enter search again instead of confirming.
        Me.AcceptButton = btnSearch
    End Sub
End Class
End Namespace
