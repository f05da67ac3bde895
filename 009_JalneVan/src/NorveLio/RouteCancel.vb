Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
Public Delegate Sub RouteCancelCompletedEventHandler(ByVal sender As Object, ByVal e As RouteCancelCompletedEventArgs)
End Namespace
