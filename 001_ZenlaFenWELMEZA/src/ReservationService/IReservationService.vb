' Declares the contract for calling a remote reservation service through eleven request-reply
' operations. Each operation takes one request message object and returns one response object. The
' service dispatches on the Action strings, so the interface, the message classes and the endpoint
' configuration must change together.
Option Strict Off
Option Explicit On

Imports System.ServiceModel

Namespace ReservationService
    
    ''' <summary>
    ''' An endpoint's contract setting in configuration must give this ConfigurationName to bind to
    ''' the interface; renaming the .NET namespace or interface leaves that name unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ReservationService.IReservationService")>  _
    Public Interface IReservationService
        
        ''' <summary>
        ''' IsOneWay is not set, so each operation is request-reply and the caller waits for the
        ''' message matching ReplyAction.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/GetReservationsForCustomer", ReplyAction:="http://tempuri.org/IReservationService/GetReservationsForCustomerResponse")>  _
        Function GetReservationsForCustomer(ByVal request As GetReservationsForCustomerRequest) As GetReservationsForCustomerResponse
        
        ''' <summary>
        ''' All arguments travel inside the request and response classes, so new fields go into
        ''' those classes, not into the method signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/GetReservationDetails", ReplyAction:="http://tempuri.org/IReservationService/GetReservationDetailsResponse")>  _
        Function GetReservationDetails(ByVal request As GetReservationDetailsRequest) As GetReservationDetailsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/ReservationCheckIn", ReplyAction:="http://tempuri.org/IReservationService/ReservationCheckInResponse")>  _
        Function ReservationCheckIn(ByVal request As ReservationCheckInRequest) As ReservationCheckInResponse
        
        ''' <summary>
        ''' The Action string spells ReservationCheckout with a lower-case o while the message types
        ''' use CheckOut; the service matches on the string, not on the type names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/ReservationCheckout", ReplyAction:="http://tempuri.org/IReservationService/ReservationCheckoutResponse")>  _
        Function ReservationCheckout(ByVal request As ReservationCheckOutRequest) As ReservationCheckOutResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/ReservationCheckInOut", ReplyAction:="http://tempuri.org/IReservationService/ReservationCheckInOutResponse")>  _
        Function ReservationCheckInOut(ByVal request As ReservationCheckInOutRequest) As ReservationCheckInOutResponse
        
        ''' <summary>
        ''' The operation is named GetRateRequest on the wire but takes RateRequestRequest, so
        ''' searching by operation name will not find the message class.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/GetRateRequest", ReplyAction:="http://tempuri.org/IReservationService/GetRateRequestResponse")>  _
        Function GetRateRequest(ByVal request As RateRequestRequest) As RateRequestResponse
        
        ''' <summary>
        ''' Property check-in and check-out mirror the reservation pair but use their own message
        ''' types, so a reservation request cannot be passed here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/PropertyCheckIn", ReplyAction:="http://tempuri.org/IReservationService/PropertyCheckInResponse")>  _
        Function PropertyCheckIn(ByVal request As PropertyCheckInRequest) As PropertyCheckInResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/PropertyCheckOut", ReplyAction:="http://tempuri.org/IReservationService/PropertyCheckOutResponse")>  _
        Function PropertyCheckOut(ByVal request As PropertyCheckOutRequest) As PropertyCheckOutResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/UpdateReservationDetails", ReplyAction:="http://tempuri.org/IReservationService/UpdateReservationDetailsResponse")>  _
        Function UpdateReservationDetails(ByVal request As UpdateReservationDetailsRequest) As UpdateReservationDetailsResponse
        
        ''' <summary>
        ''' This and GetReservationsForSingleProperty are separate lookups with distinct message
        ''' types and Action strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/GetReservationsForProperty", ReplyAction:="http://tempuri.org/IReservationService/GetReservationsForPropertyResponse")>  _
        Function GetReservationsForProperty(ByVal request As GetReservationsForPropertyRequest) As GetReservationsForPropertyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IReservationService/GetReservationsForSingleProperty", ReplyAction:="http://tempuri.org/IReservationService/GetReservationsForSinglePropertyResponse")>  _
        Function GetReservationsForSingleProperty(ByVal request As GetReservationsForSinglePropertyRequest) As GetReservationsForSinglePropertyResponse
    End Interface
End Namespace
