' Declares the events, session, login and connection settings, and ShowOptions and ShowData
' members shared by viewers; iAdminViewer inherits all of them.
Imports JalneVan.Business

Namespace Interfaces.Viewers
Public Interface iBaseViewer
    Event FB_PackagingPages(ByVal e As FBEventArgs.PackagePagesEventArgs)
    Event FB_SetBusiness(ByVal Business As Business.Standard)
    Event FB_LogEvent(ByVal Message As String, ByVal Tick As Integer)
    ''' <summary>
    ''' Pages, Subject and Body are ByRef, so a handler's assignments to them are seen by the
    ''' raising code after the event returns.
    ''' </summary>
    Event FB_EmailDocument(ByRef Pages As String(), ByRef Subject As String, ByRef Body As String)
    Event FB_CheckLockingRights(ByVal Entity As Base, ByVal e As FBEventArgs.LockingRightArgs)

    Property FBBusiness() As Business.BaseBusiness
    Property Project() As Project
    Property SiteURL() As String
    Property SessionID() As String
    Property GUID() As String
    Property Connection() As String
    Property UserName() As String
    Property Password() As String
    Property AppliedGroup() As Group
    Property PromptLoginOnFailure() As Boolean
    Sub ShowOptions()
    Function ShowData() As Boolean
End Interface

End Namespace
