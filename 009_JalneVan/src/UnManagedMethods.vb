Imports System.Runtime.InteropServices

Namespace Utils
    ''' <summary>
    ''' The shell functions the folder browser's event arguments call: the path of a PIDL, and freeing
    ''' a PIDL the shell allocated (with the COM task allocator).
    ''' </summary>
    Friend NotInheritable Class UnManagedMethods
        <DllImport("shell32.dll", CharSet:=CharSet.Auto)>
        Friend Shared Function SHGetPathFromIDList(ByVal pidl As IntPtr, ByVal pszPath As System.Text.StringBuilder) As Boolean
        End Function

        Friend Shared Sub SHMemFree(ByVal ptr As IntPtr)
            If ptr <> IntPtr.Zero Then Marshal.FreeCoTaskMem(ptr)
        End Sub
    End Class
End Namespace
