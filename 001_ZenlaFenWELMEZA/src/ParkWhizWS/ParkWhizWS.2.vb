' Declares completion-event handler signatures for two asynchronous web-service calls, a
' reservation and a check-in. Each takes the sender and that call's completed-event arguments.
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkWhizWS

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")> _
    Public Delegate Sub DoReservationCompletedEventHandler(ByVal sender As Object, ByVal e As DoReservationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")> _
    Public Delegate Sub CheckInCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInCompletedEventArgs)

End Namespace
