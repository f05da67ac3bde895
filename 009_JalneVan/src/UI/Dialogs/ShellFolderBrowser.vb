Namespace Utils

    ''' <summary>
    ''' Folder picker: Title over the list, BrowseFlags as asked (NoNewFolderButton hides the new
    ''' folder button); FolderPath holds the folder chosen (or typed, e.g. a UNC path).
    ''' </summary>
    Public Class ShellFolderBrowser

        Public Property Title As String = String.Empty
        Public Property BrowseFlags As BrowseFlags
        Public Property FolderPath As String = String.Empty

        Public Function ShowDialog(ByVal Owner As IWin32Window) As Boolean
            Using Dlg As New FolderBrowserDialog
                Dlg.Description = Title
                Dlg.SelectedPath = FolderPath
                Dlg.ShowNewFolderButton = (BrowseFlags And BrowseFlags.NoNewFolderButton) = 0
                If Dlg.ShowDialog(Owner) <> DialogResult.OK Then Return False
                FolderPath = Dlg.SelectedPath
                Return True
            End Using
        End Function

    End Class

    ''' <summary>
    ''' An owner for dialogs shown without a parent window.
    ''' </summary>
    Public Class NullWindow
        Implements IWin32Window

        Public Shared ReadOnly Property Window As IWin32Window = New NullWindow

        Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
            Get
                Return IntPtr.Zero
            End Get
        End Property

    End Class

End Namespace
