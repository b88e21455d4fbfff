' Stand-in for the central request gateway (WCF IRequestServiceGateway, basicHttpBinding): CreateRequestHash,
' GetTicketFee, GarageAccess and SaveExternalRequest only. Each call needs a token of the user directory.
' - CreateRequestHash makes a hash of the property, ticket and phone and keeps what it stands for.
' - GarageAccess lets a ticket in (DirectionIn) when it is not in the garage and out when it is; with Commit the move
'   is kept, with the time it came in. MessageCode 0 grants access; BriefErrorMessage says why not.
' - GetTicketFee prices a ticket that came in through GarageAccess, up to DateTimeStamp (when CalculateToPaidDateTime)
'   or now: HourlyRate a started hour, at least one, plus TaxRate.
' - SaveExternalRequest keeps a request for a ticket and answers its number in MessageCode.
<ServiceContract(Name:="IRequestServiceGateway", [Namespace]:="http://tempuri.org/")>
Public Interface IRequestServiceGateway
    <OperationContract(Action:="http://tempuri.org/IRequestServiceGateway/GetTicketFee", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetTicketFeeResponse")>
    Function GetTicketFee(request As Gateway.GetTicketFeeRequest) As Gateway.GetTicketFeeResponse

    <OperationContract(Action:="http://tempuri.org/IRequestServiceGateway/GarageAccess", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GarageAccessResponse")>
    Function GarageAccess(request As Gateway.GarageAccessRequest) As Gateway.GarageAccessResponse

    <OperationContract(Action:="http://tempuri.org/IRequestServiceGateway/SaveExternalRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SaveExternalRequestResponse")>
    Function SaveExternalRequest(request As Gateway.SaveExternalRequestRequest) As Gateway.SaveExternalRequestResponse

    <OperationContract(Action:="http://tempuri.org/IRequestServiceGateway/CreateRequestHash", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateRequestHashResponse")>
    Function CreateRequestHash(request As Gateway.CreateRequestHashRequest) As Gateway.CreateRequestHashResponse
End Interface

Public Class RequestService
    Implements IRequestServiceGateway

    Const HourlyRate As Decimal = 5D, TaxRate As Decimal = 0.1D
    ' Hash -> property|ticket|phone; property|ticket -> time in, for the tickets in the garage; requests kept.
    Private Shared ReadOnly Hashes As New ConcurrentDictionary(Of String, String)
    Private Shared ReadOnly InGarage As New ConcurrentDictionary(Of String, Date)
    Private Shared ReadOnly Requests As New ConcurrentQueue(Of Gateway.SaveExternalRequestRequest)

    Public Function CreateRequestHash(request As Gateway.CreateRequestHashRequest) As Gateway.CreateRequestHashResponse Implements IRequestServiceGateway.CreateRequestHash
        Dim response As New Gateway.CreateRequestHashResponse
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(request.TicketNumber) OrElse String.IsNullOrEmpty(request.PhoneNumber) Then
            response.ErrorMessage = "A ticket number and a phone number are required"
        Else
            Dim meaning As String = request.PropertyId & "|" & request.TicketNumber & "|" & request.PhoneNumber
            Using sha = Security.Cryptography.SHA256.Create()
                response.response = New Gateway.RequestHashContract With {.HashValue = BitConverter.ToString(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(meaning))).Replace("-", "").Substring(0, 16)}
            End Using
            Hashes(response.response.HashValue) = meaning
            response.IsSuccess = True
        End If
        Record("RequestService", "CreateRequestHash", request.PropertyId, request.TicketNumber, request.PhoneNumber, request.CurrentPropertyId, request.CurrentTicketNumber, response.response?.HashValue, response.ErrorMessage)
        Return response
    End Function

    Public Function GarageAccess(request As Gateway.GarageAccessRequest) As Gateway.GarageAccessResponse Implements IRequestServiceGateway.GarageAccess
        Dim response As New Gateway.GarageAccessResponse With {.MessageCode = 1}
        Dim key As String = request.PropertyId & "|" & request.TicketNumber
        If Not IsToken(request.AuthenticationToken) Then
            response.BriefErrorMessage = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(request.EmployeeNumber) OrElse String.IsNullOrEmpty(request.TicketNumber) Then
            response.BriefErrorMessage = "An employee number and a ticket number are required"
        ElseIf request.DirectionIn = InGarage.ContainsKey(key) Then
            response.MessageCode = 2
            response.BriefErrorMessage = If(request.DirectionIn, "Ticket " & request.TicketNumber & " is already in the garage", "Ticket " & request.TicketNumber & " is not in the garage")
        Else
            Dim since As Date
            If request.Commit AndAlso request.DirectionIn Then InGarage(key) = Now
            If request.Commit AndAlso Not request.DirectionIn Then InGarage.TryRemove(key, since)
            response.MessageCode = 0
            response.BriefErrorMessage = "Access granted"
            response.IsSuccess = True
        End If
        response.ErrorMessage = response.BriefErrorMessage
        Record("RequestService", "GarageAccess", request.PropertyId, request.TicketNumber, request.EmployeeNumber, request.DeviceId, If(request.DirectionIn, "in", "out"), request.Commit, response.MessageCode, response.BriefErrorMessage)
        Return response
    End Function

    Public Function GetTicketFee(request As Gateway.GetTicketFeeRequest) As Gateway.GetTicketFeeResponse Implements IRequestServiceGateway.GetTicketFee
        Dim response As New Gateway.GetTicketFeeResponse
        Dim since As Date
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf Not InGarage.TryGetValue(request.PropertyId & "|" & request.TicketNumber, since) Then
            response.ErrorMessage = "Ticket " & request.TicketNumber & " not found"
        Else
            Dim until As Date = If(request.CalculateToPaidDateTime = True AndAlso request.DateTimeStamp.HasValue, request.DateTimeStamp.Value.ToLocalTime(), Now)
            Dim hours As Integer = Math.Max(1, CInt(Math.Ceiling((until - since).TotalHours)))
            response.ParkingFee = hours * HourlyRate
            response.TotalTaxes = Math.Round(response.ParkingFee * TaxRate, 2)
            response.TotalFee = response.ParkingFee + response.TotalTaxes
            response.TotalBilled = response.TotalFee
            response.PaidUntil = since.AddHours(hours)
            response.IsSuccess = True
        End If
        Record("RequestService", "GetTicketFee", request.PropertyId, request.TicketNumber, request.DateTimeStamp?.ToString("s"), response.TotalFee, response.ErrorMessage)
        Return response
    End Function

    Public Function SaveExternalRequest(request As Gateway.SaveExternalRequestRequest) As Gateway.SaveExternalRequestResponse Implements IRequestServiceGateway.SaveExternalRequest
        Dim response As New Gateway.SaveExternalRequestResponse
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(request.TicketNumber) Then
            response.ErrorMessage = "A ticket number is required"
        Else
            Requests.Enqueue(request)
            response.MessageCode = Requests.Count
            response.IsSuccess = True
        End If
        Record("RequestService", "SaveExternalRequest", request.PropertyId, request.TicketNumber, request.PhoneNumber, request.Email, request.RequestSchedule.ToString("s"), request.RequestComments, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function
End Class

Namespace Gateway
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts")>
    Public Class SecuredRequest
        Public Const Requests As String = "http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"
        Public Const CvpsRequests As String = "http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"
        <DataMember> Public Property AuthenticationToken As String
    End Class

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts")>
    Public Class BaseResponse
        <DataMember> Public Property BriefErrorMessage As String
        <DataMember> Public Property ErrorMessage As String
        <DataMember> Public Property IsSuccess As Boolean
        <DataMember> Public Property MessageCode As Long
    End Class

    <DataContract([Namespace]:=SecuredRequest.Requests)>
    Public Class CreateRequestHashRequest
        Inherits SecuredRequest
        <DataMember> Public Property CurrentPropertyId As Integer?
        <DataMember> Public Property CurrentTicketNumber As String
        <DataMember> Public Property PhoneNumber As String
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property TicketNumber As String
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class CreateRequestHashResponse
        Inherits BaseResponse
        <DataMember> Public Property response As RequestHashContract
    End Class

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common")>
    Public Class RequestHashContract
        <DataMember> Public Property HashValue As String
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class GarageAccessRequest
        Inherits SecuredRequest
        <DataMember> Public Property Commit As Boolean
        <DataMember> Public Property DeviceId As String
        <DataMember> Public Property DirectionIn As Boolean
        <DataMember> Public Property EmployeeNumber As String
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property TicketNumber As String
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class GarageAccessResponse
        Inherits BaseResponse
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class GetTicketFeeRequest
        Inherits SecuredRequest
        <DataMember> Public Property CalculateToPaidDateTime As Boolean?
        <DataMember> Public Property DateTimeStamp As Date?
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property TicketNumber As String
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class GetTicketFeeResponse
        Inherits BaseResponse
        <DataMember> Public Property PaidUntil As Date
        <DataMember> Public Property ParkingFee As Decimal
        <DataMember> Public Property TotalBilled As Decimal
        <DataMember> Public Property TotalFee As Decimal
        <DataMember> Public Property TotalTaxes As Decimal
    End Class

    <DataContract([Namespace]:=SecuredRequest.Requests)>
    Public Class SaveExternalRequestRequest
        Inherits SecuredRequest
        <DataMember> Public Property Email As String
        <DataMember> Public Property PhoneNumber As String
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property RequestComments As String
        <DataMember> Public Property RequestSchedule As Date
        <DataMember> Public Property TicketNumber As String
    End Class

    <DataContract([Namespace]:=SecuredRequest.CvpsRequests)>
    Public Class SaveExternalRequestResponse
        Inherits BaseResponse
    End Class
End Namespace
