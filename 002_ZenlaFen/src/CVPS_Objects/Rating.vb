' Serializable rating tied to a parking transaction, with module, comments, ticket information and
' a synchronization ID.
Namespace CVPS_Objects

<Serializable()> _
Public Class Rating
    Public Property RatingID As Long = 0
    Public Property ParkingTransID As Long = 0
    ''' <summary>
    ''' Int32.MinValue is the unset marker, which keeps it apart from a real rating of 0.
    ''' </summary>
    Public Property Rating As Integer = Int32.MinValue
    Public Property [Module] As String = String.Empty
    Public Property Comments As String = String.Empty
    Public Property TicketInformation As TicketInformation
    ' Surrogate key for syncronization
    Private _RatingSyncID As Object = 0
    Public Property RatingSyncID As Long
        Get
            Return CLng(_RatingSyncID)
        End Get
        Set(ByVal value As Long)
            _RatingSyncID = value
        End Set
    End Property
End Class
End Namespace
