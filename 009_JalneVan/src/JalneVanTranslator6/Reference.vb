' Declares the callback delegates raised when asynchronous login and string correction web service
' calls complete. Each handler receives the sender and an event-args object.
Option Strict Off
Option Explicit On

Imports JalneVan
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.JalneVanTranslator6
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub CorrectStringEventHandler(ByVal sender As Object, ByVal e As CorrectStringCompletedEventArgs)
    
    ''' <summary>
    ''' This handler takes CorrectStringAsyncCompletedEventArgs, while CorrectStringEventHandler
    ''' above takes CorrectStringCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub CorrectStringAsyncEventHandler(ByVal sender As Object, ByVal e As CorrectStringAsyncCompletedEventArgs)
    
End Namespace
