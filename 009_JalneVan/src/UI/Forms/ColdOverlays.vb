' Edits an Overlay object on a form derived from BaseControl. InitData picks the existing object
' or a new one. GetProperties fills the base fields and then decodes the overlay's stored bytes
' into the picture box. FBObjectUpdate checks the text boxes before the base update runs. Choosing
' a JPEG with the upload button previews it and records its path, but LoadFromDisk is called on
' the overlay only inside FBObjectUpdate, after validation and the base update. Key handlers limit
' the characters the numeric boxes accept.
Imports Core.Models.Project
Imports Core.Models
Imports System.IO
Imports JalneVan.Globals
Imports JalneVan.Utilities
Namespace UI.Forms
Public Class ColdOverlays
    Inherits BaseControl

    ''' <summary>
    ''' The overlay being edited; FBObjectUpdate, GetProperties and btnUpload_Click all assume
    ''' InitData has already set it.
    ''' </summary>
    Private MyControl As Overlay
    ''' <summary>
    ''' Stays Nothing until a file is picked, so FBObjectUpdate skips LoadFromDisk when no new image
    ''' was chosen.
    ''' </summary>
    Private _OverLayFileName As String

    ''' <summary>
    ''' The name is required, while the other boxes may be blank but must be numeric when filled.
    ''' Checks run top to bottom, and the first failure flags its control and returns Cancel without
    ''' checking later boxes. Each passing check clears its control's message with an empty string.
    ''' For example, a valid PageNumber with "abc" in FontSize clears PageNumber's error, flags
    ''' FontSize and leaves TopMargin onward unchecked.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As DialogResult

        If OverlayName.Text.Trim.Length = 0 Then
            HandleError(OverlayName, My.Resources.Resources.Cold_Overlays_String1)
            Return DialogResult.Cancel
        End If

        HandleError(OverlayName, String.Empty)
        ' PageNumber and FontSize have no key filter on this form, so this IsNumeric test is their
        ' only numeric guard.
        If Not (IsNumeric(PageNumber.Text)) AndAlso (PageNumber.Text.Trim.Length > 0) Then
            HandleError(PageNumber, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(PageNumber, String.Empty)

        If Not (IsNumeric(FontSize.Text)) AndAlso (FontSize.Text.Trim.Length > 0) Then
            HandleError(FontSize, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(FontSize, String.Empty)

        If Not (IsNumeric(TopMargin.Text)) AndAlso (TopMargin.Text.Trim.Length > 0) Then
            HandleError(TopMargin, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(TopMargin, String.Empty)

        If Not (IsNumeric(LinePadding.Text)) AndAlso (LinePadding.Text.Trim.Length > 0) Then
            HandleError(LinePadding, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(LinePadding, String.Empty)

        If Not (IsNumeric(PageWidth.Text)) AndAlso (PageWidth.Text.Trim.Length > 0) Then
            HandleError(PageWidth, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(PageWidth, String.Empty)

        If Not (IsNumeric(PageHeight.Text)) AndAlso (PageHeight.Text.Trim.Length > 0) Then
            HandleError(PageHeight, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(PageHeight, String.Empty)

        If Not (IsNumeric(HorSpacing.Text)) AndAlso (HorSpacing.Text.Trim.Length > 0) Then
            HandleError(HorSpacing, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(HorSpacing, String.Empty)

        If Not (IsNumeric(VerSpacing.Text)) AndAlso (VerSpacing.Text.Trim.Length > 0) Then
            HandleError(VerSpacing, My.Resources.Resources.Cold_Overlays_String2)
            Return DialogResult.Cancel
        End If
        HandleError(VerSpacing, String.Empty)


        ' The base update is applied before the chosen image is read into the overlay. Any
        ' exception is reported and the method returns Cancel.
        Try
            MyBase.FBObjectUpdate()
            With MyControl
                If _OverLayFileName IsNot Nothing AndAlso _OverLayFileName.Length > 0 Then
                    .LoadFromDisk(_OverLayFileName)
                End If
            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Resources.Cold_Overlays_String3)
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK

    End Function


    Private Sub ColdOverlays_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.OverlayName
        ' Starting the selection at TextLength puts the caret after any existing name text.
        Me.OverlayName.Select(OverlayName.TextLength, OverlayName.TextLength)
    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim _picData As Image
        Dim _Image As String

        Dim _OpenFD As New OpenFileDialog()
        With _OpenFD
            .Multiselect = False
            .Title = My.Resources.Resources.Cold_Overlays_String4
            .Filter = "JPEG Image Files(*.jpg)|*.jpg"
            .FilterIndex = 1
        End With

        If _OpenFD.ShowDialog() = DialogResult.OK Then

            _Image = _OpenFD.FileName

            ' The image is used only for the preview; the overlay receives the file's contents
            ' later through LoadFromDisk.
            _picData = Image.FromFile(_Image)

            Me.picBox.Image = _picData

            With MyControl
                ' Unlike the image data, the extension is written to the overlay at once and
                ' without its dot. For example, "logo.jpg" gives ".jpg", and Substring(1) leaves
                ' "jpg".
                .Extension = System.IO.Path.GetExtension(_Image).Substring(1)
                _OverLayFileName = _Image
            End With

        Else

        End If

    End Sub

    Protected Overrides Sub InitData()
        ' No incoming object means a new overlay is being created.
        If m_FBObject Is Nothing Then
            MyControl = New Overlay
        Else
            MyControl = m_FBObject
        End If

        m_CaptionTitle = My.Resources.Resources.Cold_Overlays_String5
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
            With MyControl
                ' Any failure in PopulateOverlay or in decoding the bytes is swallowed, leaving
                ' the picture box unchanged with no message. Only failures in the base call reach
                ' the outer handler.
                Try
                    .PopulateOverlay()
                    Dim ms As MemoryStream = New System.IO.MemoryStream(.BinaryData)

                    If ms IsNot Nothing Then
                        picBox.Image = Bitmap.FromStream(ms)
                    End If
                Catch ex As Exception
                End Try

            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Resources.Cold_Overlays_String5)
        End Try
    End Sub

    ''' <summary>
    ''' Width and height accept digits, '.' and backspace only. Repeated dots can still be typed, so
    ''' FBObjectUpdate's IsNumeric check catches them.
    ''' </summary>
    Private Sub KeyPress_Single(sender As Object, e As KeyPressEventArgs) Handles PageWidth.KeyPress, PageHeight.KeyPress
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> "." And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Margin and padding also accept '-' so they can hold negative values; the minus can be typed
    ''' anywhere, which leaves the final check to FBObjectUpdate.
    ''' </summary>
    Private Sub KeyPress_Single_Neg(sender As Object, e As KeyPressEventArgs) Handles LinePadding.KeyPress, TopMargin.KeyPress
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> "." And e.KeyChar <> "-" And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Spacing boxes take whole numbers only, so no '.' or '-'.
    ''' </summary>
    Private Sub KeyPress_Int(sender As Object, e As KeyPressEventArgs) Handles HorSpacing.KeyPress, VerSpacing.KeyPress
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    Private Sub LinePadding_TextChanged(sender As Object, e As EventArgs) Handles LinePadding.TextChanged

    End Sub

    ''' <summary>
    ''' Focus follows the selected tab, matched by the tab page's Name: the picture box for the
    ''' upload tab and the name box for the overlay tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim _Tab As System.Windows.Forms.TabPage = CType(sender, TabControl).SelectedTab
        If Not _Tab Is Nothing And _Tab.Name = "TabUpLoad" Then
            picBox.Focus()
        End If
        If Not _Tab Is Nothing And _Tab.Name = "TabOverLay" Then
            OverlayName.Focus()
        End If

    End Sub
End Class
End Namespace
