' Declares the callback delegate types raised when the asynchronous dongle record check and dongle
' record update calls finish. Each handler receives the sender and that call's own completion
' arguments type.
Option Strict Off
Option Explicit On

Imports JalneVan
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.DongleService61
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub DongleRecordCheckCompletedEventHandler(ByVal sender As Object, ByVal e As DongleRecordCheckCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub DongleRecordUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As DongleRecordUpdateCompletedEventArgs)
    
End Namespace
