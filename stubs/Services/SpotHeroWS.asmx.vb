' Stand-in for the local SpotHero relay (ASMX binding SpotHeroWSSoap, http://tempuri.org/): PushEntryExitData only.
' It tells the partner that a reservation's car came in ("enter") or went out ("exit") with the charge and the minutes
' parked: True when the charge is a non-negative amount, the minutes not negative and the move fits what the relay
' knows of the car (Store.Move), else False.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="SpotHeroWSSoap", [Namespace]:="http://tempuri.org/")>
Public Class SpotHeroWS
    Inherits WebService

    <WebMethod>
    Public Function PushEntryExitData(reservationnumber As String, strEvent As String, timestamp As Date, overage_charge As String, duration As Integer, ConnectionString As String) As Boolean
        Dim charge As Decimal
        Dim problem As String
        If strEvent <> "enter" AndAlso strEvent <> "exit" Then
            problem = "Unknown event " & strEvent & "."
        ElseIf Not Decimal.TryParse(overage_charge, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, charge) OrElse charge < 0 OrElse duration < 0 Then
            problem = "Bad charge or duration."
        Else
            problem = Move("SpotHero", reservationnumber, strEvent = "enter")
        End If
        Record("SpotHeroWS", "PushEntryExitData", reservationnumber, strEvent, timestamp.ToString("s"), overage_charge, duration, problem = "", problem)
        Return problem = ""
    End Function
End Class
