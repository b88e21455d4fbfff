' Provides a SOAP client for a revenue-publishing endpoint with two operations: saving a ticket
' and voiding a ticket. Each operation can be called synchronously or asynchronously. Callers fill
' a request object and pass it to the client. They get back a response whose success flag,
' exception flag and error message come from a shared base class. The asynchronous path runs
' through InvokeAsync, a completion callback created once per operation, and a completed event
' whose arguments rethrow any failure when Result is read. The client's own state is a flag
' recording whether default credentials were set explicitly, which decides whether moving the URL
' away from localhost turns those credentials off.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RevenuePublishingService
    
    ''' <summary>
    ''' Client proxy whose endpoint URL comes from an application setting at construction and can be
    ''' replaced through Url. XmlInclude of BaseResponse lets the serializer handle the response
    ''' hierarchy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BasicHttpBinding_IRevenuePublishingService", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse))>  _
    Public Class RevenuePublishingService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for SaveTicketAsync. It is created on the first asynchronous call
        ''' and reused afterwards, so every pending SaveTicket call routes back through
        ''' OnSaveTicketOperationCompleted.
        ''' </summary>
        Private SaveTicketOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for VoidTicketAsync, created and reused the same way as the
        ''' SaveTicket one.
        ''' </summary>
        Private VoidTicketOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or when the constructor's URL is
        ''' not a localhost one. While False, moving Url from a localhost address to another address
        ''' switches default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from the settings entry. A URL naming localhost on port 1024 or
        ''' higher turns default credentials on without marking them explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.WELMEZA_RevenuePublishingService_RevenuePublishingService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The line above went through the shadowing UseDefaultCredentials setter, which
                ' set the flag to True, so it must be reset here. Swapping these two lines would
                ' pin the credentials on even after the URL later changes.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-localhost endpoint counts as explicitly configured, so later Url changes
                ' never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a change of endpoint can adjust credentials first. Code
        ''' holding the object typed as SoapHttpClientProtocol reaches the base property and skips
        ''' this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the current URL is on localhost port 8080, no caller has set
                ' credentials, and the new URL is on another host at port 443. All three tests
                ' pass, so default credentials are turned off before the address changes. If the
                ' new URL were on localhost port 9000, they would stay on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any caller assignment is recorded as explicit. This
        ''' freezes the credential choice against later Url changes.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from OnSaveTicketOperationCompleted. Handlers read the response through the
        ''' event arguments' Result.
        ''' </summary>
        Public Event SaveTicketCompleted As SaveTicketCompletedEventHandler
        
        Public Event VoidTicketCompleted As VoidTicketCompletedEventHandler
        
        ''' <summary>
        ''' Sends the request as a wrapped, literal SOAP body under the SaveTicket action and blocks
        ''' until the reply arrives. Invoke returns the deserialized return and out values in order;
        ''' the return value comes first, hence results(0). A SOAP fault from the service surfaces
        ''' as an exception from Invoke rather than as a response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IRevenuePublishingService/SaveTicket", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveTicket(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal request As SaveTicketRequest) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> SaveTicketResponse
            ' The parameter is marked IsNullable, so passing Nothing sends a nil request element
            ' instead of omitting it.
            Dim results() As Object = Me.Invoke("SaveTicket", New Object() {request})
            Return CType(results(0),SaveTicketResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state.
        ''' </summary>
        Public Overloads Sub SaveTicketAsync(ByVal request As SaveTicketRequest)
            Me.SaveTicketAsync(request, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once, and the result arrives later through SaveTicketCompleted. userState is
        ''' handed back unchanged in the event arguments and is the key CancelAsync uses to find
        ''' this call.
        ''' </summary>
        Public Overloads Sub SaveTicketAsync(ByVal request As SaveTicketRequest, ByVal userState As Object)
            ' The delegate is built only once; the same callback then serves every outstanding
            ' SaveTicket request on this client.
            If (Me.SaveTicketOperationCompleted Is Nothing) Then
                Me.SaveTicketOperationCompleted = AddressOf Me.OnSaveTicketOperationCompleted
            End If
            Me.InvokeAsync("SaveTicket", New Object() {request}, Me.SaveTicketOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs and repackages its results, error,
        ''' cancel flag and user state into typed arguments.
        ''' </summary>
        Private Sub OnSaveTicketOperationCompleted(ByVal arg As Object)
            ' SaveTicketCompletedEvent is the hidden backing delegate VB creates for the event.
            ' When no handler is attached, the completion, including any error, is dropped without
            ' notice.
            If (Not (Me.SaveTicketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveTicketCompleted(Me, New SaveTicketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as SaveTicket under the VoidTicket action. A nil response element casts to
        ''' Nothing rather than to an empty response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IRevenuePublishingService/VoidTicket", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VoidTicket(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal request As VoidTicketRequest) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> VoidTicketResponse
            Dim results() As Object = Me.Invoke("VoidTicket", New Object() {request})
            Return CType(results(0),VoidTicketResponse)
        End Function
        
        Public Overloads Sub VoidTicketAsync(ByVal request As VoidTicketRequest)
            Me.VoidTicketAsync(request, Nothing)
        End Sub
        
        ''' <summary>
        ''' Mirror of SaveTicketAsync with its own completion delegate and event, so save and void
        ''' completions never reach each other's handlers.
        ''' </summary>
        Public Overloads Sub VoidTicketAsync(ByVal request As VoidTicketRequest, ByVal userState As Object)
            If (Me.VoidTicketOperationCompleted Is Nothing) Then
                Me.VoidTicketOperationCompleted = AddressOf Me.OnVoidTicketOperationCompleted
            End If
            Me.InvokeAsync("VoidTicket", New Object() {request}, Me.VoidTicketOperationCompleted, userState)
        End Sub
        
        Private Sub OnVoidTicketOperationCompleted(ByVal arg As Object)
            ' As with saving, nothing is raised when no VoidTicketCompleted handler is attached.
            If (Not (Me.VoidTicketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VoidTicketCompleted(Me, New VoidTicketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes userState to the base class, which looks up the pending asynchronous call started
        ''' with that same state object and cancels it.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null or empty input answers False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException,
            ' which escapes to the constructor or to the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body for SaveTicket, written by XmlSerializer in the data-contract namespace given
    ''' in XmlType. String members marked IsNullable are always emitted, as nil when Nothing. Each
    ''' value-type or nullable member with a Specified partner is emitted only when that partner is
    ''' True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contract"& _ 
        "s.RevenuePublishing")>  _
    Public Class SaveTicketRequest
        
        Private arrivalLocField As String
        
        Private arrivalTimeField As Date
        
        ''' <summary>
        ''' Defaults to False, so ArrivalTime, whose default is Date.MinValue, is left out of the
        ''' message until a caller sets ArrivalTimeSpecified to True.
        ''' </summary>
        Private arrivalTimeFieldSpecified As Boolean
        
        Private cashierNameField As String
        
        ''' <summary>
        ''' DiscountAmount has three outcomes on the wire. With DiscountAmountSpecified False the
        ''' element is omitted; with it True and the value Nothing, a nil element is sent; otherwise
        ''' the amount itself is sent.
        ''' </summary>
        Private discountAmountField As System.Nullable(Of Decimal)
        
        Private discountAmountFieldSpecified As Boolean
        
        Private discountNameField As String
        
        Private isHotelTicketField As Boolean
        
        ''' <summary>
        ''' IsHotelTicket False and IsHotelTicket unsent look alike in code. Only this flag tells
        ''' the serializer to write an explicit False.
        ''' </summary>
        Private isHotelTicketFieldSpecified As Boolean
        
        Private lotPasswordField As String
        
        Private lotServiceIdField As String
        
        ''' <summary>
        ''' ParkingAmount is a plain Decimal, so an amount of 0 is transmitted only when
        ''' ParkingAmountSpecified is True.
        ''' </summary>
        Private parkingAmountField As Decimal
        
        Private parkingAmountFieldSpecified As Boolean
        
        Private paymentMethodField As String
        
        ''' <summary>
        ''' PostingTime follows the same three-way rule as DiscountAmount, governed by
        ''' PostingTimeSpecified.
        ''' </summary>
        Private postingTimeField As System.Nullable(Of Date)
        
        Private postingTimeFieldSpecified As Boolean
        
        Private rateNameField As String
        
        ''' <summary>
        ''' RequestTime likewise depends on RequestTimeSpecified before any value, including
        ''' Nothing, is written.
        ''' </summary>
        Private requestTimeField As System.Nullable(Of Date)
        
        Private requestTimeFieldSpecified As Boolean
        
        Private ticketNumberField As String
        
        ''' <summary>
        ''' TipAmount likewise depends on TipAmountSpecified.
        ''' </summary>
        Private tipAmountField As System.Nullable(Of Decimal)
        
        Private tipAmountFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ArrivalLoc() As String
            Get
                Return Me.arrivalLocField
            End Get
            Set
                Me.arrivalLocField = value
            End Set
        End Property
        
        Public Property ArrivalTime() As Date
            Get
                Return Me.arrivalTimeField
            End Get
            Set
                Me.arrivalTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer pairs it with ArrivalTime
        ''' by the member-name-plus-Specified pattern, reading it when writing and setting it when
        ''' the element is present on reading.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ArrivalTimeSpecified() As Boolean
            Get
                Return Me.arrivalTimeFieldSpecified
            End Get
            Set
                Me.arrivalTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CashierName() As String
            Get
                Return Me.cashierNameField
            End Get
            Set
                Me.cashierNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property DiscountAmount() As System.Nullable(Of Decimal)
            Get
                Return Me.discountAmountField
            End Get
            Set
                Me.discountAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DiscountAmountSpecified() As Boolean
            Get
                Return Me.discountAmountFieldSpecified
            End Get
            Set
                Me.discountAmountFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property DiscountName() As String
            Get
                Return Me.discountNameField
            End Get
            Set
                Me.discountNameField = value
            End Set
        End Property
        
        Public Property IsHotelTicket() As Boolean
            Get
                Return Me.isHotelTicketField
            End Get
            Set
                Me.isHotelTicketField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsHotelTicketSpecified() As Boolean
            Get
                Return Me.isHotelTicketFieldSpecified
            End Get
            Set
                Me.isHotelTicketFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LotPassword() As String
            Get
                Return Me.lotPasswordField
            End Get
            Set
                Me.lotPasswordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LotServiceId() As String
            Get
                Return Me.lotServiceIdField
            End Get
            Set
                Me.lotServiceIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Has no IsNullable attribute, so a value is always required once ParkingAmountSpecified
        ''' is True.
        ''' </summary>
        Public Property ParkingAmount() As Decimal
            Get
                Return Me.parkingAmountField
            End Get
            Set
                Me.parkingAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ParkingAmountSpecified() As Boolean
            Get
                Return Me.parkingAmountFieldSpecified
            End Get
            Set
                Me.parkingAmountFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PaymentMethod() As String
            Get
                Return Me.paymentMethodField
            End Get
            Set
                Me.paymentMethodField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PostingTime() As System.Nullable(Of Date)
            Get
                Return Me.postingTimeField
            End Get
            Set
                Me.postingTimeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PostingTimeSpecified() As Boolean
            Get
                Return Me.postingTimeFieldSpecified
            End Get
            Set
                Me.postingTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property RateName() As String
            Get
                Return Me.rateNameField
            End Get
            Set
                Me.rateNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property RequestTime() As System.Nullable(Of Date)
            Get
                Return Me.requestTimeField
            End Get
            Set
                Me.requestTimeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestTimeSpecified() As Boolean
            Get
                Return Me.requestTimeFieldSpecified
            End Get
            Set
                Me.requestTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property TicketNumber() As String
            Get
                Return Me.ticketNumberField
            End Get
            Set
                Me.ticketNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property TipAmount() As System.Nullable(Of Decimal)
            Get
                Return Me.tipAmountField
            End Get
            Set
                Me.tipAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TipAmountSpecified() As Boolean
            Get
                Return Me.tipAmountFieldSpecified
            End Get
            Set
                Me.tipAmountFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for VoidTicket, carrying only the members that identify a ticket: ticket
    ''' number, lot service id, lot password and arrival time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contract"& _ 
        "s.RevenuePublishing")>  _
    Public Class VoidTicketRequest
        
        Private arrivalTimeField As Date
        
        ''' <summary>
        ''' As in the save request, ArrivalTime is omitted unless this flag is True.
        ''' </summary>
        Private arrivalTimeFieldSpecified As Boolean
        
        Private lotPasswordField As String
        
        Private lotServiceIdField As String
        
        Private ticketNumberField As String
        
        Public Property ArrivalTime() As Date
            Get
                Return Me.arrivalTimeField
            End Get
            Set
                Me.arrivalTimeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ArrivalTimeSpecified() As Boolean
            Get
                Return Me.arrivalTimeFieldSpecified
            End Get
            Set
                Me.arrivalTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LotPassword() As String
            Get
                Return Me.lotPasswordField
            End Get
            Set
                Me.lotPasswordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LotServiceId() As String
            Get
                Return Me.lotServiceIdField
            End Get
            Set
                Me.lotServiceIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property TicketNumber() As String
            Get
                Return Me.ticketNumberField
            End Get
            Set
                Me.ticketNumberField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shared result fields for both operations. The XmlInclude entries name the two derived types
    ''' so that an xsi:type on a response element can be mapped to them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VoidTicketResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SaveTicketResponse)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contract"& _ 
        "s")>  _
    Public Class BaseResponse
        
        Private errorMessageField As String
        
        Private isExceptionField As Boolean
        
        ''' <summary>
        ''' After deserialization, this is True only when the reply contained an IsException
        ''' element. When it is False, IsException holds its default False rather than a value from
        ''' the service.
        ''' </summary>
        Private isExceptionFieldSpecified As Boolean
        
        Private isSuccessField As Boolean
        
        ''' <summary>
        ''' Check this before treating a False IsSuccess as a failure reported by the service; False
        ''' here means the element was absent.
        ''' </summary>
        Private isSuccessFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
            End Set
        End Property
        
        Public Property IsException() As Boolean
            Get
                Return Me.isExceptionField
            End Get
            Set
                Me.isExceptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsExceptionSpecified() As Boolean
            Get
                Return Me.isExceptionFieldSpecified
            End Get
            Set
                Me.isExceptionFieldSpecified = value
            End Set
        End Property
        
        Public Property IsSuccess() As Boolean
            Get
                Return Me.isSuccessField
            End Get
            Set
                Me.isSuccessField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsSuccessSpecified() As Boolean
            Get
                Return Me.isSuccessFieldSpecified
            End Get
            Set
                Me.isSuccessFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members. It lets the VoidTicket reply deserialize to its own type in the operation's
    ''' namespace while exposing the BaseResponse fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contract"& _ 
        "s.RevenuePublishing")>  _
    Public Class VoidTicketResponse
        Inherits BaseResponse
    End Class
    
    ''' <summary>
    ''' Adds no members, serving SaveTicket replies the same way VoidTicketResponse serves void
    ''' replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contract"& _ 
        "s.RevenuePublishing")>  _
    Public Class SaveTicketResponse
        Inherits BaseResponse
    End Class
    
    ''' <summary>
    ''' Typed completion arguments for SaveTicketAsync. They hold the raw results array from the
    ''' base class and expose the response only through Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveTicketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The call's return and out values in order; element 0 is the response.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly, such as the client's completion handler,
        ''' can create it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SaveTicketResponse
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException when the call was
                ' cancelled, and a TargetInvocationException wrapping Error when it failed. Either
                ' way, results(0) is read only after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SaveTicketResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion arguments for VoidTicketAsync, built like the SaveTicket ones.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VoidTicketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As VoidTicketResponse
            Get
                ' Guards access the same way as the SaveTicket Result, so a failed or cancelled
                ' void throws here instead of returning Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),VoidTicketResponse)
            End Get
        End Property
    End Class
    
End Namespace
