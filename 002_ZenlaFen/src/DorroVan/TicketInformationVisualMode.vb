' Serializable ticket view data: ticket number, transaction ID, arrival time, vehicle image as
' bytes or a path, and descriptive vehicle text.
Namespace CVPS_Objects
<Serializable()> Public Class TicketInformationVisualMode

    Private _ParkingTransID As Long
    Public Property TicketNumber() As String
    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(value As Long)
            _ParkingTransID = value
        End Set
    End Property
    Public Property ArrivalDateTime() As Date

    Public Property Image() As Byte()
    Public Property ImagePath As String
    Public Property ImageLetter() As String
    Public Property License() As String
    Public Property ColorDesc() As String
    Public Property ModelDesc() As String

    ''' <summary>
    ''' Resets only the ID (Nothing gives 0 for a Long), the ticket number and the image bytes.
    ''' ArrivalDateTime, ImagePath, ImageLetter, the licence and the descriptions keep their values.
    ''' </summary>
    Public Sub Clear()
        _ParkingTransID = Nothing
        TicketNumber = String.Empty

        Image = Nothing

    End Sub

End Class
End Namespace
