' Serializable record of one card entry built from auto-implemented properties. EntryType and
' Direction are free strings with no check on allowed values, and ParkingTransID is Integer here,
' unlike the Long used by the transaction classes.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class PlayerCardEntry

        Public Property PlayerCardEntryID() As Integer
        Public Property EntryEmployeeID() As Integer
        Public Property PlayerCard() As String
        Public Property RateID() As Integer
        Public Property DiscountID() As Integer
        Public Property ParkingTransID() As Integer
        Public Property GuestName() As String
        Public Property EntryDateTime() As DateTime
        Public Property EntryType() As String
        Public Property Direction() As String
        Public Property LocationID() As Integer

    End Class
End Namespace
