' Edits a stamp record: the user names it and may pick a bitmap, which is previewed and then
' loaded into the stamp's binary data on update. InitData binds MyControl to the base's
' m_FBObject, creating a new stamp when none exists, so GetProperties and FBObjectUpdate work on
' the same object. The path chosen on upload waits in _FileName until update.
Namespace UI.Forms
Public Class Stamp

    Private MyControl As JalneVan.Stamp
    ''' <summary>
    ''' Stays empty unless a bitmap is picked; an empty path at update sets the stamp's binary data
    ''' to Nothing.
    ''' </summary>
    Private _FileName As String = String.Empty

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        ' Whitespace-only names count as blank, e.g. "  " trims to length 0, so update stops
        ' before the base class runs.
        If StampName.Text.Trim.Length = 0 Then
            Me.HandleError(StampName, My.Resources.Stamp_String1)
            StampName.Focus()
            Return Windows.Forms.DialogResult.Cancel
        End If

        ErrorProvider1.SetError(StampName, String.Empty)

        Try
            MyBase.FBObjectUpdate()
            With MyControl
                If _FileName IsNot Nothing AndAlso _FileName.Length > 0 Then
                    .LoadFromDisk(_FileName)
                Else
                    .BinaryData = Nothing
                End If
            End With
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Stamp_String2, ex)
            Return Windows.Forms.DialogResult.Cancel
        End Try

        Return Windows.Forms.DialogResult.OK

    End Function

    Private Sub Stamp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = StampName
        ' Starting the selection at the end puts the caret after the existing name.
        StampName.Select(StampName.TextLength, StampName.TextLength)
    End Sub

    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Stamp
            m_FBObject = MyControl
        Else
            MyControl = CType(m_FBObject, JalneVan.Stamp)
        End If

        m_CaptionTitle = My.Resources.Stamp_String2

    End Sub


    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
            ' Failures reading or decoding the stored image are ignored here, so the form still
            ' opens with no preview.
            Try
                With MyControl
                    .PopulateStamp()
                    Dim mstream As New System.IO.MemoryStream(.BinaryData)
                    If (Not mstream Is Nothing) Then
                        picBox.Image = System.Drawing.Image.FromStream(mstream)
                    End If
                End With
            Catch ex As Exception
            End Try
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Stamp_String2)
        End Try

    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click

        Dim FileOpen As New OpenFileDialog
        With FileOpen
            .Multiselect = False
            .Title = My.Resources.Stamp_String3
            .Filter = "Bitmap Files(*.bmp)|*.bmp"
            .FilterIndex = 1
        End With
        If FileOpen.ShowDialog = DialogResult.OK Then
            _FileName = FileOpen.FileName
            Dim oldImage As System.Drawing.Image = picBox.Image
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(_FileName)
                ' Copying into a new Bitmap lets the Using block release the file, so it is not
                ' held open while previewed.
                picBox.Image = New System.Drawing.Bitmap(img)
            End Using
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Else
        End If

    End Sub

End Class
End Namespace
