' Declares the interop types for a folder browse dialog: a callback delegate, a flags enum and the
' structure passed to the native call.
Imports System.Runtime.InteropServices

Namespace Utils

	''' <summary>
	''' Native callback signature; the structure's callback field is marshalled to this as a
	''' function pointer.
	''' </summary>
	Friend Delegate Function BrowseCallBackProc(hwnd As IntPtr, msg As Integer, lp As IntPtr, wp As IntPtr) As Integer

	''' <summary>
	''' Values are distinct bits and may be combined; for example ReturnOnlyFSDirs Or NewDialogStyle
	''' gives 1 Or 64 = 65 for the flags field.
	''' </summary>
	<Flags> _
	Public Enum BrowseFlags As Integer
		ReturnOnlyFSDirs = 1
		DontGoBelowDomain = 2
		ShowStatusText = 4
		ReturnFSancestors = 8
		EditBox = 16
		Validate = 32
		NewDialogStyle = 64
		BrowseIncludeURLs = 128
		AddUsageHint = 256
		NoNewFolderButton = 512
		BrowseForComputer = 4096
		BrowseForPrinter = 8192
		IncludeFiles = 16384
		ShowShareable = 32768
	End Enum

	''' <summary>
	''' Field order and types make up the native layout, so reordering or retyping fields changes
	''' what the native side reads.
	''' </summary>
	Friend Structure BrowseInfo
		Public hwndOwner As IntPtr
		Public pidlRoot As IntPtr
		''' <summary>
		''' LPTStr marshals the string in the platform's native character width.
		''' </summary>
		<MarshalAs(UnmanagedType.LPTStr)> _
		Public displayname As String
		<MarshalAs(UnmanagedType.LPTStr)> _
		Public title As String
		Public flags As Integer
		<MarshalAs(UnmanagedType.FunctionPtr)> _
		Public callback As BrowseCallBackProc
		Public lparam As IntPtr
		Public image As Integer
	End Structure

	Public Delegate Sub FolderSelChangedEventHandler(sender As Object, e As FolderSelChangedEventArgs)

End Namespace
