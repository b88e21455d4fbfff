' Stand-in for the local ParkMobile relay (ASMX binding ParkMobileWSSoap, http://tempuri.org/): PushEntryExitData only.
' It tells the partner that a reservation's car (by barcode) came in ("entry") or went out ("exit"): True when that
' fits what the relay knows of the car (Store.Move), else False with the reason in sMessage.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="ParkMobileWSSoap", [Namespace]:="http://tempuri.org/")>
Public Class ParkMobileWS
    Inherits WebService

    <WebMethod>
    Public Function PushEntryExitData(barcode As String, strEvent As String, timestamp As Date, ByRef sMessage As String, ConnectionString As String) As Boolean
        sMessage = If(strEvent = "entry" OrElse strEvent = "exit", Move("ParkMobile", barcode, strEvent = "entry"), "Unknown event " & strEvent & ".")
        Record("ParkMobileWS", "PushEntryExitData", barcode, strEvent, timestamp.ToString("s"), sMessage = "", sMessage)
        Return sMessage = ""
    End Function
End Class
