' Declares completion-event handler signatures for asynchronous check-in, check-out and combined
' check-in-out calls. Its CheckInCompletedEventHandler is a separate type from any same-named
' delegate in another namespace, so the two are not interchangeable.
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkonectWS

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub CheckInCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub CheckOutCompletedEventHandler(ByVal sender As Object, ByVal e As CheckOutCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub CheckInOutCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInOutCompletedEventArgs)


End Namespace
