Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
Public Delegate Sub LicenseSummarySmallCompletedEventHandler(ByVal sender As Object, ByVal e As LicenseSummarySmallCompletedEventArgs)
End Namespace
