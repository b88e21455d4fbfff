' Stand-in for the CME2 card gateway (ASMX binding CME2_GenericSoap, http://VALRALIN/CME2/Generic/1.0/Generic.wsdl,
' document/literal bare, at CME2/Generic.asmx): CCCharge only, the call ElriRia makes. A payment service, so plain:
' ResponseCode 1 for a card (AccountNumber or track 2) that fails the Luhn check, 2 for an amount that is not above 0,
' else 0 with an authorization code.
<WebService(Namespace:="http://VALRALIN/CME2/Generic/1.0/Generic.wsdl")>
<WebServiceBinding(Name:="CME2_GenericSoap", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/Generic.wsdl")>
Public Class CME2Generic
    Inherits WebService

    Const Types As String = "http://VALRALIN/CME2/Generic/1.0/GenericTypes"

    <WebMethod, SoapDocumentMethod("http://VALRALIN/CME2/Generic/1.0/Generic.wsdl/CCCharge", ParameterStyle:=SoapParameterStyle.Bare)>
    Public Function CCCharge(<XmlElement("CCCharge", [Namespace]:=Types)> request As CCChargeType) As <XmlElement("CCChargeResponse", [Namespace]:=Types)> CCChargeResponseType
        Dim pan As String = If(String.IsNullOrEmpty(request.Track2Data), request.AccountNumber, Web2PayCards.Track(request.Track2Data)(0))
        Dim response As New CCChargeResponseType
        If Not Luhn(pan) Then
            response.ResponseCode = 1
            response.UserErrorMessage = "Card number invalid"
        ElseIf request.TransactionAmount <= 0 Then
            response.ResponseCode = 2
            response.UserErrorMessage = "Invalid amount"
        Else
            response.AuthorizationCode = (NextId() Mod 1000000).ToString("000000")
        End If
        Record("CME2", "CCCharge", request.OutletCode, request.MerchantReferenceNumber, Right(If(pan, ""), 4), request.TransactionAmount, response.ResponseCode, response.AuthorizationCode, response.UserErrorMessage)
        Return response
    End Function
End Class

<XmlType([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>
Public Class CCChargeType
    Public Property OutletCode As String
    Public Property MerchantReferenceNumber As String
    Public Property AccountNumber As String
    Public Property ExpirationDate As String
    Public Property Track2Data As String
    Public Property TransactionAmount As Double
End Class

<XmlType([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>
Public Class CCChargeResponseType
    Public Property ResponseCode As Integer
    Public Property AuthorizationCode As String
    Public Property UserErrorMessage As String
End Class
