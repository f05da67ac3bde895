Imports System.Runtime.InteropServices

Namespace Mail
    ''' <summary>
    ''' Opens a new message in the user's mail program through Simple MAPI (MAPISendMail with its
    ''' dialog), with the subject, body, recipients and attached files set here. Where no MAPI mail
    ''' program is installed, Send throws.
    ''' </summary>
    Public Class MAPI
        ''' <summary>
        ''' MAPI_LOGON_UI lets MAPI show a logon prompt when it needs one; MAPI_DIALOG opens the
        ''' message window so the user can edit and send. Send combines them as &amp;H9.
        ''' </summary>
        Private Const MAPI_LOGON_UI As Integer = &H1
        Private Const MAPI_DIALOG As Integer = &H8

        ''' <summary>
        ''' Declared as a Class, not a Structure: a class passed ByVal is marshalled as a pointer to
        ''' its laid-out fields, which is the message pointer MAPISendMail takes.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Private Class MapiMessage
            Public Reserved As Integer
            Public Subject As String
            Public NoteText As String
            Public MessageType As String
            Public DateReceived As String
            Public ConversationID As String
            Public Flags As Integer
            ''' <summary>
            ''' Left at zero here, so no originator is passed.
            ''' </summary>
            Public Originator As IntPtr
            Public RecipCount As Integer
            Public Recips As IntPtr
            Public FileCount As Integer
            Public Files As IntPtr
        End Class

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Private Structure MapiRecipDesc
            Public Reserved As Integer
            Public RecipClass As Integer
            Public Name As String
            Public Address As String
            Public EIDSize As Integer
            Public EntryID As IntPtr
        End Structure

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Private Structure MapiFileDesc
            Public Reserved As Integer
            Public Flags As Integer
            Public Position As Integer
            ''' <summary>
            ''' PathName is the file read from disk; FileName is the name the attachment is shown
            ''' under.
            ''' </summary>
            Public PathName As String
            Public FileName As String
            Public FileType As IntPtr
        End Structure

        ''' <summary>
        ''' Bound with CharSet.Ansi, so every string field is marshalled as ANSI text.
        ''' </summary>
        <DllImport("MAPI32.DLL", CharSet:=CharSet.Ansi)>
        Private Shared Function MAPISendMail(ByVal Session As IntPtr, ByVal UIParam As IntPtr, ByVal Message As MapiMessage, ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
        End Function

        Private ReadOnly m_Recipients As New List(Of MapiRecipDesc)
        Private ReadOnly m_Files As New List(Of String)

        Public Property Subject As String
        Public Property Body As String

        Public Sub AddRecipient(ByVal Address As String, ByVal Type As FBEnumerations.Mail.RecipientType)
            ' The enum value becomes RecipClass; Name shows the bare address, while the "SMTP:"
            ' prefix on Address tells MAPI the address type.
            m_Recipients.Add(New MapiRecipDesc With {.RecipClass = CInt(Type), .Name = Address, .Address = "SMTP:" & Address})
        End Sub

        Public Sub Attach(ByVal FilePath As String)
            m_Files.Add(FilePath)
        End Sub

        Public Sub Send()
            Dim message As New MapiMessage With {.Subject = Subject, .NoteText = Body}
            ' Collects every unmanaged block that Pack allocates, so the Finally frees each one
            ' even when the call throws.
            Dim blocks As New List(Of IntPtr)
            Try
                message.RecipCount = m_Recipients.Count
                ' With no recipients, Pack returns IntPtr.Zero, so MAPI receives a count of 0 and
                ' a null pointer.
                message.Recips = Pack(m_Recipients, blocks)
                Dim files As New List(Of MapiFileDesc)
                For Each path As String In m_Files
                    ' A Position of -1 keeps the attachment from being placed at a spot in the
                    ' body text.
                    files.Add(New MapiFileDesc With {.Position = -1, .PathName = path, .FileName = IO.Path.GetFileName(path)})
                Next
                message.FileCount = files.Count
                message.Files = Pack(files, blocks)
                ' A zero session makes MAPI log on by itself, and a zero UIParam gives the dialog
                ' no parent window.
                Dim result As Integer = MAPISendMail(IntPtr.Zero, IntPtr.Zero, message, MAPI_LOGON_UI Or MAPI_DIALOG, 0)
                ' 1 is MAPI_USER_ABORT: the user closed the message without sending.
                If result > 1 Then Throw New Exception("MAPISendMail failed with code " & result)
            Finally
                For Each block As IntPtr In blocks
                    Marshal.FreeHGlobal(block)
                Next
            End Try
        End Sub

        ''' <summary>Copies the items into one unmanaged array; the block is freed after sending.</summary>
        Private Shared Function Pack(Of T)(ByVal items As List(Of T), ByVal blocks As List(Of IntPtr)) As IntPtr
            ' An empty list allocates nothing and leaves blocks unchanged.
            If items.Count = 0 Then Return IntPtr.Zero
            Dim size As Integer = Marshal.SizeOf(GetType(T))
            ' One block holds all the items back to back; for example, if SizeOf gave 24 for three
            ' items, the block is 72 bytes, with the items at offsets 0, 24 and 48.
            Dim block As IntPtr = Marshal.AllocHGlobal(size * items.Count)
            blocks.Add(block)
            For i As Integer = 0 To items.Count - 1
                ' False because the freshly allocated memory holds no earlier structure to
                ' release.
                Marshal.StructureToPtr(items(i), New IntPtr(block.ToInt64 + i * size), False)
            Next
            Return block
        End Function
    End Class
End Namespace
