Option Strict On
Option Explicit On


Imports JalneVan
Namespace Global.ValidateService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub ValidateCheckCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub ValidateCheckNewCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateCheckNewCompletedEventArgs)
    
End Namespace
