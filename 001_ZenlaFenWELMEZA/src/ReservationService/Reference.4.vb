Namespace ReservationService
    
    ''' <summary>
    ''' Typed proxy for IReservationService. The parameterless constructor takes the client endpoint configured for the contract "ReservationService.IReservationService".
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class ReservationServiceClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.ReservationService.IReservationService)
        Implements ZenlaFen.WELMEZA.ReservationService.IReservationService
        
        ''' <summary>
        ''' Calls ClientBase's parameterless constructor, which reads the endpoint from
        ''' configuration when the object is built, so a missing or ambiguous endpoint entry fails
        ''' here rather than at the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Every operation below forwards the request unchanged to ClientBase.Channel, which opens
        ''' the client on first use; the call blocks until the reply arrives or the binding's send
        ''' timeout runs out.
        ''' </summary>
        Public Function GetReservationsForCustomer(ByVal request As ZenlaFen.WELMEZA.ReservationService.GetReservationsForCustomerRequest) As ZenlaFen.WELMEZA.ReservationService.GetReservationsForCustomerResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.GetReservationsForCustomer
            Return MyBase.Channel.GetReservationsForCustomer(request)
        End Function
        
        ''' <summary>
        ''' Service faults come back as FaultException and transport problems as
        ''' CommunicationException or TimeoutException; after such an error the client is faulted
        ''' and must be aborted and replaced, not reused.
        ''' </summary>
        Public Function GetReservationDetails(ByVal request As ZenlaFen.WELMEZA.ReservationService.GetReservationDetailsRequest) As ZenlaFen.WELMEZA.ReservationService.GetReservationDetailsResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.GetReservationDetails
            Return MyBase.Channel.GetReservationDetails(request)
        End Function
        
        ''' <summary>
        ''' The proxy keeps no per-reservation state between calls, so each request object must be
        ''' complete on its own; nothing from an earlier call is added to it.
        ''' </summary>
        Public Function ReservationCheckIn(ByVal request As ZenlaFen.WELMEZA.ReservationService.ReservationCheckInRequest) As ZenlaFen.WELMEZA.ReservationService.ReservationCheckInResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.ReservationCheckIn
            Return MyBase.Channel.ReservationCheckIn(request)
        End Function
        
        ''' <summary>
        ''' The member is spelled ReservationCheckout while its request and response types use
        ''' CheckOut; the Implements clause binds it to the interface member of the same name, so
        ''' renaming one means renaming the other.
        ''' </summary>
        Public Function ReservationCheckout(ByVal request As ZenlaFen.WELMEZA.ReservationService.ReservationCheckOutRequest) As ZenlaFen.WELMEZA.ReservationService.ReservationCheckOutResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.ReservationCheckout
            Return MyBase.Channel.ReservationCheckout(request)
        End Function
        
        Public Function ReservationCheckInOut(ByVal request As ZenlaFen.WELMEZA.ReservationService.ReservationCheckInOutRequest) As ZenlaFen.WELMEZA.ReservationService.ReservationCheckInOutResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.ReservationCheckInOut
            Return MyBase.Channel.ReservationCheckInOut(request)
        End Function
        
        ''' <summary>
        ''' Request and response are message types passed as single objects, so adding a field means
        ''' changing those types, not this signature.
        ''' </summary>
        Public Function GetRateRequest(ByVal request As ZenlaFen.WELMEZA.ReservationService.RateRequestRequest) As ZenlaFen.WELMEZA.ReservationService.RateRequestResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.GetRateRequest
            Return MyBase.Channel.GetRateRequest(request)
        End Function
        
        Public Function PropertyCheckIn(ByVal request As ZenlaFen.WELMEZA.ReservationService.PropertyCheckInRequest) As ZenlaFen.WELMEZA.ReservationService.PropertyCheckInResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.PropertyCheckIn
            Return MyBase.Channel.PropertyCheckIn(request)
        End Function
        
        Public Function PropertyCheckOut(ByVal request As ZenlaFen.WELMEZA.ReservationService.PropertyCheckOutRequest) As ZenlaFen.WELMEZA.ReservationService.PropertyCheckOutResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.PropertyCheckOut
            Return MyBase.Channel.PropertyCheckOut(request)
        End Function
        
        Public Function UpdateReservationDetails(ByVal request As ZenlaFen.WELMEZA.ReservationService.UpdateReservationDetailsRequest) As ZenlaFen.WELMEZA.ReservationService.UpdateReservationDetailsResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.UpdateReservationDetails
            Return MyBase.Channel.UpdateReservationDetails(request)
        End Function
        
        ''' <summary>
        ''' GetReservationsForProperty and GetReservationsForSingleProperty are separate operations
        ''' with their own request types; the proxy does not map one onto the other.
        ''' </summary>
        Public Function GetReservationsForProperty(ByVal request As ZenlaFen.WELMEZA.ReservationService.GetReservationsForPropertyRequest) As ZenlaFen.WELMEZA.ReservationService.GetReservationsForPropertyResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.GetReservationsForProperty
            Return MyBase.Channel.GetReservationsForProperty(request)
        End Function
        
        Public Function GetReservationsForSingleProperty(ByVal request As ZenlaFen.WELMEZA.ReservationService.GetReservationsForSinglePropertyRequest) As ZenlaFen.WELMEZA.ReservationService.GetReservationsForSinglePropertyResponse Implements ZenlaFen.WELMEZA.ReservationService.IReservationService.GetReservationsForSingleProperty
            Return MyBase.Channel.GetReservationsForSingleProperty(request)
        End Function
    End Class
End Namespace
