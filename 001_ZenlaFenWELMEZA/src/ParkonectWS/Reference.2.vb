' Declares the handler signatures for completion of asynchronous Lookup and RateRequest calls on a
' generated ASMX web service client; each handler receives the sender and typed completion
' arguments.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkonectWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub LookupCompletedEventHandler(ByVal sender As Object, ByVal e As LookupCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RateRequestCompletedEventHandler(ByVal sender As Object, ByVal e As RateRequestCompletedEventArgs)
    
End Namespace
