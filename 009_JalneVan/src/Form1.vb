Imports System.Globalization
Imports System.Threading

Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the UI and formatting culture of the thread running Load to Mexican Spanish,
        ' affecting later resource lookups and formatting.
        Thread.CurrentThread.CurrentUICulture = CultureInfo.GetCultureInfo("es-MX")
        Thread.CurrentThread.CurrentCulture = CultureInfo.GetCultureInfo("es-MX")
    End Sub
End Class
