Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace SpotHeroWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub GrabAtomFeedCompletedEventHandler(ByVal sender As Object, ByVal e As GrabAtomFeedCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub PushEntryExitDataCompletedEventHandler(ByVal sender As Object, ByVal e As PushEntryExitDataCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub ReceiveReservationCompletedEventHandler(ByVal sender As Object, ByVal e As ReceiveReservationCompletedEventArgs)


End Namespace
