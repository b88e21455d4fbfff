' Stand-in for the validation service of the PARCS (WCF IValidationService, basicHttpBinding): CreateOneTimeValidation
' only. With a token of the user directory it makes a one-time validation code for a property (type and group
' letters and a number) and keeps what it is worth and until when; a value not above 0, a percentage above 100 or a
' date already past gets IsSuccess False.
<ServiceContract(Name:="IValidationService", [Namespace]:="http://tempuri.org/")>
Public Interface IValidationService
    <OperationContract(Action:="http://tempuri.org/IValidationService/CreateOneTimeValidation", ReplyAction:="http://tempuri.org/IValidationService/CreateOneTimeValidationResponse")>
    Function CreateOneTimeValidation(request As Validations.CreateOneTimeValidationRequest) As Validations.CreateOneTimeValidationResponse
End Interface

Public Class ValidationService
    Implements IValidationService

    ' Code -> the validation made.
    Private Shared ReadOnly Codes As New ConcurrentDictionary(Of String, Validations.CreateOneTimeValidationRequest)

    Public Function CreateOneTimeValidation(request As Validations.CreateOneTimeValidationRequest) As Validations.CreateOneTimeValidationResponse Implements IValidationService.CreateOneTimeValidation
        Dim response As New Validations.CreateOneTimeValidationResponse
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf request.PropertyId < 1 Then
            response.ErrorMessage = "Unknown property " & request.PropertyId
        ElseIf request.ValidationValue <= 0 OrElse (request.ValidationType = "Percentage" AndAlso request.ValidationValue > 100) Then
            response.ErrorMessage = "Invalid validation value " & request.ValidationValue
        ElseIf request.ValidThruDateTime < Now Then
            response.ErrorMessage = "The validation would have expired"
        Else
            response.ValidationCode = Left(request.ValidationType, 1) & Left(request.ValidationGroup, 1) & NextId().ToString("X6")
            Codes(response.ValidationCode) = request
            response.IsSuccess = True
        End If
        If Not response.IsSuccess Then response.MessageCode = 1
        Record("ValidationService", "CreateOneTimeValidation", request.PropertyId, request.ValidationType, request.ValidationGroup, request.ValidationValue, request.ValidThruDateTime.ToString("s"), response.ValidationCode, response.ErrorMessage)
        Return response
    End Function
End Class

Namespace Validations
    <DataContract([Namespace]:=CreateOneTimeValidationRequest.Contracts)>
    Public Class CreateOneTimeValidationRequest
        Inherits Sts.SecuredRequest
        Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Validations"
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property ServiceCallerId As Integer
        <DataMember> Public Property ValidThruDateTime As Date
        <DataMember> Public Property ValidationGroup As String
        <DataMember> Public Property ValidationType As String
        <DataMember> Public Property ValidationValue As Decimal
    End Class

    <DataContract([Namespace]:=CreateOneTimeValidationRequest.Contracts)>
    Public Class CreateOneTimeValidationResponse
        Inherits Sts.BaseResponse
        <DataMember> Public Property ValidationCode As String
    End Class
End Namespace
