Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
Public Delegate Sub RunReportCompletedEventHandler(ByVal sender As Object, ByVal e As RunReportCompletedEventArgs)
End Namespace
