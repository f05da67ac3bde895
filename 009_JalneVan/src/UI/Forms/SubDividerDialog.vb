' Lets the user pick or type a sub-divider name for a file. On load it lists the non-empty names
' already in the file's sub-divider collection, and OK writes the chosen text into the SubDivider
' object, saves it and closes. The caller must set File before showing the dialog and can read
' SubDivider or SubDividerText afterwards. Cancel closes without saving or changing either.
Namespace UI.Forms

Public Class SubDividerDialog

    Private _mFile As JalneVan.File
    ''' <summary>
    ''' Starts as a new instance, so OK saves a new sub-divider unless the caller assigns an
    ''' existing one first.
    ''' </summary>
    Private _mSubDivider As New JalneVan.SubDivider
    Private _subDividerText As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property File() As JalneVan.File
        Get
            Return _mFile
        End Get
        Set(ByVal value As JalneVan.File)
            _mFile = value
        End Set
    End Property

    Public Property SubDividerText As String
        Get
            Return _subDividerText
        End Get
        Set(value As String)
            _subDividerText = value
        End Set
    End Property

    Public Property SubDivider() As JalneVan.SubDivider
        Get
            Return _mSubDivider
        End Get
        Set(ByVal value As JalneVan.SubDivider)
            _mSubDivider = value
        End Set
    End Property

    Private Sub SubDividerDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If _mFile.SubDividers Is Nothing Then
            Exit Sub
        End If

        ' Loads the collection so that the loop below sees the stored entries.
        _mFile.SubDividers.Fill()

        For Each sd As JalneVan.SubDivider In _mFile.SubDividers

            If Not String.IsNullOrEmpty(sd.SubDividerName) Then
                SubDividers.Items.Add(sd.SubDividerName)
            End If

        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Empty text shows a warning and keeps the dialog open, with nothing saved.
        If (String.IsNullOrEmpty(SubDividers.Text)) Then
            MessageBox.Show(My.Resources.Resources.Sub_divider_String2, My.Resources.Resources.Sub_divider_String1)
            Exit Sub
        End If

        _mSubDivider.SubDividerName = SubDividers.Text
        _subDividerText = SubDividers.Text
        _mSubDivider.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
End Class

End Namespace
