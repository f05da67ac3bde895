''' <summary>
''' Picks a sample document of the project for the process debugger and designers: files of the
''' project on the left, the documents of the chosen file on the right. selectedDocs(0) holds the
''' document chosen with OK, else Nothing.
''' </summary>
<CLSCompliant(False)>
Public Class frmWFDebugDocSelect
    Inherits Form

    Public Property Project As Project
    Public ReadOnly Property Mode As DiagramDesigner.DesignerMode
    ''' <summary>
    ''' A one-element array that the caller reads after the dialog closes. The element stays Nothing
    ''' unless a document is confirmed.
    ''' </summary>
    Public selectedDocs As Document() = {Nothing}

    Friend WithEvents lstFiles As New ListBox With {.Dock = DockStyle.Left, .Width = 260}
    Friend WithEvents lstDocs As New ListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}

    Public Sub New(ByVal Mode As DiagramDesigner.DesignerMode)
        Me.Mode = Mode
        Text = "Select Document"
        Size = New Size(560, 400)
        ShowInTaskbar = False
        btnOK.Location = New Point(ClientSize.Width - 170, 6)
        btnCancel.Location = New Point(ClientSize.Width - 85, 6)
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.Add(lstDocs)
        Controls.Add(lstFiles)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub frmWFDebugDocSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Project must be set before the form is shown. If it is Nothing, both lists stay empty.
        If Project Is Nothing Then Return
        ' The file collection is filled from its source before it is listed.
        Project.Files.Fill()
        For Each f As File In Project.Files
            lstFiles.Items.Add(f)
        Next
    End Sub

    Private Sub lstFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFiles.SelectedIndexChanged
        ' Clearing first removes the previous file's documents, including when the selection is
        ' lost.
        lstDocs.Items.Clear()
        Dim f As File = TryCast(lstFiles.SelectedItem, File)
        If f Is Nothing Then Return
        f.Documents.Fill()
        For Each d As Document In f.Documents
            lstDocs.Items.Add(d)
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking a document also confirms it. With no document selected, nothing happens and
    ''' the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstDocs.DoubleClick
        If lstDocs.SelectedItem Is Nothing Then Return
        selectedDocs(0) = CType(lstDocs.SelectedItem, Document)
        DialogResult = DialogResult.OK
    End Sub
End Class
