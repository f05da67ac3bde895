' Shared helpers for printing document collections, writing documents to temporary files and
' opening them with the shell, and checking document names. Print configures a hidden frmPrint and
' returns the result of its PrintDocuments. LaunchExternally loads a document's binary data if it
' is missing, saves it to disk and starts the file with Process.Start. The temp-file helpers build
' paths in a "Content.FB" subfolder of the user's temp directory and delete any existing file at
' that path first. ValidDocName returns an empty string for an acceptable name and an error
' message otherwise.
Imports JalneVan.UI.Viewers
Imports JalneVan.Data

Namespace UI.Viewers
Public Class UIFunctions
    Overloads Shared Function Print(ByVal Documents As DocumentCollection, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean) As Boolean
        ' The shorter overload always prints annotations.
        Return Print(Documents, PrintJobName, ShowDialog, ShowPrintStatus, True)
    End Function
    Overloads Shared Function Print(ByVal Documents As DocumentCollection, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean, ByVal PrintAnnotations As Boolean) As Boolean
        Dim frm As JalneVan.Viewers.frmPrint
        Dim ReturnValue As Boolean
        frm = New JalneVan.Viewers.frmPrint
        frm.Visible = False
        frm.Documents = Documents
        frm.ShowPrintDialog = ShowDialog
        frm.PrintAnnotations = PrintAnnotations
        ' An empty job name is replaced by a default taken from resources.
        If PrintJobName = String.Empty Then
            frm.PrintJobName = My.Resources.UIFunctions_String1
        Else
            frm.PrintJobName = PrintJobName
        End If
        If ShowPrintStatus = False Then
            ' A StandardPrintController prints without showing a progress window.
            Dim Controller As New Drawing.Printing.StandardPrintController
            frm.PrintController = Controller
        End If
        ' The result is captured before the form is disposed.
        ReturnValue = frm.PrintDocuments
        frm.Dispose()
        Return ReturnValue
    End Function
    Shared Function GetTempFolder() As String
        Dim Folder As String
        ' The trailing backslash lets callers append a file name directly.
        Folder = IO.Path.Combine(IO.Path.GetTempPath, "Content.FB\")
        Try
            If My.Computer.FileSystem.DirectoryExists(Folder) = False Then
                My.Computer.FileSystem.CreateDirectory(Folder)
            End If
        Catch ex As Exception
            ' A failure to create the folder is reported, but the path is still returned.
            FBFunctions.HandleError(My.Resources.UIFunctions_String2)
        End Try
        Return Folder
    End Function
    Shared Function GetTempFileName(ByVal UniqueName As String, ByVal Extension As String) As String
        Dim TempFile As String
        TempFile = GetTempFolder() & UniqueName & "." & Extension
        ' A failed delete, for example on a locked file, is ignored, so the returned path may
        ' still name an existing file.
        If System.IO.File.Exists(TempFile) Then
            Try
                System.IO.File.Delete(TempFile)
            Catch ex As Exception

            End Try
        End If
        Return TempFile
    End Function
    Shared Function GetTempFileName(ByVal Extension As String) As String
        Dim TempFile As String
        ' Every call with the same extension returns the same fixed path, so each file replaces
        ' the previous one.
        TempFile = GetTempFolder() & "Temp." & Extension
        If System.IO.File.Exists(TempFile) Then
            Try
                System.IO.File.Delete(TempFile)
            Catch ex As Exception

            End Try
        End If
        Return TempFile
    End Function
    Shared Sub LaunchExternally(ByVal document As Document)
        If document.BinaryData Is Nothing Then document.PopulateDocument(True)
        ' A new GUID per launch gives each opened copy its own file name.
        Dim file As String = GetTempFileName(Guid.NewGuid.ToString, document.Extension)
        document.SaveToDisk(file)
        Process.Start(file)
    End Sub
    Shared Sub LaunchExternally(ByVal document As Document, ByVal tempFolder As String)
        If document.BinaryData Is Nothing Then document.PopulateDocument(True)
        If Not tempFolder.EndsWith("\") Then tempFolder &= "\"
        ' The file is named by DocumentID. For example, folder "Out" with ID 42 and extension pdf
        ' gives "Out\42.pdf".
        Dim file As String = tempFolder & document.DocumentID.ToString & "." & document.Extension
        document.SaveToDisk(file)
        Process.Start(file)
    End Sub
    Shared Sub LaunchExternally(ByVal FileName As String)
        Process.Start(FileName)
    End Sub
    Public Shared Function ValidDocName(ByVal input As String) As String
        If String.IsNullOrEmpty(input) Then Return ""
        ' These characters are rejected anywhere in the name.
        Dim regEx As String = "[`&<>*@{}\[\]\(\)^:,$=!#%|+?"";~]"
        If System.Text.RegularExpressions.Regex.IsMatch(input, regEx) Then
            Return "The following characters cannot be used in a Document Name: `&<>*@{}[]()^:,$=!#%|+?"";~"
        End If
        Dim FirstChr As String = input(0)
        Dim LastChr As String = input(input.Length - 1)
        ' The second check applies only to the first and last characters, so "-report" is rejected
        ' while "re-port" passes.
        regEx = "['\\\-_./]"
        If System.Text.RegularExpressions.Regex.IsMatch(FirstChr, regEx) Or System.Text.RegularExpressions.Regex.IsMatch(LastChr, regEx) Then
            Return "The following characters cannot appear at the beginning or end of a Document Name: '\-_./"
        End If
        Return ""
    End Function
End Class
End Namespace
