' Lets the program call a remote SOAP service's ticket, fee, payment, driver-update and
' property-ID operations as ordinary methods of one class. Each of the 15 operations has a
' blocking method that calls Invoke and converts the first result. It also has two Async overloads
' that call InvokeAsync and, when the call finishes, raise a matching event through a private
' handler. The handler delegates are created on first use and cached in one field per operation.
' The constructor takes the endpoint from application settings, and the shadowed Url and
' UseDefaultCredentials properties share a flag that decides whether leaving a local endpoint also
' drops default credentials.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebServiceV1
    
    ''' <summary>
    ''' The base SoapHttpClientProtocol supplies Invoke, InvokeAsync, the base Url, credentials and
    ''' Timeout, which this class builds on. DebuggerStepThrough makes the debugger step over these
    ''' members instead of into them. DesignerCategory("code") keeps the designer from opening the
    ''' class on a visual surface. WebServiceBinding names the SOAP binding that the method
    ''' attributes below belong to. XmlInclude registers Base with the XML serializer, so a value of
    ''' that type can be read or written where the declared type is only Object, as with the results
    ''' of the two fee methods.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServicesV1Soap", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Base))>  _
    Public Class WebServicesV1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these fields caches one SendOrPostCallback for one remote operation and points
        ''' at that operation's private On...OperationCompleted handler. A field stays Nothing until
        ''' the full Async overload of its operation first runs; later calls reuse the same delegate
        ''' instead of allocating a new one. The base InvokeAsync posts the delegate back when the
        ''' call ends and passes an InvokeCompletedEventArgs as its single argument.
        ''' </summary>
        Private TicketRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TicketRequestv2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private CalculateFeeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CalculateFeeNoCheckRequestDatetimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTicketInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessCashPaymentAndRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessCashPaymentAndRequestv2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessExternalCreditCardPaymentAndRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessExternalCreditCardPaymentAndRequestv2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessPlayerCardPaymentAndRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessPlayerCardPaymentAndRequestv2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessPostToHotelInterfacePaymentAndRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateDriverFromCentralDriverOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAPIPropertyIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential mode was chosen by a caller rather than by the
        ''' constructor. It is False only after the constructor has itself switched on default
        ''' credentials for a local endpoint. The shadowed UseDefaultCredentials setter and the
        ''' constructor's remote path both set it True. Only the Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the endpoint from the application settings entry for this service and then picks
        ''' the credential mode from that endpoint. If the setting holds text that is not an
        ''' absolute URI, System.Uri throws here, because IsLocalFileSystemWebService parses it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url property, so its setter runs here too,
            ' while the credential flag still holds its default False.
            Me.Url = My.MySettings.Default.RALVINIX_WebServiceV1_WebServicesV1
            ' Local means host localhost on a port of 1024 or more, as decided by
            ' IsLocalFileSystemWebService below.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment uses the shadowed setter, which sets the flag True as a side
                ' effect. The next line has to run after it to put the flag back to False. With
                ' the two lines swapped the flag would end True, and a later switch to a remote
                ' Url would keep sending default credentials.
                Me.UseDefaultCredentials = true
                ' Marks the credential choice as automatic, which is the one case the Url setter
                ' is allowed to undo.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint at construction counts as an explicit choice. The credential
                ' mode stays at the base class's value, and later Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also reset the credential mode.
        ''' Reading simply returns the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are switched off only when all three conditions hold: the
                ' current endpoint is local, the flag shows the constructor rather than a caller
                ' turned them on, and the new endpoint is not local. Example: built with localhost
                ' on port 8080, the constructor turns credentials on and leaves the flag False.
                ' Setting Url to a remote host then clears them, while setting it to localhost on
                ' port 9000 keeps them. Had a caller set UseDefaultCredentials first, neither
                ' change would touch them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through the
                    ' shadowed setter would record this automatic change as a caller's explicit
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base value is replaced only after the checks, because they compare the old
                ' endpoint, read from MyBase.Url, with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that a caller has taken control of the
        ''' credential mode. Reading and writing otherwise pass straight to the base.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this is True, the Url setter never alters the credential mode again,
                ' whatever endpoints follow.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each of these 15 events belongs to one operation and is raised once per completed call
        ''' of that operation's Async overloads. The blocking methods never raise them. Handlers run
        ''' through the synchronization context that was current when the Async method was called,
        ''' which for a form is its UI thread.
        ''' </summary>
        Public Event TicketRequestCompleted As TicketRequestCompletedEventHandler
        
        Public Event TicketRequestv2Completed As TicketRequestv2CompletedEventHandler
        
        Public Event CalculateFeeCompleted As CalculateFeeCompletedEventHandler
        
        Public Event CalculateFeeNoCheckRequestDatetimeCompleted As CalculateFeeNoCheckRequestDatetimeCompletedEventHandler
        
        Public Event GetTicketInfoCompleted As GetTicketInfoCompletedEventHandler
        
        Public Event ProcessCashPaymentAndRequestCompleted As ProcessCashPaymentAndRequestCompletedEventHandler
        
        Public Event ProcessCashPaymentAndRequestv2Completed As ProcessCashPaymentAndRequestv2CompletedEventHandler
        
        Public Event ProcessExternalCreditCardPaymentAndRequestCompleted As ProcessExternalCreditCardPaymentAndRequestCompletedEventHandler
        
        Public Event ProcessExternalCreditCardPaymentAndRequestv2Completed As ProcessExternalCreditCardPaymentAndRequestv2CompletedEventHandler
        
        Public Event ProcessPlayerCardPaymentAndRequestCompleted As ProcessPlayerCardPaymentAndRequestCompletedEventHandler
        
        Public Event ProcessPlayerCardPaymentAndRequestv2Completed As ProcessPlayerCardPaymentAndRequestv2CompletedEventHandler
        
        Public Event ProcessPostToHotelInterfacePaymentAndRequestCompleted As ProcessPostToHotelInterfacePaymentAndRequestCompletedEventHandler
        
        Public Event ProcessPostToHotelInterfacePaymentAndRequestv2Completed As ProcessPostToHotelInterfacePaymentAndRequestv2CompletedEventHandler
        
        Public Event UpdateDriverFromCentralDriverCompleted As UpdateDriverFromCentralDriverCompletedEventHandler
        
        Public Event GetAPIPropertyIDCompleted As GetAPIPropertyIDCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call of the TicketRequest operation. The attribute fixes the SOAP action and
        ''' the request and response namespaces. Literal with Wrapped puts the arguments inside one
        ''' element named after the operation, each as a child element named after its parameter, so
        ''' renaming the method or a parameter changes the message the server receives. LocationID
        ''' is sent as text here, unlike the Integer RequestLocationID of the payment methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TicketRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TicketRequest(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean) As String
            ' Invoke looks up this method by the name given, reads its attribute, serializes the
            ' array as the request body and blocks until the reply arrives or the base Timeout
            ' runs out, 100 seconds unless changed. A SOAP fault from the server surfaces as a
            ' SoapException and a transport failure as a WebException, both raised to the caller.
            Dim results() As Object = Me.Invoke("TicketRequest", New Object() {TicketNumber, LocationID, SMSNumber, IsHotelCheckOut})
            ' The reply's single return value sits at index 0. CType turns it into a String, and a
            ' Nothing result stays Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload that passes Nothing as the user state. The caller then has no token to
        ''' hand to CancelAsync, and every completion it receives carries the same Nothing
        ''' UserState.
        ''' </summary>
        Public Overloads Sub TicketRequestAsync(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean)
            Me.TicketRequestAsync(TicketNumber, LocationID, SMSNumber, IsHotelCheckOut, Nothing)
        End Sub
        
        Public Overloads Sub TicketRequestAsync(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, ByVal userState As Object)
            ' Creates the completion delegate on first use and caches it in the field, so repeated
            ' calls neither allocate a new delegate nor bind a different handler.
            If (Me.TicketRequestOperationCompleted Is Nothing) Then
                Me.TicketRequestOperationCompleted = AddressOf Me.OnTicketRequestOperationCompleted
            End If
            ' Returns at once while the request runs in the background. When it ends, the base
            ' class posts the cached delegate with the outcome. userState comes back unchanged in
            ' the event and is the key CancelAsync uses to find this call.
            Me.InvokeAsync("TicketRequest", New Object() {TicketNumber, LocationID, SMSNumber, IsHotelCheckOut}, Me.TicketRequestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for TicketRequestAsync. Its argument is the InvokeCompletedEventArgs
        ''' that the base class passes to the cached delegate.
        ''' </summary>
        Private Sub OnTicketRequestOperationCompleted(ByVal arg As Object)
            ' TicketRequestCompletedEvent is the hidden field VB creates for the event. When no
            ' handler is attached, the outcome is dropped without building any event args.
            If (Not (Me.TicketRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. When Error is
                ' set or Cancelled is True the call produced no usable value, so handlers need to
                ' check those two before reading the result.
                RaiseEvent TicketRequestCompleted(Me, New TicketRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same call as TicketRequest with one more argument, the Integer RequestTypeID, sent as
        ''' the fifth and last element. It also returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TicketRequestv2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TicketRequestv2(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, ByVal RequestTypeID As Integer) As String
            ' Values are matched to parameters by position. Swapping two entries would send each
            ' value under the other's element name, or fail to serialize when their types differ.
            Dim results() As Object = Me.Invoke("TicketRequestv2", New Object() {TicketNumber, LocationID, SMSNumber, IsHotelCheckOut, RequestTypeID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload that starts the call with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub TicketRequestv2Async(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, ByVal RequestTypeID As Integer)
            Me.TicketRequestv2Async(TicketNumber, LocationID, SMSNumber, IsHotelCheckOut, RequestTypeID, Nothing)
        End Sub
        
        Public Overloads Sub TicketRequestv2Async(ByVal TicketNumber As String, ByVal LocationID As String, ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, ByVal RequestTypeID As Integer, ByVal userState As Object)
            ' This cache is separate from TicketRequest's, so completions of the two operations
            ' reach different handlers and raise different events.
            If (Me.TicketRequestv2OperationCompleted Is Nothing) Then
                Me.TicketRequestv2OperationCompleted = AddressOf Me.OnTicketRequestv2OperationCompleted
            End If
            ' The operation name string must match this class's TicketRequestv2 method exactly,
            ' because the base class finds the method and its SOAP attribute by that name.
            Me.InvokeAsync("TicketRequestv2", New Object() {TicketNumber, LocationID, SMSNumber, IsHotelCheckOut, RequestTypeID}, Me.TicketRequestv2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only TicketRequestv2Completed. A handler attached to TicketRequestCompleted never
        ''' sees these results.
        ''' </summary>
        Private Sub OnTicketRequestv2OperationCompleted(ByVal arg As Object)
            If (Not (Me.TicketRequestv2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TicketRequestv2Completed(Me, New TicketRequestv2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a ticket number and a request time, and returns whatever the serializer builds
        ''' from the response, typed only as Object. Option Strict Off lets late-bound use of the
        ''' result compile, so a wrong assumption about its type shows up only at run time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CalculateFee", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalculateFee(ByVal TicketNumber As String, ByVal RequestDateTime As Date) As Object
            ' RequestDateTime is written as an XML dateTime whose offset follows its Kind. A Local
            ' value carries the machine's offset, a Utc value ends in Z, and an Unspecified value
            ' carries no offset.
            Dim results() As Object = Me.Invoke("CalculateFee", New Object() {TicketNumber, RequestDateTime})
            ' Returned without conversion. When the response names a type the serializer was not
            ' told about, the value arrives as an array of XML nodes rather than a typed object.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Short overload that uses Nothing as the user state.
        ''' </summary>
        Public Overloads Sub CalculateFeeAsync(ByVal TicketNumber As String, ByVal RequestDateTime As Date)
            Me.CalculateFeeAsync(TicketNumber, RequestDateTime, Nothing)
        End Sub
        
        Public Overloads Sub CalculateFeeAsync(ByVal TicketNumber As String, ByVal RequestDateTime As Date, ByVal userState As Object)
            ' Lazily binds OnCalculateFeeOperationCompleted, once per client instance.
            If (Me.CalculateFeeOperationCompleted Is Nothing) Then
                Me.CalculateFeeOperationCompleted = AddressOf Me.OnCalculateFeeOperationCompleted
            End If
            ' The two arguments go out in the same order as in the blocking CalculateFee.
            Me.InvokeAsync("CalculateFee", New Object() {TicketNumber, RequestDateTime}, Me.CalculateFeeOperationCompleted, userState)
        End Sub
        
        Private Sub OnCalculateFeeOperationCompleted(ByVal arg As Object)
            ' Skips building event args when nothing is subscribed to CalculateFeeCompleted.
            If (Not (Me.CalculateFeeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the whole Results array. The untyped fee value is its
                ' first element, as in the blocking method.
                RaiseEvent CalculateFeeCompleted(Me, New CalculateFeeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same two arguments and returns the same untyped result as CalculateFee. This
        ''' class sends RequestDateTime identically in both; only the operation name and SOAP action
        ''' differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CalculateFeeNoCheckRequestDatetime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalculateFeeNoCheckRequestDatetime(ByVal TicketNumber As String, ByVal RequestDateTime As Date) As Object
            ' The array shape matches CalculateFee, so the XML body differs only in its wrapper
            ' element name.
            Dim results() As Object = Me.Invoke("CalculateFeeNoCheckRequestDatetime", New Object() {TicketNumber, RequestDateTime})
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub CalculateFeeNoCheckRequestDatetimeAsync(ByVal TicketNumber As String, ByVal RequestDateTime As Date)
            Me.CalculateFeeNoCheckRequestDatetimeAsync(TicketNumber, RequestDateTime, Nothing)
        End Sub
        
        Public Overloads Sub CalculateFeeNoCheckRequestDatetimeAsync(ByVal TicketNumber As String, ByVal RequestDateTime As Date, ByVal userState As Object)
            ' Has its own cached delegate, so completions of this operation are never reported
            ' through CalculateFeeCompleted.
            If (Me.CalculateFeeNoCheckRequestDatetimeOperationCompleted Is Nothing) Then
                Me.CalculateFeeNoCheckRequestDatetimeOperationCompleted = AddressOf Me.OnCalculateFeeNoCheckRequestDatetimeOperationCompleted
            End If
            Me.InvokeAsync("CalculateFeeNoCheckRequestDatetime", New Object() {TicketNumber, RequestDateTime}, Me.CalculateFeeNoCheckRequestDatetimeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion data for the no-check fee call to its own event.
        ''' </summary>
        Private Sub OnCalculateFeeNoCheckRequestDatetimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.CalculateFeeNoCheckRequestDatetimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CalculateFeeNoCheckRequestDatetimeCompleted(Me, New CalculateFeeNoCheckRequestDatetimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches information for one ticket as a TicketInformation object that the serializer
        ''' rebuilds from the response XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetTicketInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTicketInfo(ByVal TicketNumber As String) As TicketInformation
            Dim results() As Object = Me.Invoke("GetTicketInfo", New Object() {TicketNumber})
            ' CType throws InvalidCastException only if the serializer produced some other type. A
            ' Nothing result stays Nothing.
            Return CType(results(0),TicketInformation)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetTicketInfoAsync(ByVal TicketNumber As String)
            Me.GetTicketInfoAsync(TicketNumber, Nothing)
        End Sub
        
        Public Overloads Sub GetTicketInfoAsync(ByVal TicketNumber As String, ByVal userState As Object)
            If (Me.GetTicketInfoOperationCompleted Is Nothing) Then
                Me.GetTicketInfoOperationCompleted = AddressOf Me.OnGetTicketInfoOperationCompleted
            End If
            ' Sends a one-element array holding only TicketNumber.
            Me.InvokeAsync("GetTicketInfo", New Object() {TicketNumber}, Me.GetTicketInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTicketInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTicketInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The TicketInformation result travels inside invokeArgs.Results to the event args
                ' without being cast here.
                RaiseEvent GetTicketInfoCompleted(Me, New GetTicketInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking cash-payment call returning the server's String reply. Its 14 arguments come in
        ''' three groups. First the six fields shared by all payment methods: ticket, employee,
        ''' request time, Integer location, user name and payment amount. Then the group shared with
        ''' the other payment methods: discounts, validation codes, email, hotel checkout, prepaid
        ''' and tip. Last come the cash-only AmountTendered and ChangeDue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessCashPaymentAndRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessCashPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal) As String
            ' Decimal amounts are written as XML decimals, so no binary rounding happens on this
            ' side. DiscountIDs and ValidationCodes are single strings, and any list format inside
            ' them is left to the caller.
            Dim results() As Object = Me.Invoke("ProcessCashPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload: the same 14 arguments with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessCashPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal)
            Me.ProcessCashPaymentAndRequestAsync(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue, Nothing)
        End Sub
        
        Public Overloads Sub ProcessCashPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, ByVal userState As Object)
            ' Lazily binds this operation's completion handler.
            If (Me.ProcessCashPaymentAndRequestOperationCompleted Is Nothing) Then
                Me.ProcessCashPaymentAndRequestOperationCompleted = AddressOf Me.OnProcessCashPaymentAndRequestOperationCompleted
            End If
            ' The argument array must stay identical in order to the blocking method's, or the
            ' async request would differ from the synchronous one.
            Me.InvokeAsync("ProcessCashPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue}, Me.ProcessCashPaymentAndRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessCashPaymentAndRequestOperationCompleted(ByVal arg As Object)
            ' Does nothing when ProcessCashPaymentAndRequestCompleted has no handlers.
            If (Not (Me.ProcessCashPaymentAndRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw completion data in this operation's own event-args type before
                ' raising the event.
                RaiseEvent ProcessCashPaymentAndRequestCompleted(Me, New ProcessCashPaymentAndRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The cash-payment call with RequestTypeID appended as the 15th and last argument. The
        ''' other 14 keep the order of ProcessCashPaymentAndRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessCashPaymentAndRequestv2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessCashPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, ByVal RequestTypeID As Integer) As String
            ' RequestTypeID follows ChangeDue here, matching its place in the signature.
            Dim results() As Object = Me.Invoke("ProcessCashPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue, RequestTypeID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessCashPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, ByVal RequestTypeID As Integer)
            Me.ProcessCashPaymentAndRequestv2Async(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue, RequestTypeID, Nothing)
        End Sub
        
        Public Overloads Sub ProcessCashPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, ByVal RequestTypeID As Integer, ByVal userState As Object)
            ' Separate cache from the first cash operation, so the two report through different
            ' events.
            If (Me.ProcessCashPaymentAndRequestv2OperationCompleted Is Nothing) Then
                Me.ProcessCashPaymentAndRequestv2OperationCompleted = AddressOf Me.OnProcessCashPaymentAndRequestv2OperationCompleted
            End If
            Me.InvokeAsync("ProcessCashPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue, RequestTypeID}, Me.ProcessCashPaymentAndRequestv2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only the v2 cash event.
        ''' </summary>
        Private Sub OnProcessCashPaymentAndRequestv2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessCashPaymentAndRequestv2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessCashPaymentAndRequestv2Completed(Me, New ProcessCashPaymentAndRequestv2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking card-payment call with 18 arguments. It sends the six shared payment fields,
        ''' then the card fields CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress and
        ''' the Integer CardTypeID, then the shared discount-to-tip group. Unlike the cash methods
        ''' it sends no AmountTendered or ChangeDue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessExternalCreditCardPaymentAndRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessExternalCreditCardPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal) As String
            ' Every card field except CardTypeID is passed as a String, exactly as the caller gave
            ' it. This class does no formatting or validation on them.
            Dim results() As Object = Me.Invoke("ProcessExternalCreditCardPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessExternalCreditCardPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal)
            Me.ProcessExternalCreditCardPaymentAndRequestAsync(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, Nothing)
        End Sub
        
        Public Overloads Sub ProcessExternalCreditCardPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal userState As Object)
            ' Binds the card-payment completion handler on first use.
            If (Me.ProcessExternalCreditCardPaymentAndRequestOperationCompleted Is Nothing) Then
                Me.ProcessExternalCreditCardPaymentAndRequestOperationCompleted = AddressOf Me.OnProcessExternalCreditCardPaymentAndRequestOperationCompleted
            End If
            ' Same 18-element array as the blocking call, in the same order.
            Me.InvokeAsync("ProcessExternalCreditCardPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount}, Me.ProcessExternalCreditCardPaymentAndRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessExternalCreditCardPaymentAndRequestOperationCompleted(ByVal arg As Object)
            ' Completion data is dropped when nobody listens to this event.
            If (Not (Me.ProcessExternalCreditCardPaymentAndRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessExternalCreditCardPaymentAndRequestCompleted(Me, New ProcessExternalCreditCardPaymentAndRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The card-payment call with RequestTypeID appended as the 19th and last argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessExternalCreditCardPaymentAndRequestv2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessExternalCreditCardPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String
            ' RequestTypeID follows TipAmount, the last element of the first card operation.
            Dim results() As Object = Me.Invoke("ProcessExternalCreditCardPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessExternalCreditCardPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer)
            Me.ProcessExternalCreditCardPaymentAndRequestv2Async(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID, Nothing)
        End Sub
        
        Public Overloads Sub ProcessExternalCreditCardPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer, ByVal userState As Object)
            ' Separate cache from the first card operation.
            If (Me.ProcessExternalCreditCardPaymentAndRequestv2OperationCompleted Is Nothing) Then
                Me.ProcessExternalCreditCardPaymentAndRequestv2OperationCompleted = AddressOf Me.OnProcessExternalCreditCardPaymentAndRequestv2OperationCompleted
            End If
            Me.InvokeAsync("ProcessExternalCreditCardPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID}, Me.ProcessExternalCreditCardPaymentAndRequestv2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only the v2 card-payment event.
        ''' </summary>
        Private Sub OnProcessExternalCreditCardPaymentAndRequestv2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessExternalCreditCardPaymentAndRequestv2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessExternalCreditCardPaymentAndRequestv2Completed(Me, New ProcessExternalCreditCardPaymentAndRequestv2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking player-card payment with 14 arguments. It sends the six shared payment fields,
        ''' then PlayerCardNumber as text and PointsRedeemed as an Integer, then the shared
        ''' discount-to-tip group.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessPlayerCardPaymentAndRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPlayerCardPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal) As String
            ' PointsRedeemed is written as an XML int, so a value outside the Integer range cannot
            ' reach this call.
            Dim results() As Object = Me.Invoke("ProcessPlayerCardPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessPlayerCardPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal)
            Me.ProcessPlayerCardPaymentAndRequestAsync(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, Nothing)
        End Sub
        
        Public Overloads Sub ProcessPlayerCardPaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal userState As Object)
            ' Binds the player-card completion handler on first use.
            If (Me.ProcessPlayerCardPaymentAndRequestOperationCompleted Is Nothing) Then
                Me.ProcessPlayerCardPaymentAndRequestOperationCompleted = AddressOf Me.OnProcessPlayerCardPaymentAndRequestOperationCompleted
            End If
            ' Keeps the same element order as the blocking call.
            Me.InvokeAsync("ProcessPlayerCardPaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount}, Me.ProcessPlayerCardPaymentAndRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessPlayerCardPaymentAndRequestOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.ProcessPlayerCardPaymentAndRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessPlayerCardPaymentAndRequestCompleted(Me, New ProcessPlayerCardPaymentAndRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The player-card call with RequestTypeID appended as the 15th and last argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessPlayerCardPaymentAndRequestv2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPlayerCardPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String
            ' RequestTypeID follows TipAmount.
            Dim results() As Object = Me.Invoke("ProcessPlayerCardPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessPlayerCardPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer)
            Me.ProcessPlayerCardPaymentAndRequestv2Async(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID, Nothing)
        End Sub
        
        Public Overloads Sub ProcessPlayerCardPaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer, ByVal userState As Object)
            ' Separate cache from the first player-card operation.
            If (Me.ProcessPlayerCardPaymentAndRequestv2OperationCompleted Is Nothing) Then
                Me.ProcessPlayerCardPaymentAndRequestv2OperationCompleted = AddressOf Me.OnProcessPlayerCardPaymentAndRequestv2OperationCompleted
            End If
            Me.InvokeAsync("ProcessPlayerCardPaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID}, Me.ProcessPlayerCardPaymentAndRequestv2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only the v2 player-card event.
        ''' </summary>
        Private Sub OnProcessPlayerCardPaymentAndRequestv2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessPlayerCardPaymentAndRequestv2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessPlayerCardPaymentAndRequestv2Completed(Me, New ProcessPlayerCardPaymentAndRequestv2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking hotel-posting payment with 12 arguments: just the six shared payment fields and
        ''' the shared discount-to-tip group, with no cash, card or player-card fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessPostToHotelInterfacePaymentAndRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPostToHotelInterfacePaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal) As String
            ' The 12 elements follow the signature order.
            Dim results() As Object = Me.Invoke("ProcessPostToHotelInterfacePaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessPostToHotelInterfacePaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal)
            Me.ProcessPostToHotelInterfacePaymentAndRequestAsync(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, Nothing)
        End Sub
        
        Public Overloads Sub ProcessPostToHotelInterfacePaymentAndRequestAsync(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal userState As Object)
            ' Binds the hotel-posting completion handler on first use.
            If (Me.ProcessPostToHotelInterfacePaymentAndRequestOperationCompleted Is Nothing) Then
                Me.ProcessPostToHotelInterfacePaymentAndRequestOperationCompleted = AddressOf Me.OnProcessPostToHotelInterfacePaymentAndRequestOperationCompleted
            End If
            ' Same 12-element array as the blocking call.
            Me.InvokeAsync("ProcessPostToHotelInterfacePaymentAndRequest", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount}, Me.ProcessPostToHotelInterfacePaymentAndRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessPostToHotelInterfacePaymentAndRequestOperationCompleted(ByVal arg As Object)
            ' Skips the event when nothing is subscribed.
            If (Not (Me.ProcessPostToHotelInterfacePaymentAndRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessPostToHotelInterfacePaymentAndRequestCompleted(Me, New ProcessPostToHotelInterfacePaymentAndRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The hotel-posting call with RequestTypeID appended as the 13th and last argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessPostToHotelInterfacePaymentAndRequestv2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPostToHotelInterfacePaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String
            ' RequestTypeID follows TipAmount here as in every v2 payment method.
            Dim results() As Object = Me.Invoke("ProcessPostToHotelInterfacePaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ProcessPostToHotelInterfacePaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer)
            Me.ProcessPostToHotelInterfacePaymentAndRequestv2Async(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID, Nothing)
        End Sub
        
        Public Overloads Sub ProcessPostToHotelInterfacePaymentAndRequestv2Async(ByVal TicketNumber As String, ByVal EmployeeNumber As String, ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, ByVal ValidationCodes As String, ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer, ByVal userState As Object)
            ' Separate cache from the first hotel-posting operation.
            If (Me.ProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted Is Nothing) Then
                Me.ProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted = AddressOf Me.OnProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted
            End If
            Me.InvokeAsync("ProcessPostToHotelInterfacePaymentAndRequestv2", New Object() {TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID}, Me.ProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only the v2 hotel-posting event.
        ''' </summary>
        Private Sub OnProcessPostToHotelInterfacePaymentAndRequestv2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessPostToHotelInterfacePaymentAndRequestv2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessPostToHotelInterfacePaymentAndRequestv2Completed(Me, New ProcessPostToHotelInterfacePaymentAndRequestv2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends 14 person and contact fields, an IsDelete flag and a Username, and returns a
        ''' Boolean. It is the only operation here with a Boolean result. Like GetAPIPropertyID it
        ''' takes no ticket number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateDriverFromCentralDriver", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateDriverFromCentralDriver(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, ByVal IsDelete As Boolean, ByVal Username As String) As Boolean
            ' The fields go out in signature order, with IsDelete as an XML boolean just before
            ' Username.
            Dim results() As Object = Me.Invoke("UpdateDriverFromCentralDriver", New Object() {FirstName, LastName, Address1, Address2, City, StateAbbrev, ZipCode, Phone, Company, Email, RateDesc, VIPNumber, IsDelete, Username})
            ' In VB, CType turns a Nothing result into False, so a missing value reads the same as
            ' a False reply.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub UpdateDriverFromCentralDriverAsync(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, ByVal IsDelete As Boolean, ByVal Username As String)
            Me.UpdateDriverFromCentralDriverAsync(FirstName, LastName, Address1, Address2, City, StateAbbrev, ZipCode, Phone, Company, Email, RateDesc, VIPNumber, IsDelete, Username, Nothing)
        End Sub
        
        Public Overloads Sub UpdateDriverFromCentralDriverAsync(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, ByVal IsDelete As Boolean, ByVal Username As String, ByVal userState As Object)
            ' Binds the driver-update completion handler on first use.
            If (Me.UpdateDriverFromCentralDriverOperationCompleted Is Nothing) Then
                Me.UpdateDriverFromCentralDriverOperationCompleted = AddressOf Me.OnUpdateDriverFromCentralDriverOperationCompleted
            End If
            ' Same 14-element array as the blocking call.
            Me.InvokeAsync("UpdateDriverFromCentralDriver", New Object() {FirstName, LastName, Address1, Address2, City, StateAbbrev, ZipCode, Phone, Company, Email, RateDesc, VIPNumber, IsDelete, Username}, Me.UpdateDriverFromCentralDriverOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateDriverFromCentralDriverOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.UpdateDriverFromCentralDriverCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateDriverFromCentralDriverCompleted(Me, New UpdateDriverFromCentralDriverCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call with no arguments that returns an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAPIPropertyID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAPIPropertyID() As Integer
            ' New Object(-1) {} declares an array whose upper bound is -1, so it has zero
            ' elements. That matches the empty parameter list, and the request body holds only the
            ' wrapper element.
            Dim results() As Object = Me.Invoke("GetAPIPropertyID", New Object(-1) {})
            ' A Nothing result would convert to 0 through CType.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Short overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetAPIPropertyIDAsync()
            Me.GetAPIPropertyIDAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetAPIPropertyIDAsync(ByVal userState As Object)
            If (Me.GetAPIPropertyIDOperationCompleted Is Nothing) Then
                Me.GetAPIPropertyIDOperationCompleted = AddressOf Me.OnGetAPIPropertyIDOperationCompleted
            End If
            ' Passes the same empty array as the blocking call.
            Me.InvokeAsync("GetAPIPropertyID", New Object(-1) {}, Me.GetAPIPropertyIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAPIPropertyIDOperationCompleted(ByVal arg As Object)
            ' Skips the event when nobody listens.
            If (Not (Me.GetAPIPropertyIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAPIPropertyIDCompleted(Me, New GetAPIPropertyIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base class's protected CancelAsync public, so callers can cancel a pending
        ''' Async call by the userState object they passed when starting it.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local. Nothing gives False. Otherwise the text is
        ''' parsed as a URI, and only the host name localhost, in any letter case, on a port of 1024
        ''' or above gives True. Example: localhost with no explicit port gives False, because
        ''' System.Uri reports the scheme's default port, 80 for http, which is below 1024.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes this constructor throw UriFormatException. The
            ' exception reaches whichever caller asked: the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Only the host name is compared, so a loopback IP address or the machine's own name
            ' gives False even on port 8080. LOCALHOST and LocalHost both match.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
