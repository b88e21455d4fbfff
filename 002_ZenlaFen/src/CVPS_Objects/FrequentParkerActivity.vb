' Serializable record of one frequent parker activity. It ties Long driver, vehicle and master
' activity IDs to a check-in time, payment time, points, fee and parking transaction, and with no
' constructor its strings start as Nothing.
Namespace CVPS_Objects

    <System.Serializable>
    Public Class FrequentParkerActivity
        Public Property FrequentParkerActivityID As Long
        Public Property MasterFrequentParkerActivityID As Long
        Public Property MasterDriverID As Long
        Public Property MasterVehicleID As Long
        Public Property CheckIn_DateTime As DateTime
        Public Property PaidDateTime As DateTime
        Public Property LotId As String
        Public Property Points As Integer
        Public Property TotalFee As Decimal
        Public Property Status As Integer
        Public Property TicketNumber As String
        Public Property ParkingTransID As Long
    End Class

End Namespace
