' Declares the handler signatures for the completion events of three asynchronous web-service
' operations: receiving a reservation, pushing entry and exit data, and fetching an Atom feed.
' Each handler gets the sender and that operation's own completed-event arguments.
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkMobileWS

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub ReceiveReservationCompletedEventHandler(ByVal sender As Object, ByVal e As ReceiveReservationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub PushEntryExitDataCompletedEventHandler(ByVal sender As Object, ByVal e As PushEntryExitDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")> _
    Public Delegate Sub GrabAtomFeedCompletedEventHandler(ByVal sender As Object, ByVal e As GrabAtomFeedCompletedEventArgs)


End Namespace
