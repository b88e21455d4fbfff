' Serializable settings for one guest type, covering ticket numbering, a default rate, request
' priority and options, payment credentials, and its property and sync IDs.
Namespace CVPS_Objects
    <System.Serializable()> _
    Public Class GuestType

        Public Property GuestTypeID As Integer
        Public Property GuestTypeDesc As String
        Public Property SystemGuestTypeID As Integer
        Public Property SystemGuestTypeDesc As String
        Public Property TicketPrefix As String
        ''' <summary>
        ''' TicketStart, TicketEnd and TicketNext are strings, so comparing them directly is
        ''' textual: "9" sorts after "10".
        ''' </summary>
        Public Property TicketStart As String
        Public Property TicketEnd As String
        Public Property TicketNext As String
        Public Property DefaultRateID As Integer
        Public Property DefaultRateDesc As String
        Public Property UseAsDefault As Boolean
        Public Property RequestPriority As Integer
        Public Property AllowValetPleaseRequest As Boolean
        Public Property AllowSMSRequest As Boolean
        Public Property AutomaticallyRetrieveAndDeliver As Boolean
        Public Property IsSelfParking As Boolean
        ''' <summary>
        ''' These two token fields share their names with two on Hotel, and nothing in this class
        ''' says which one applies.
        ''' </summary>
        Public Property Shift4AuthToken As String
        Public Property Shift4AccessToken As String
        Public Property SixCardMerchantNumber As String
        Public Property SixCardValidationCode As String

        Public Property PropertyID As Integer
        Public Property GuestTypeSyncID As Long

    End Class
End Namespace
