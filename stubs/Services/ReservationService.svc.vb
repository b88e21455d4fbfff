' Stand-in for the central reservation service (WCF IReservationService, basicHttpBinding): PropertyCheckOut and
' GetReservationDetails only. The reservations are those of App_Data/reservations.txt; a call needs a token of the
' user directory. GetReservationDetails answers a reservation by barcode until it is checked out; PropertyCheckOut
' checks a reservation out once, at the departure time sent.
<ServiceContract(Name:="IReservationService", [Namespace]:="http://tempuri.org/")>
Public Interface IReservationService
    <OperationContract(Action:="http://tempuri.org/IReservationService/GetReservationDetails", ReplyAction:="http://tempuri.org/IReservationService/GetReservationDetailsResponse")>
    Function GetReservationDetails(request As Reservations.GetReservationDetailsRequest) As Reservations.GetReservationDetailsResponse

    <OperationContract(Action:="http://tempuri.org/IReservationService/PropertyCheckOut", ReplyAction:="http://tempuri.org/IReservationService/PropertyCheckOutResponse")>
    Function PropertyCheckOut(request As Reservations.PropertyCheckOutRequest) As Reservations.PropertyCheckOutResponse
End Interface

Public Class ReservationService
    Implements IReservationService

    ' Barcode -> departure.
    Private Shared ReadOnly Departed As New ConcurrentDictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)

    Public Function GetReservationDetails(request As Reservations.GetReservationDetailsRequest) As Reservations.GetReservationDetailsResponse Implements IReservationService.GetReservationDetails
        Dim response As New Reservations.GetReservationDetailsResponse
        Dim row As String() = Reservation(request.Barcode)
        response.ErrorMessage = Problem(request.AuthenticationToken, request.Barcode, row)
        If response.ErrorMessage Is Nothing Then
            Dim culture = Globalization.CultureInfo.InvariantCulture
            response.Reservation = New Reservations.ReservationContract With {
                .BarCode = row(0), .ReservationNumber = row(1), .CustomerFirstName = row(2), .CustomerLastName = row(3),
                .PrePaidAmount = Decimal.Parse(row(4), culture), .License = row(5), .ArrivalDateTime = Date.Parse(row(6), culture),
                .ReturnDate = Date.Parse(row(7), culture), .GroupName = row(8), .AllowInOutPrivileges = Boolean.Parse(row(9)), .ServiceVendorId = Integer.Parse(row(10))}
            response.IsSuccess = True
        End If
        Record("ReservationService", "GetReservationDetails", request.Barcode, request.PropertyId, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function

    Public Function PropertyCheckOut(request As Reservations.PropertyCheckOutRequest) As Reservations.PropertyCheckOutResponse Implements IReservationService.PropertyCheckOut
        Dim response As New Reservations.PropertyCheckOutResponse
        Dim row As String() = Reservation(request.Barcode)
        response.ErrorMessage = Problem(request.AuthenticationToken, request.Barcode, row)
        If response.ErrorMessage Is Nothing Then
            Departed(row(0)) = request.DepartureDateTime
            response.IsSuccess = True
        End If
        Record("ReservationService", "PropertyCheckOut", request.Barcode, request.PropertyId, request.DepartureDateTime.ToString("s"), response.IsSuccess, response.ErrorMessage)
        Return response
    End Function

    Private Function Problem(token As String, barcode As String, row As String()) As String
        If Not IsToken(token) Then Return "Invalid authentication token"
        If row Is Nothing Then Return "Reservation " & barcode & " not found"
        If Departed.ContainsKey(row(0)) Then Return "Reservation " & barcode & " is checked out"
        Return Nothing
    End Function
End Class

Namespace Reservations
    <DataContract([Namespace]:=GetReservationDetailsRequest.Contracts)>
    Public Class GetReservationDetailsRequest
        Inherits Sts.SecuredRequest
        Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"
        <DataMember> Public Property Barcode As String
        <DataMember> Public Property PropertyId As Integer?
    End Class

    <DataContract([Namespace]:=GetReservationDetailsRequest.Contracts)>
    Public Class GetReservationDetailsResponse
        Inherits Sts.BaseResponse
        <DataMember> Public Property Reservation As ReservationContract
    End Class

    <DataContract([Namespace]:=GetReservationDetailsRequest.Contracts)>
    Public Class ReservationContract
        <DataMember> Public Property AllowInOutPrivileges As Boolean
        <DataMember> Public Property ArrivalDateTime As Date?
        <DataMember> Public Property BarCode As String
        <DataMember> Public Property CustomerFirstName As String
        <DataMember> Public Property CustomerLastName As String
        <DataMember> Public Property GroupName As String
        <DataMember> Public Property License As String
        <DataMember> Public Property PrePaidAmount As Decimal
        <DataMember> Public Property ReservationNumber As String
        <DataMember> Public Property ReturnDate As Date?
        <DataMember> Public Property ServiceVendorId As Integer?
    End Class

    <DataContract([Namespace]:=GetReservationDetailsRequest.Contracts)>
    Public Class PropertyCheckOutRequest
        Inherits Sts.SecuredRequest
        <DataMember> Public Property Barcode As String
        <DataMember> Public Property DepartureDateTime As Date
        <DataMember> Public Property PropertyId As Integer?
    End Class

    <DataContract([Namespace]:=GetReservationDetailsRequest.Contracts)>
    Public Class PropertyCheckOutResponse
        Inherits Sts.BaseResponse
    End Class
End Namespace
