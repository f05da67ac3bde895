' Holds connection, login, session and numeric identifier values as plain public fields, with no
' logic.
Imports System.Collections

Namespace Viewers.Args
Public Class CustomViewerInitArgs
    Public Connection As String
    Public Username As String
    Public Password As String
    Public GUID As String
    Public SiteURL As String
    Public SessionID As String
    Public ProjectID As Long
    Public FileID As Long
    Public DocumentID As Long
    ''' <summary>
    ''' Created per instance, so Commands starts empty, not Nothing.
    ''' </summary>
    Public Commands As New ArrayList
End Class
End Namespace
