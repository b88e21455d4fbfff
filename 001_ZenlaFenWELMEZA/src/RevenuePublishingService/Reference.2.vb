Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RevenuePublishingService

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub SaveTicketCompletedEventHandler(ByVal sender As Object, ByVal e As SaveTicketCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub VoidTicketCompletedEventHandler(ByVal sender As Object, ByVal e As VoidTicketCompletedEventArgs)

End Namespace
