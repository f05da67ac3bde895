Imports JalneVan
Imports System.Xml.Serialization

Namespace Global.ValidateService
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
Public Delegate Sub ValidateCheck73CompletedEventHandler(ByVal sender As Object, ByVal e As ValidateCheck73CompletedEventArgs)
End Namespace
