''' <summary>
''' Shows a route's visual workflow in a browser control that fills the form. The constructor
''' rejects a missing route or a non-positive ID, then builds a logon URL carrying the user's FBGUID
''' and a return path to that route's VisualWorkflow page, and navigates there.
''' </summary>
Public Class frmVisualWorkflow
    Dim url As String
    Public Sub New(ByVal routeItem As JalneVan.RoutedItem,
                   ByVal business As JalneVan.Business.BaseBusiness,
                   ByVal siteUrl As String)
        If IsNothing(routeItem) OrElse routeItem.ID <= 0 Then
            Throw New ArgumentOutOfRangeException("RouteID out of range")
        End If

        ' This call is required by the designer.
        InitializeComponent()
        vwfWebBrowser.Dock = DockStyle.Fill
        vwfWebBrowser.ScrollBarsEnabled = False

        ' Add any initialization after the InitializeComponent() call.
        url = siteUrl & "LogOn.aspx?FBGUID=" & business.LoggedInUser.FBGUID & "&ReturnUrl=" & System.Web.HttpUtility.UrlEncode("VisualWorkflow/" & routeItem.ID.ToString() & "?partial=false&includeJquery=true&includeJqueryUI=true")
        vwfWebBrowser.Navigate(url)
    End Sub

End Class
