Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
Public Delegate Sub SaveObjectDataCompletedEventHandler(ByVal sender As Object, ByVal e As SaveObjectDataCompletedEventArgs)
End Namespace
