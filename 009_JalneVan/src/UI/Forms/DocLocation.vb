' Edit form for a JalneVan.DocLocation object. InitData either takes an object already held in
' m_FBObject or creates a new one, and FBObjectUpdate checks the entries before passing the save
' to the base class. Two browse buttons fill the primary and alternate location boxes through one
' shared folder picker.
Namespace UI.Forms
Public Class DocLocation
#Region " Data Areas "
    Private MyControl As JalneVan.DocLocation
#End Region
#Region " Overrides "
    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.DocLocation
        Else
            MyControl = DirectCast(m_FBObject, JalneVan.DocLocation)
        End If

        ' Writing back keeps m_FBObject pointing at the same object as MyControl, including a
        ' newly created one.
        m_FBObject = MyControl
        m_CaptionTitle = My.Resources.Resources.Doc_Location_String1
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError("Error in Doc Location Get Properties", ex)
        End Try
    End Sub
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        ' Checks run in order and stop at the first failure, returning Cancel without saving; the
        ' alternate location is never checked.
        If FirstDocID.Text.Trim.Length = 0 Then
            HandleError(FirstDocID, My.Resources.Resources.Doc_Location_String2)
            Return Windows.Forms.DialogResult.Cancel
        ElseIf Not IsNumeric(FirstDocID.Text) Then
            HandleError(FirstDocID, My.Resources.Resources.Doc_Location_String3)
            Return Windows.Forms.DialogResult.Cancel
        ElseIf DocLoc.Text.Trim.Length = 0 Then
            HandleError(DocLoc, My.Resources.Resources.Doc_Location_String2)
            Return Windows.Forms.DialogResult.Cancel
        Else
            Try
                MyBase.FBObjectUpdate()
            Catch ex As Exception
                FBFunctions.HandleError("Error in Saving Doc Locations", ex)
                ' A failed base save is reported and returns Cancel, so OK comes back only after
                ' the base update finishes.
                Return Windows.Forms.DialogResult.Cancel
            End Try
            Return Windows.Forms.DialogResult.OK
        End If
    End Function
#End Region
#Region " Private Functions "
    Private Sub GetPath(ByRef txtBox As TextBox)
        With Me.FolderBrowserDialog1
            .Description = My.Resources.Resources.Doc_Location_String4
            .RootFolder = Environment.SpecialFolder.MyComputer
            ' Starting from the box's current text reopens the picker at the earlier choice;
            ' cancelling leaves the box unchanged.
            .SelectedPath = txtBox.Text
            .ShowNewFolderButton = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtBox.Text = .SelectedPath
            End If
        End With
    End Sub
#End Region
#Region " Private Events "
    Private Sub cmdDocLoc_Click(sender As Object, e As EventArgs) Handles cmdDocLoc.Click
        GetPath(DocLoc)
    End Sub

    Private Sub cmdDocLocAlt_Click(sender As Object, e As EventArgs) Handles cmdDocLocAlt.Click
        GetPath(DocLocAlt)
    End Sub

    Private Sub DocLocation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ActiveControl = FirstDocID
        ' Starting the selection at the text's length puts the caret after any existing ID.
        FirstDocID.Select(FirstDocID.TextLength, FirstDocID.TextLength)
    End Sub
#End Region

End Class
End Namespace
