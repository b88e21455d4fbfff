' Serializable connection settings for one hotel: its address and port, an interface type with its
' own address and port, an arrival list URL and two tokens.
Namespace CVPS_Objects
    <System.Serializable()>
    Public Class Hotel
        Public Property HotelID As Integer
        Public Property HotelDesc As String
        Public Property HotelIPAddress As String
        Public Property HotelPort As String
        Public Property InterfaceType As String
        Public Property InterfaceIPAddress As String
        Public Property InterfacePort As Integer
        Public Property ArrivalListURL As String
        Public Property Shift4AuthToken As String
        Public Property Shift4AccessToken As String
    End Class

End Namespace
