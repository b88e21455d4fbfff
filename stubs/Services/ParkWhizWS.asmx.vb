' Stand-in for the local ParkWhiz relay (ASMX binding ParkWhizWSSoap, http://tempuri.org/): CheckIn only.
' It tells the partner that a reservation's car came in ("entrance") or went out ("exit"): True when that fits
' what the relay knows of the car (Store.Move), else False.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="ParkWhizWSSoap", [Namespace]:="http://tempuri.org/")>
Public Class ParkWhizWS
    Inherits WebService

    <WebMethod>
    Public Function CheckIn(ReservationID As String, strEvent As String, ConnectionString As String) As Boolean
        Dim problem As String = If(strEvent = "entrance" OrElse strEvent = "exit", Move("ParkWhiz", ReservationID, strEvent = "entrance"), "Unknown event " & strEvent & ".")
        Record("ParkWhizWS", "CheckIn", ReservationID, strEvent, problem = "", problem)
        Return problem = ""
    End Function
End Class
