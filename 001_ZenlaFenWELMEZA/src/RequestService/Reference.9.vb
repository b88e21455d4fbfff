Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace RequestService
    
    '''<summary>
    '''Card type.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CardTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Cont"& _
        "racts.Common")>  _
    Public Enum CardTypeEnum
        
        ''' <summary>
        ''' Member names such as VS are what the serializer writes and must match the service's
        ''' names exactly. No member is 0, so an unassigned field of this type cannot be serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VS = 1
        
        ''' <summary>
        ''' MC has value 2 but is written on the wire as the text MC, so renaming the member changes
        ''' what the service receives even though the number stays the same.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MC = 2
        
        ''' <summary>
        ''' CType(3, CardTypeEnum) yields DC. An integer outside 1 to 7 converts without error at
        ''' that point and fails only when the message is serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DC = 3
        
        ''' <summary>
        ''' Because Option Strict is Off, a plain Integer such as 4 can be assigned straight to a
        ''' CardTypeEnum variable, so the compiler gives no guard on the range.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AX = 4
        
        ''' <summary>
        ''' The values run 1 through 7 with no gaps, so a range check of 1 to 7, or
        ''' [Enum].IsDefined, matches exactly the set of members the serializer accepts.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NS = 5
        
        ''' <summary>
        ''' A member added here must exist under the same name in the service contract. A name
        ''' received from the service that this enum lacks cannot be deserialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SR = 6
        
        ''' <summary>
        ''' NT is the highest value. Renumbering existing members would change what CType returns
        ''' for a given integer, while the name sent on the wire would stay the same.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NT = 7
    End Enum
    
    ''' <summary>
    ''' The Name string, not the VB identifier, is matched against the service schema, so its
    ''' spelling must stay as the service publishes it. The namespace pieces must also concatenate
    ''' to the exact published namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContarctParkerFilterTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX."& _
        "Web.Services.Contracts.Common")>  _
    Public Enum ContarctParkerFilterTypeEnum
        
        ''' <summary>
        ''' This member, value 1, is unrelated to the Name argument of the DataContractAttribute
        ''' above. It is written on the wire as the text Name.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Name = 1
        
        ''' <summary>
        ''' CType(2, ContarctParkerFilterTypeEnum) returns Credential. Any integer other than 0 to 3
        ''' gives a value the serializer rejects.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Credential = 2
        
        ''' <summary>
        ''' License is the highest value. Because None is declared after it, [Enum].GetValues
        ''' returns None first, since that method sorts members by value, not by declaration order.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        License = 3
        
        ''' <summary>
        ''' Unlike most enums here this one defines 0, so an unassigned field defaults to None and
        ''' still serializes. Declaration order has no effect on the values.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        None = 0
    End Enum
    
    ''' <summary>
    ''' No Task-returning variants are declared, so each call blocks the calling thread until the
    ''' reply arrives or the binding's send timeout expires, and service faults surface as
    ''' exceptions thrown from the call. ConfigurationName must match the endpoint's contract name
    ''' in configuration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="RequestService.IRequestServiceGateway")>  _
    Public Interface IRequestServiceGateway
        
        ''' <summary>
        ''' The Action URI, not the method name, identifies the operation to the service;
        ''' ReplyAction is the same URI with Response appended. Each operation takes one request
        ''' object and returns one response object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SingleRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SingleRequestResponse")>  _
        Function SingleRequest(ByVal request As SingleRequestRequest) As SingleRequestResponse
        
        ''' <summary>
        ''' A single operation covers both create and update. This interface has no separate create
        ''' call and no separate update call for mobile keys.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreateOrUpdateMobileKey", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateOrUpdateMobileKeyResponse")>  _
        Function CreateOrUpdateMobileKey(ByVal request As CreateOrUpdateMobileKeyRequest) As CreateOrUpdateMobileKeyResponse
        
        ''' <summary>
        ''' FutureSingleRequest has its own Action and message types, so it is dispatched apart from
        ''' SingleRequest even if the two payloads look alike.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/FutureSingleRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/FutureSingleRequestResponse")>  _
        Function FutureSingleRequest(ByVal request As FutureSingleRequestRequest) As FutureSingleRequestResponse
        
        ''' <summary>
        ''' CancelRequest is its own round trip. Nothing in this interface ties it to an earlier
        ''' SingleRequest or FutureSingleRequest call, so any identifier linking them has to travel
        ''' inside the message objects.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CancelRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CancelRequestResponse")>  _
        Function CancelRequest(ByVal request As CancelRequestRequest) As CancelRequestResponse
        
        ''' <summary>
        ''' The Action and ReplyAction strings must match the service's exactly, character for
        ''' character. If one character differs, the service rejects the call as an unknown action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetTicketFee", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetTicketFeeResponse")>  _
        Function GetTicketFee(ByVal request As GetTicketFeeRequest) As GetTicketFeeResponse
        
        ''' <summary>
        ''' The Action string is a literal. Renaming this interface or this method in code leaves it
        ''' unchanged, including the IRequestServiceGateway segment that precedes the operation
        ''' name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/PostTicketToHotel", ReplyAction:="http://tempuri.org/IRequestServiceGateway/PostTicketToHotelResponse")>  _
        Function PostTicketToHotel(ByVal request As PostTicketToHotelRequest) As PostTicketToHotelResponse
        
        ''' <summary>
        ''' No operation here sets Name in OperationContractAttribute. Adding an overload with the
        ''' same method name would therefore give two operations the same name, which the contract
        ''' cannot hold.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ReservationCheckin", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ReservationCheckinResponse")>  _
        Function ReservationCheckin(ByVal request As ReservationCheckinRequest) As ReservationCheckinResponse
        
        ''' <summary>
        ''' ValidateTicket and IsTicketInProperty are independent calls. The interface does not
        ''' require either one before the other, so any order between them lives in the calling
        ''' code.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ValidateTicket", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ValidateTicketResponse")>  _
        Function ValidateTicket(ByVal request As ValidateTicketRequest) As ValidateTicketResponse
        
        ''' <summary>
        ''' The answer comes back inside IsTicketInPropertyResponse, not as a Boolean. A service
        ''' fault arrives as an exception, not as a negative answer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/IsTicketInProperty", ReplyAction:="http://tempuri.org/IRequestServiceGateway/IsTicketInPropertyResponse")>  _
        Function IsTicketInProperty(ByVal request As IsTicketInPropertyRequest) As IsTicketInPropertyResponse
        
        ''' <summary>
        ''' ProcessPayment and ProcessPaymentAndRequest have separate Actions and separate request
        ''' types. Moving from one to the other means building a different request object, not
        ''' setting a flag.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ProcessPayment", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ProcessPaymentResponse")>  _
        Function ProcessPayment(ByVal request As ProcessPaymentRequest) As ProcessPaymentResponse
        
        ''' <summary>
        ''' The call blocks until the reply arrives or the timeout expires. On a timeout the caller
        ''' receives an exception and no response object, so this interface alone cannot show
        ''' whether the service acted.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ProcessPaymentAndRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ProcessPaymentAndRequestResponse")>  _
        Function ProcessPaymentAndRequest(ByVal request As ProcessPaymentAndRequestRequest) As ProcessPaymentAndRequestResponse
        
        ''' <summary>
        ''' GarageAccess takes GarageAccessRequest and SelfGarageAccess takes
        ''' SelfGarageAccessRequest. One request object therefore cannot be passed to both
        ''' operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GarageAccess", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GarageAccessResponse")>  _
        Function GarageAccess(ByVal request As GarageAccessRequest) As GarageAccessResponse
        
        ''' <summary>
        ''' The pattern is operation name plus Request, and operation name plus Response. It holds
        ''' for every operation except three: GetMonthlyParkerVisits, GetDevices and
        ''' GetSharedAccount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetTicketPaymentDateTime", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetTicketPaymentDateTimeResponse")>  _
        Function GetTicketPaymentDateTime(ByVal request As GetTicketPaymentDateTimeRequest) As GetTicketPaymentDateTimeResponse
        
        ''' <summary>
        ''' IsOneWay is not set on any operation, so each one is request-reply. The caller waits for
        ''' PairTicketsResponse even when it needs nothing from the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/PairTickets", ReplyAction:="http://tempuri.org/IRequestServiceGateway/PairTicketsResponse")>  _
        Function PairTickets(ByVal request As PairTicketsRequest) As PairTicketsResponse
        
        ''' <summary>
        ''' GetVehicleStatus and GetVehicleInfo differ here only in their Actions and message types.
        ''' Choose between them by the response members you need.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetVehicleStatus", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetVehicleStatusResponse")>  _
        Function GetVehicleStatus(ByVal request As GetVehicleStatusRequest) As GetVehicleStatusResponse
        
        ''' <summary>
        ''' ConfigurationName on the interface binds all of these operations to one endpoint entry.
        ''' They therefore share its address, its binding and its timeouts.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetVehicleInfo", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetVehicleInfoResponse")>  _
        Function GetVehicleInfo(ByVal request As GetVehicleInfoRequest) As GetVehicleInfoResponse
        
        ''' <summary>
        ''' No timeout is declared per operation. A slow GetPropertyStatistics call runs against the
        ''' same binding send timeout as every other call on the endpoint.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetPropertyStatistics", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetPropertyStatisticsResponse")>  _
        Function GetPropertyStatistics(ByVal request As GetPropertyStatisticsRequest) As GetPropertyStatisticsResponse
        
        ''' <summary>
        ''' GetTicketInfo, GetTicketFee, GetTicketRating and GetTicketPaymentDateTime are four
        ''' separate operations. Gathering all four costs four blocking round trips.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetTicketInfo", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetTicketInfoResponse")>  _
        Function GetTicketInfo(ByVal request As GetTicketInfoRequest) As GetTicketInfoResponse
        
        ''' <summary>
        ''' SelfGarageAccess has an Action distinct from GarageAccess, so the service can dispatch
        ''' the two differently even for the same ticket.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SelfGarageAccess", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SelfGarageAccessResponse")>  _
        Function SelfGarageAccess(ByVal request As SelfGarageAccessRequest) As SelfGarageAccessResponse
        
        ''' <summary>
        ''' CreateExternalValidation, GetValidations and AssignValidation each have their own
        ''' message types. Nothing in the interface sets an order among them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreateExternalValidation", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateExternalValidationResponse")>  _
        Function CreateExternalValidation(ByVal request As CreateExternalValidationRequest) As CreateExternalValidationResponse
        
        ''' <summary>
        ''' GetTicketRating reads and SetTicketRating writes. They are independent calls, and
        ''' nothing here makes a get followed by a set atomic.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetTicketRating", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetTicketRatingResponse")>  _
        Function GetTicketRating(ByVal request As GetTicketRatingRequest) As GetTicketRatingResponse
        
        ''' <summary>
        ''' SetTicketRating is a write, yet it still returns SetTicketRatingResponse. The call does
        ''' not return until that reply arrives.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SetTicketRating", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SetTicketRatingResponse")>  _
        Function SetTicketRating(ByVal request As SetTicketRatingRequest) As SetTicketRatingResponse
        
        ''' <summary>
        ''' SaveExternalRequest, SaveDriverInfo and SaveMonthlyParker each return a typed response
        ''' object rather than nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SaveExternalRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SaveExternalRequestResponse")>  _
        Function SaveExternalRequest(ByVal request As SaveExternalRequestRequest) As SaveExternalRequestResponse
        
        ''' <summary>
        ''' GetVehicleMakes and GetVehicleModels are separate operations. Any link between a make
        ''' and its models has to be carried in GetVehicleModelsRequest, not in this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetVehicleMakes", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetVehicleMakesResponse")>  _
        Function GetVehicleMakes(ByVal request As GetVehicleMakesRequest) As GetVehicleMakesResponse
        
        ''' <summary>
        ''' GetPropertySetting and SetPropertySetting use different request types. A value read here
        ''' cannot be sent back as it is; the caller must copy it into a SetPropertySettingRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetPropertySetting", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetPropertySettingResponse")>  _
        Function GetPropertySetting(ByVal request As GetPropertySettingRequest) As GetPropertySettingResponse
        
        ''' <summary>
        ''' Rates are read here and changed through two other operations, ChangeRate and
        ''' SetDefaultRate. Each of the three has its own request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetRates", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetRatesResponse")>  _
        Function GetRates(ByVal request As GetRatesRequest) As GetRatesResponse
        
        ''' <summary>
        ''' The signature has no paging or filter parameters. Any narrowing of the discount list has
        ''' to be expressed inside GetDiscountsRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetDiscounts", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetDiscountsResponse")>  _
        Function GetDiscounts(ByVal request As GetDiscountsRequest) As GetDiscountsResponse
        
        ''' <summary>
        ''' GetRoomVehicles has an Action distinct from GetVehicleInfo and GetVehicleStatus.
        ''' Changing either of those operations leaves this one unaffected.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetRoomVehicles", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetRoomVehiclesResponse")>  _
        Function GetRoomVehicles(ByVal request As GetRoomVehiclesRequest) As GetRoomVehiclesResponse
        
        ''' <summary>
        ''' No shared type links CreateRequestHash to ResolveRequestHash. To use them together, the
        ''' caller copies the needed value from CreateRequestHashResponse into a
        ''' ResolveRequestHashRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreateRequestHash", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateRequestHashResponse")>  _
        Function CreateRequestHash(ByVal request As CreateRequestHashRequest) As CreateRequestHashResponse
        
        ''' <summary>
        ''' This interface keeps no client state between calls. Resolving depends only on what the
        ''' caller sends and on what the service retained from an earlier CreateRequestHash.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ResolveRequestHash", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ResolveRequestHashResponse")>  _
        Function ResolveRequestHash(ByVal request As ResolveRequestHashRequest) As ResolveRequestHashResponse
        
        ''' <summary>
        ''' GetValidations returns GetValidationsResponse. AssignValidation needs its own request
        ''' object, built from whatever the caller selects out of that response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetValidations", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetValidationsResponse")>  _
        Function GetValidations(ByVal request As GetValidationsRequest) As GetValidationsResponse
        
        ''' <summary>
        ''' A service fault raised here arrives as a FaultException, while transport failures arrive
        ''' as CommunicationException or TimeoutException. Catching them separately tells a rejected
        ''' assignment apart from a lost connection.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/AssignValidation", ReplyAction:="http://tempuri.org/IRequestServiceGateway/AssignValidationResponse")>  _
        Function AssignValidation(ByVal request As AssignValidationRequest) As AssignValidationResponse
        
        ''' <summary>
        ''' No operation here declares a FaultContract. Service faults therefore reach the caller as
        ''' an untyped FaultException, not as FaultException(Of T) with a detail type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SaveDriverInfo", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SaveDriverInfoResponse")>  _
        Function SaveDriverInfo(ByVal request As SaveDriverInfoRequest) As SaveDriverInfoResponse
        
        ''' <summary>
        ''' GetEmployees and GetEmployeeTypes are separate lookups. Resolving a type for each
        ''' employee costs a second round trip unless GetEmployeesResponse already carries it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetEmployees", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetEmployeesResponse")>  _
        Function GetEmployees(ByVal request As GetEmployeesRequest) As GetEmployeesResponse
        
        ''' <summary>
        ''' GetGuestTypes is a call to the service, unlike SystemGuestTypeEnum below, whose three
        ''' values are fixed at compile time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetGuestTypes", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetGuestTypesResponse")>  _
        Function GetGuestTypes(ByVal request As GetGuestTypesRequest) As GetGuestTypesResponse
        
        ''' <summary>
        ''' List lookups such as GetShiftNumbers, GetAreas, GetEventTypes and GetCompanies each
        ''' block for their own round trip. Calling them one after another adds their latencies
        ''' together.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetShiftNumbers", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetShiftNumbersResponse")>  _
        Function GetShiftNumbers(ByVal request As GetShiftNumbersRequest) As GetShiftNumbersResponse
        
        ''' <summary>
        ''' GetAreas and GetLocations are different operations with different message types. Neither
        ''' accepts the other's request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetAreas", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetAreasResponse")>  _
        Function GetAreas(ByVal request As GetAreasRequest) As GetAreasResponse
        
        ''' <summary>
        ''' An operation added here needs the same Action on the service. If the service lacks it,
        ''' the fault appears only when the operation is called, not when the channel opens.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetEventTypes", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetEventTypesResponse")>  _
        Function GetEventTypes(ByVal request As GetEventTypesRequest) As GetEventTypesResponse
        
        ''' <summary>
        ''' Each operation is dispatched by its own Action string. Removing or changing one here
        ''' does not affect how the others are routed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetCompanies", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetCompaniesResponse")>  _
        Function GetCompanies(ByVal request As GetCompaniesRequest) As GetCompaniesResponse
        
        ''' <summary>
        ''' ChangeRate and SetDefaultRate each carry their own request type. Which rate is affected
        ''' is decided by what the caller places in that request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ChangeRate", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ChangeRateResponse")>  _
        Function ChangeRate(ByVal request As ChangeRateRequest) As ChangeRateResponse
        
        ''' <summary>
        ''' No SessionMode is set on this contract. The monthly-parker calls (ResetMonthlyStatus,
        ''' AddMonthlyActivity, GetMonthlyParkers, SaveMonthlyParker, GetMonthlyParker,
        ''' RemoveMonthlyParker) share no client-side state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ResetMonthlyStatus", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ResetMonthlyStatusResponse")>  _
        Function ResetMonthlyStatus(ByVal request As ResetMonthlyStatusRequest) As ResetMonthlyStatusResponse
        
        ''' <summary>
        ''' GetLocations returns its list wrapped in GetLocationsResponse. The caller must unwrap
        ''' that object to reach the list.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetLocations", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetLocationsResponse")>  _
        Function GetLocations(ByVal request As GetLocationsRequest) As GetLocationsResponse
        
        ''' <summary>
        ''' CreateTicket and UpdateTicket are separate operations. An update is sent as an
        ''' UpdateTicketRequest, not by resending a CreateTicketRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreateTicket", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateTicketResponse")>  _
        Function CreateTicket(ByVal request As CreateTicketRequest) As CreateTicketResponse
        
        ''' <summary>
        ''' Nothing in this declaration tells the caller whether repeating AddMonthlyActivity after
        ''' a timeout is harmless.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/AddMonthlyActivity", ReplyAction:="http://tempuri.org/IRequestServiceGateway/AddMonthlyActivityResponse")>  _
        Function AddMonthlyActivity(ByVal request As AddMonthlyActivityRequest) As AddMonthlyActivityResponse
        
        ''' <summary>
        ''' GetMonthlyParkers and GetMonthlyParker differ by one letter. Their request types differ
        ''' as well, so passing the wrong request object is caught at compile time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParkers", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParkersResponse")>  _
        Function GetMonthlyParkers(ByVal request As GetMonthlyParkersRequest) As GetMonthlyParkersResponse
        
        ''' <summary>
        ''' SaveMonthlyParker and RemoveMonthlyParker take different request types and return
        ''' different response types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SaveMonthlyParker", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SaveMonthlyParkerResponse")>  _
        Function SaveMonthlyParker(ByVal request As SaveMonthlyParkerRequest) As SaveMonthlyParkerResponse
        
        ''' <summary>
        ''' GetVehicleModels follows the usual naming pattern for its message types.
        ''' GetVehicleModelsRequest is the only way this signature can narrow the list of models.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetVehicleModels", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetVehicleModelsResponse")>  _
        Function GetVehicleModels(ByVal request As GetVehicleModelsRequest) As GetVehicleModelsResponse
        
        ''' <summary>
        ''' GetMonthlyParker returns GetMonthlyParkerResponse. Visits come from the separate
        ''' GetMonthlyParkerVisits call below, which needs a second round trip.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParker", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParkerResponse")>  _
        Function GetMonthlyParker(ByVal request As GetMonthlyParkerRequest) As GetMonthlyParkerResponse
        
        ''' <summary>
        ''' The Action is GetMonthlyParkerVisits, but the message types use the singular
        ''' GetMonthlyParkerVisitRequest and GetMonthlyParkerVisitResponse; look them up by these
        ''' names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParkerVisits", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetMonthlyParkerVisitsResponse")>  _
        Function GetMonthlyParkerVisits(ByVal request As GetMonthlyParkerVisitRequest) As GetMonthlyParkerVisitResponse
        
        ''' <summary>
        ''' GetPayments is separate from ProcessPayment and ProcessPaymentAndRequest. Its message
        ''' types share no type with theirs in this interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetPayments", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetPaymentsResponse")>  _
        Function GetPayments(ByVal request As GetPaymentsRequest) As GetPaymentsResponse
        
        ''' <summary>
        ''' SetPropertySetting is the write half of GetPropertySetting. The two are separate round
        ''' trips with nothing here making them atomic.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SetPropertySetting", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SetPropertySettingResponse")>  _
        Function SetPropertySetting(ByVal request As SetPropertySettingRequest) As SetPropertySettingResponse
        
        ''' <summary>
        ''' GetAccessTimeZones is a lookup over its own message types and has no link in this
        ''' interface to GarageAccess or SelfGarageAccess.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetAccessTimeZones", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetAccessTimeZonesResponse")>  _
        Function GetAccessTimeZones(ByVal request As GetAccessTimeZonesRequest) As GetAccessTimeZonesResponse
        
        ''' <summary>
        ''' GetVehicleColors sits beside GetVehicleMakes and GetVehicleModels. Each of the three
        ''' vehicle lists costs its own blocking call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetVehicleColors", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetVehicleColorsResponse")>  _
        Function GetVehicleColors(ByVal request As GetVehicleColorsRequest) As GetVehicleColorsResponse
        
        ''' <summary>
        ''' GetStates returns GetStatesResponse. Like the other lookups, its result is fetched again
        ''' on every call, because this interface caches nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetStates", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetStatesResponse")>  _
        Function GetStates(ByVal request As GetStatesRequest) As GetStatesResponse
        
        ''' <summary>
        ''' SetDefaultRate and ChangeRate are distinct Actions. Sending one operation's request type
        ''' to the other does not compile.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/SetDefaultRate", ReplyAction:="http://tempuri.org/IRequestServiceGateway/SetDefaultRateResponse")>  _
        Function SetDefaultRate(ByVal request As SetDefaultRateRequest) As SetDefaultRateResponse
        
        ''' <summary>
        ''' GetEmployeeTypes complements GetEmployees. Callers matching employees to types need both
        ''' responses.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetEmployeeTypes", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetEmployeeTypesResponse")>  _
        Function GetEmployeeTypes(ByVal request As GetEmployeeTypesRequest) As GetEmployeeTypesResponse
        
        ''' <summary>
        ''' RemoveMonthlyParker returns a typed response rather than nothing, so the caller waits
        ''' for the service's reply before continuing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/RemoveMonthlyParker", ReplyAction:="http://tempuri.org/IRequestServiceGateway/RemoveMonthlyParkerResponse")>  _
        Function RemoveMonthlyParker(ByVal request As RemoveMonthlyParkerRequest) As RemoveMonthlyParkerResponse
        
        ''' <summary>
        ''' The operation name already ends in Request, so the pattern applied mechanically gives
        ''' CreatePickupRequestRequest and CreatePickupRequestResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreatePickupRequest", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreatePickupRequestResponse")>  _
        Function CreatePickupRequest(ByVal request As CreatePickupRequestRequest) As CreatePickupRequestResponse
        
        ''' <summary>
        ''' GetGateVendTypes follows the standard Request and Response naming and, like every
        ''' operation here, returns its result only through the response object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetGateVendTypes", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetGateVendTypesResponse")>  _
        Function GetGateVendTypes(ByVal request As GetGateVendTypesRequest) As GetGateVendTypesResponse
        
        ''' <summary>
        ''' UpdateTicket is independent of CreateTicket, ReparkTicket and CleanupTicket at this
        ''' layer. Any required order among them is enforced by the service or by the callers, not
        ''' here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/UpdateTicket", ReplyAction:="http://tempuri.org/IRequestServiceGateway/UpdateTicketResponse")>  _
        Function UpdateTicket(ByVal request As UpdateTicketRequest) As UpdateTicketResponse
        
        ''' <summary>
        ''' GetMonitor follows the standard naming pattern. Its Action ends in
        ''' IRequestServiceGateway/GetMonitor and its ReplyAction in GetMonitorResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetMonitor", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetMonitorResponse")>  _
        Function GetMonitor(ByVal request As GetMonitorRequest) As GetMonitorResponse
        
        ''' <summary>
        ''' CleanupTicket, like every call here, throws on a fault or a timeout instead of returning
        ''' an empty response, so callers should wrap it in their own error handling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CleanupTicket", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CleanupTicketResponse")>  _
        Function CleanupTicket(ByVal request As CleanupTicketRequest) As CleanupTicketResponse
        
        ''' <summary>
        ''' ReparkTicket has its own Action and message types. It shares no request object with
        ''' UpdateTicket.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/ReparkTicket", ReplyAction:="http://tempuri.org/IRequestServiceGateway/ReparkTicketResponse")>  _
        Function ReparkTicket(ByVal request As ReparkTicketRequest) As ReparkTicketResponse
        
        ''' <summary>
        ''' CreateUser and GetUsers are separate calls. A user created here appears in GetUsers only
        ''' by the service's own handling, since no client cache is involved.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/CreateUser", ReplyAction:="http://tempuri.org/IRequestServiceGateway/CreateUserResponse")>  _
        Function CreateUser(ByVal request As CreateUserRequest) As CreateUserResponse
        
        ''' <summary>
        ''' GetUsers and GetUsersByTenant take different request types. Narrowing by tenant means
        ''' calling the other operation, not changing a field here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetUsers", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetUsersResponse")>  _
        Function GetUsers(ByVal request As GetUsersRequest) As GetUsersResponse
        
        ''' <summary>
        ''' The message types here do not follow the operation-name pattern used elsewhere:
        ''' GetDevices takes DeviceRequest and returns DeviceResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetDevices", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetDevicesResponse")>  _
        Function GetDevices(ByVal request As DeviceRequest) As DeviceResponse
        
        ''' <summary>
        ''' GetUsersByTenant follows the standard pattern, unlike GetDevices just above it and
        ''' GetSharedAccount just below it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetUsersByTenant", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetUsersByTenantResponse")>  _
        Function GetUsersByTenant(ByVal request As GetUsersByTenantRequest) As GetUsersByTenantResponse
        
        ''' <summary>
        ''' The request type is singular, SharedAccountRequest, and the response type plural,
        ''' SharedAccountsResponse; neither matches the operation name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IRequestServiceGateway/GetSharedAccount", ReplyAction:="http://tempuri.org/IRequestServiceGateway/GetSharedAccountResponse")>  _
        Function GetSharedAccount(ByVal request As SharedAccountRequest) As SharedAccountsResponse
        
    End Interface
    
    '''<summary>
    '''Type of exception.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MonthlyExceptionTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.We"& _
        "b.Services.Contracts.Common")>  _
    Public Enum MonthlyExceptionTypeEnum
        
        ''' <summary>
        ''' No member is 0, so an unset value cannot be serialized. Member names are the wire
        ''' values.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AlreadyIn = 1
        
        ''' <summary>
        ''' AlreadyOut has value 2 and is written on the wire as the text AlreadyOut.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AlreadyOut = 2
        
        ''' <summary>
        ''' BadRead is 3. CType(3, MonthlyExceptionTypeEnum) returns it.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        BadRead = 3
        
        ''' <summary>
        ''' Expired is the highest value. CType(5, MonthlyExceptionTypeEnum) compiles, and with
        ''' Option Strict Off so does assigning a bare 5, but the value fails only when serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Expired = 4
    End Enum
    
    ''' <summary>
    ''' Numbering starts at 1 and does not line up with ResultValueType: ParameterType.String is 4
    ''' but ResultValueType.String is 0. Map between the two by name, never by casting;
    ''' CType(ParameterType.Decimal, ResultValueType) gives Int (3), and DateTime (5) has no
    ''' counterpart at all.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ParameterType", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services."& _
        "Contracts.Common")>  _
    Public Enum ParameterType
        
        '''<summary>
        '''Represents a value whose type is integer.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Integer] = 1
        
        '''<summary>
        '''Represents a value whose type is long integer.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Long] = 2
        
        '''<summary>
        '''Represents a value whose type is decimal.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Decimal] = 3
        
        '''<summary>
        '''Represents a string value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [String] = 4
        
        '''<summary>
        '''Represents a value whose type is DateTime.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DateTime = 5
        
        '''<summary>
        '''Represents a value whose type is bool.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Boolean] = 6
        
        '''<summary>
        '''Used to represent a list of name value pairs
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Tuple = 7
    End Enum
    
    ''' <summary>
    ''' Not a flags enum. The value 3 is skipped and CashAndCredit is 4, not Cash Or Credit (1 Or 2
    ''' = 3, which is undefined). Combining members with Or produces values the serializer rejects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PaymentMethodEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Servi"& _
        "ces.Contracts.Common")>  _
    Public Enum PaymentMethodEnum
        
        ''' <summary>
        ''' Cash is 1. Because Option Strict is Off, assigning the integer 3 to a PaymentMethodEnum
        ''' compiles, and the error appears only at serialization.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Cash = 1
        
        ''' <summary>
        ''' Credit is 2. Credit Or Credit is still 2, so Or cannot produce the separate
        ''' CreditAndCredit member.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Credit = 2
        
        ''' <summary>
        ''' Cash Or CashAndCredit is 1 Or 4, which gives 5, a defined member (CreditAndCredit). Such
        ''' a mistake therefore serializes silently as a different method.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CashAndCredit = 4
        
        ''' <summary>
        ''' CreditAndCredit is 5, not a combination of Credit with itself. It has to be chosen
        ''' explicitly.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreditAndCredit = 5
        
        ''' <summary>
        ''' RoomCharge is 6, which equals Credit Or CashAndCredit (2 Or 4). Combining those two
        ''' silently sends RoomCharge.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        RoomCharge = 6
        
        ''' <summary>
        ''' PlayerCard is 7, the result of Cash Or Credit Or CashAndCredit. This is another way Or
        ''' can yield an unintended but valid member.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        PlayerCard = 7
        
        ''' <summary>
        ''' MobilePayment is 8. Cash Or MobilePayment gives 9, which is EFTPOS.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MobilePayment = 8
        
        ''' <summary>
        ''' EFTPOS is 9 and is written on the wire as the text EFTPOS, matching the member's
        ''' capitalisation.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        EFTPOS = 9
        
        ''' <summary>
        ''' Comp is the highest value. Nine members cover 1 to 10 with only 3 missing, so a check of
        ''' 1 to 10 alone would wrongly admit 3.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Comp = 10
    End Enum
    
    ''' <summary>
    ''' No member is 0, so a ReportTypeEnum must be set before sending.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReportTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Servic"& _
        "es.Contracts.Common")>  _
    Public Enum ReportTypeEnum
        
        ''' <summary>
        ''' The first member has value 1. CType(1, ReportTypeEnum) returns it, and the serializer
        ''' writes its member name, not the number.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        BramevexReport = 1
        
        ''' <summary>
        ''' ApiReport is 2. With Option Strict Off, an Integer 2 assigned to a ReportTypeEnum
        ''' variable becomes ApiReport without a cast.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ApiReport = 2
        
        ''' <summary>
        ''' CustomReport is the highest value. Any integer outside 1 to 3 assigned here compiles but
        ''' fails only when serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CustomReport = 3
    End Enum
    
    ''' <summary>
    ''' Starts at 0, so an unset field reads as String and serializes without error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResultValueType", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Servi"& _
        "ces.Contracts.Common")>  _
    Public Enum ResultValueType
        
        '''<summary>
        '''Represents a string value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [String] = 0
        
        '''<summary>
        '''Represents a DateTime value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DateTime = 1
        
        '''<summary>
        '''Represents a Decimal value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Decimal] = 2
        
        '''<summary>
        '''Represents an Integer value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Int = 3
        
        '''<summary>
        '''Represents a Long value.
        '''</summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Long] = 4
    End Enum
    
    ''' <summary>
    ''' Values 1, 2 and 4 look like bit flags, but there is no Flags attribute. HotelGuest Or
    ''' Transient gives 3, which is not a member and fails serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SystemGuestTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Se"& _
        "rvices.Contracts.Common")>  _
    Public Enum SystemGuestTypeEnum
        
        ''' <summary>
        ''' Transient is 1 and is written on the wire as the text Transient.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Transient = 1
        
        ''' <summary>
        ''' HotelGuest is 2. CType(2, SystemGuestTypeEnum) returns it.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        HotelGuest = 2
        
        ''' <summary>
        ''' ContractParker is 4. Combining it with Or gives 5 (with Transient) or 6 (with
        ''' HotelGuest), and neither is a member. It is unrelated to ContarctParkerFilterTypeEnum,
        ''' which has no member with value 4.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ContractParker = 4
    End Enum
    
End Namespace
