Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
Public Delegate Sub GetObjectItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetObjectItemCompletedEventArgs)
End Namespace
