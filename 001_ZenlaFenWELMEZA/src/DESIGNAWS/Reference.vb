' Calls a SOAP web service over HTTP and maps its XML replies onto typed objects. The DESIGNAWS
' client offers each remote operation in two forms. A blocking method passes the operation name
' and an ordered argument array to the base Invoke and casts the first result. An Async pair
' queues the same call through InvokeAsync, and a private callback later raises the matching
' Completed event. The client also keeps a flag that decides whether a change of Url may switch
' default credentials off, and the constructor, Url and UseDefaultCredentials must keep that flag
' consistent. The remaining classes are property bags filled by the XML serializer: a
' ticket-conversion result holds an array of PrebookingExtra, and each of those holds an array of
' PrebookingExtraItem.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DESIGNAWS
    
    ''' <summary>
    ''' Client proxy whose base SoapHttpClientProtocol does the HTTP transport and the XML
    ''' serialization. The binding attribute ties every operation below to one named SOAP binding.
    ''' Each call posts to whatever Url holds at the moment it is made.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DESIGNAWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class DESIGNAWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion delegate is cached per operation. Each is created on the first Async call
        ''' for its operation and reused on later calls. The base class calls it back through
        ''' InvokeAsync when the request ends.
        ''' </summary>
        Private TestConvertValetTicketOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RetrieveProviderCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertRecordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConvertValetTicketOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessPaymentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendToCashBookOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential setting counts as chosen by the caller. Only while this is
        ''' False does moving Url from a local address to a non-local one switch default credentials
        ''' back off; see the Url setter.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the initial credential mode from whatever Url the base class holds at construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' A localhost URL on port 1024 or above turns default credentials on automatically.
            ' Order matters here: assigning through the shadowed UseDefaultCredentials property
            ' sets the explicit flag to True. The next line must therefore reset it to False,
            ' which marks the choice as automatic so a later Url change can undo it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other starting URL, the current credential setting is treated as
                ' deliberate, so later Url changes never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This property shadows the base one rather than overriding it. The credential rule in Set
        ''' runs only when the client is used through this type. Code holding a
        ''' SoapHttpClientProtocol reference sets the base Url directly and bypasses the rule.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old URL is compared with the new one. Credentials are turned off only when
                ' the client moves from local to non-local while they were switched on
                ' automatically. Example: old host localhost on port 8080 and new host elsewhere
                ' gives True, True, True, so credentials go off. Localhost 8080 to localhost 9090
                ' fails the third test and leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False. Going
                    ' through the shadowed setter would turn the automatic choice into a
                    ' deliberate one.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check reads the old
                ' URL from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, True or False, marks the setting as explicit.
        ''' After that, Url changes leave it alone.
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
        ''' One completion event per operation, raised from the callback of the matching Async call.
        ''' Nothing is raised when no handler is attached.
        ''' </summary>
        Public Event TestConvertValetTicketCompleted As TestConvertValetTicketCompletedEventHandler
        
        Public Event RetrieveProviderCodeCompleted As RetrieveProviderCodeCompletedEventHandler
        
        Public Event InsertRecordCompleted As InsertRecordCompletedEventHandler
        
        Public Event ConvertValetTicketCompleted As ConvertValetTicketCompletedEventHandler
        
        Public Event ProcessPaymentCompleted As ProcessPaymentCompletedEventHandler
        
        Public Event SendToCashBookCompleted As SendToCashBookCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal, wrapped: the arguments travel as child elements of one request element
        ''' named after the operation. The parameter names below become those element names, so
        ''' renaming a parameter changes the message the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TestConvertValetTicket", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestConvertValetTicket(ByVal ParkingTransID As Long, ByVal TicketNumber As String, ByVal CPMSTicketID As String, ByVal DeviceID As Integer, ByVal LocationID As Integer) As ValetTicketConversionReturnValue
            ' Invoke blocks until the reply arrives and sends the arguments in this array order.
            ' On a SOAP fault or transport error it throws instead of returning. Index 0 of the
            ' result array holds the return value.
            Dim results() As Object = Me.Invoke("TestConvertValetTicket", New Object() {ParkingTransID, TicketNumber, CPMSTicketID, DeviceID, LocationID})
            Return CType(results(0),ValetTicketConversionReturnValue)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state.
        ''' </summary>
        Public Overloads Sub TestConvertValetTicketAsync(ByVal ParkingTransID As Long, ByVal TicketNumber As String, ByVal CPMSTicketID As String, ByVal DeviceID As Integer, ByVal LocationID As Integer)
            Me.TestConvertValetTicketAsync(ParkingTransID, TicketNumber, CPMSTicketID, DeviceID, LocationID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once; the reply arrives later through the cached callback. The userState
        ''' object comes back unchanged in the event arguments and is the key CancelAsync uses to
        ''' find this call.
        ''' </summary>
        Public Overloads Sub TestConvertValetTicketAsync(ByVal ParkingTransID As Long, ByVal TicketNumber As String, ByVal CPMSTicketID As String, ByVal DeviceID As Integer, ByVal LocationID As Integer, ByVal userState As Object)
            If (Me.TestConvertValetTicketOperationCompleted Is Nothing) Then
                Me.TestConvertValetTicketOperationCompleted = AddressOf Me.OnTestConvertValetTicketOperationCompleted
            End If
            Me.InvokeAsync("TestConvertValetTicket", New Object() {ParkingTransID, TicketNumber, CPMSTicketID, DeviceID, LocationID}, Me.TestConvertValetTicketOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the base class finishes the call. Me.TestConvertValetTicketCompletedEvent is
        ''' the hidden delegate field behind the event, so when no handler is attached the check
        ''' skips building event arguments and the result is discarded.
        ''' </summary>
        Private Sub OnTestConvertValetTicketOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestConvertValetTicketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through as they are. A failed
                ' call raises the event with Error set rather than throwing, so handlers need to
                ' inspect Error and Cancelled.
                RaiseEvent TestConvertValetTicketCompleted(Me, New TestConvertValetTicketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped literal form as above: the single ParkingTransID argument is sent as an
        ''' element of that name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RetrieveProviderCode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RetrieveProviderCode(ByVal ParkingTransID As Long) As String()
            Dim results() As Object = Me.Invoke("RetrieveProviderCode", New Object() {ParkingTransID})
            ' If results(0) is Nothing, the cast yields Nothing instead of an empty array, so
            ' callers must check before indexing.
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub RetrieveProviderCodeAsync(ByVal ParkingTransID As Long)
            Me.RetrieveProviderCodeAsync(ParkingTransID, Nothing)
        End Sub
        
        Public Overloads Sub RetrieveProviderCodeAsync(ByVal ParkingTransID As Long, ByVal userState As Object)
            If (Me.RetrieveProviderCodeOperationCompleted Is Nothing) Then
                Me.RetrieveProviderCodeOperationCompleted = AddressOf Me.OnRetrieveProviderCodeOperationCompleted
            End If
            Me.InvokeAsync("RetrieveProviderCode", New Object() {ParkingTransID}, Me.RetrieveProviderCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnRetrieveProviderCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.RetrieveProviderCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RetrieveProviderCodeCompleted(Me, New RetrieveProviderCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertRecord", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub InsertRecord()
            ' New Object(-1) {} is a zero-length array. The operation sends no arguments and
            ' returns nothing, so the result array from Invoke is ignored.
            Me.Invoke("InsertRecord", New Object(-1) {})
        End Sub
        
        Public Overloads Sub InsertRecordAsync()
            Me.InsertRecordAsync(Nothing)
        End Sub
        
        Public Overloads Sub InsertRecordAsync(ByVal userState As Object)
            If (Me.InsertRecordOperationCompleted Is Nothing) Then
                Me.InsertRecordOperationCompleted = AddressOf Me.OnInsertRecordOperationCompleted
            End If
            Me.InvokeAsync("InsertRecord", New Object(-1) {}, Me.InsertRecordOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertRecordOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertRecordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value, the plain AsyncCompletedEventArgs is enough; it carries
                ' only Error, Cancelled and UserState.
                RaiseEvent InsertRecordCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The whole request object is sent as the single argument, so its public members define
        ''' the request body. TestConvertValetTicket instead sends separate scalar parameters but
        ''' returns the same ValetTicketConversionReturnValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConvertValetTicket", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConvertValetTicket(ByVal ConvertValetTicketRequest As ConvertValetTicketRequest) As ValetTicketConversionReturnValue
            Dim results() As Object = Me.Invoke("ConvertValetTicket", New Object() {ConvertValetTicketRequest})
            Return CType(results(0),ValetTicketConversionReturnValue)
        End Function
        
        Public Overloads Sub ConvertValetTicketAsync(ByVal ConvertValetTicketRequest As ConvertValetTicketRequest)
            Me.ConvertValetTicketAsync(ConvertValetTicketRequest, Nothing)
        End Sub
        
        Public Overloads Sub ConvertValetTicketAsync(ByVal ConvertValetTicketRequest As ConvertValetTicketRequest, ByVal userState As Object)
            If (Me.ConvertValetTicketOperationCompleted Is Nothing) Then
                Me.ConvertValetTicketOperationCompleted = AddressOf Me.OnConvertValetTicketOperationCompleted
            End If
            Me.InvokeAsync("ConvertValetTicket", New Object() {ConvertValetTicketRequest}, Me.ConvertValetTicketOperationCompleted, userState)
        End Sub
        
        Private Sub OnConvertValetTicketOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConvertValetTicketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConvertValetTicketCompleted(Me, New ConvertValetTicketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DeviceID and LocationID are strings in this operation, whereas TestConvertValetTicket
        ''' takes them as Integer. Callers must convert to match each operation's signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessPayment", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPayment(ByVal ParkingTransID As Long, ByVal DeviceID As String, ByVal LocationID As String, ByVal Commit As Boolean) As ValetPaymentNotificationReturnValue
            Dim results() As Object = Me.Invoke("ProcessPayment", New Object() {ParkingTransID, DeviceID, LocationID, Commit})
            Return CType(results(0),ValetPaymentNotificationReturnValue)
        End Function
        
        Public Overloads Sub ProcessPaymentAsync(ByVal ParkingTransID As Long, ByVal DeviceID As String, ByVal LocationID As String, ByVal Commit As Boolean)
            Me.ProcessPaymentAsync(ParkingTransID, DeviceID, LocationID, Commit, Nothing)
        End Sub
        
        Public Overloads Sub ProcessPaymentAsync(ByVal ParkingTransID As Long, ByVal DeviceID As String, ByVal LocationID As String, ByVal Commit As Boolean, ByVal userState As Object)
            If (Me.ProcessPaymentOperationCompleted Is Nothing) Then
                Me.ProcessPaymentOperationCompleted = AddressOf Me.OnProcessPaymentOperationCompleted
            End If
            Me.InvokeAsync("ProcessPayment", New Object() {ParkingTransID, DeviceID, LocationID, Commit}, Me.ProcessPaymentOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessPaymentOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessPaymentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessPaymentCompleted(Me, New ProcessPaymentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Arguments go in the order shift number, end time, amount, device, location. CashAmount
        ''' is a Double, and the result is the base return type rather than a ticket result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendToCashBook", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendToCashBook(ByVal ShiftNumber As Integer, ByVal ShiftEndDateTime As Date, ByVal CashAmount As Double, ByVal DeviceID As String, ByVal LocationID As String) As ValetBaseReturnValue
            Dim results() As Object = Me.Invoke("SendToCashBook", New Object() {ShiftNumber, ShiftEndDateTime, CashAmount, DeviceID, LocationID})
            Return CType(results(0),ValetBaseReturnValue)
        End Function
        
        Public Overloads Sub SendToCashBookAsync(ByVal ShiftNumber As Integer, ByVal ShiftEndDateTime As Date, ByVal CashAmount As Double, ByVal DeviceID As String, ByVal LocationID As String)
            Me.SendToCashBookAsync(ShiftNumber, ShiftEndDateTime, CashAmount, DeviceID, LocationID, Nothing)
        End Sub
        
        Public Overloads Sub SendToCashBookAsync(ByVal ShiftNumber As Integer, ByVal ShiftEndDateTime As Date, ByVal CashAmount As Double, ByVal DeviceID As String, ByVal LocationID As String, ByVal userState As Object)
            If (Me.SendToCashBookOperationCompleted Is Nothing) Then
                Me.SendToCashBookOperationCompleted = AddressOf Me.OnSendToCashBookOperationCompleted
            End If
            Me.InvokeAsync("SendToCashBook", New Object() {ShiftNumber, ShiftEndDateTime, CashAmount, DeviceID, LocationID}, Me.SendToCashBookOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendToCashBookOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendToCashBookCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendToCashBookCompleted(Me, New SendToCashBookCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Public Shadows makes the base cancellation callable from outside this class. Pass the
        ''' same userState object that was given to the Async call; a call started with Nothing as
        ''' its state is matched by Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host equals localhost, compared case-insensitively,
        ''' and its port is 1024 or higher. Example: localhost on port 8080 gives True; localhost on
        ''' port 80 gives False; another host on port 8080 gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL, or the String.Empty instance itself, returns False before any
            ' parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri needs an absolute URI. A relative or malformed string throws
            ' UriFormatException here, and the exception propagates out of the constructor or the
            ' Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port supplies the scheme's default when none is written. A localhost http URL
            ' with no explicit port therefore reads as 80 and fails the test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Result type of both ticket-conversion operations. It extends ValetBaseReturnValue, so it
    ''' also carries whatever the base type holds. The XML serializer maps each public property to
    ''' an element of the same name, so renaming a property stops that value being read from
    ''' replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ValetTicketConversionReturnValue
        Inherits ValetBaseReturnValue
        
        ''' <summary>
        ''' Value-type fields such as this Date and the Integers and Doubles below fall back to
        ''' Date.MinValue or zero when a reply omits their elements. A missing value therefore
        ''' cannot be told apart from a real zero.
        ''' </summary>
        Private cPMSEntryTimeField As Date
        
        Private cPMSEntryTerminalNumberField As Integer
        
        Private cPMSCardTypeField As Integer
        
        Private cPMSPrebookingReservationIDField As String
        
        Private cPMSPrebookingValidFromField As Date
        
        Private cPMSPrebookingValidToField As Date
        
        ''' <summary>
        ''' Money amounts on this class are Double, while PrebookingExtraItem uses Decimal. VB
        ''' widens Decimal to Double when the two are mixed, so such arithmetic carries Double
        ''' rounding.
        ''' </summary>
        Private cPMSPrebookingAmountParkingField As Double
        
        Private cPMSPrebookingAmountParkingGSTField As Double
        
        Private cPMSPrebookingAmountExtrasField As Double
        
        Private cPMSPrebookingAmountExtrasGSTField As Double
        
        ''' <summary>
        ''' Nothing when the reply has no extras element. Otherwise the serializer reads a wrapper
        ''' element named after the property, holding one PrebookingExtra element per entry.
        ''' </summary>
        Private cPMSPrebookingExtrasField() As PrebookingExtra
        
        Private cPMSPrebookingCustomerLastNameField As String
        
        Private cPMSPrebookingCustomerFirstNameField As String
        
        Private cPMSPrebookingVehicleRegistrationNoField As String
        
        Private cPMSPrebookingVehicleMakeField As String
        
        Private cPMSPrebookingVehicleModelField As String
        
        Private cPMSPrebookingVehicleColorField As String
        
        ''' <summary>
        ''' The service returns the ticket identifier as a string, matching the String CPMSTicketID
        ''' parameter of TestConvertValetTicket.
        ''' </summary>
        Private cPMSTicketIDField As String
        
        Public Property CPMSEntryTime() As Date
            Get
                Return Me.cPMSEntryTimeField
            End Get
            Set
                Me.cPMSEntryTimeField = value
            End Set
        End Property
        
        Public Property CPMSEntryTerminalNumber() As Integer
            Get
                Return Me.cPMSEntryTerminalNumberField
            End Get
            Set
                Me.cPMSEntryTerminalNumberField = value
            End Set
        End Property
        
        Public Property CPMSCardType() As Integer
            Get
                Return Me.cPMSCardTypeField
            End Get
            Set
                Me.cPMSCardTypeField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingReservationID() As String
            Get
                Return Me.cPMSPrebookingReservationIDField
            End Get
            Set
                Me.cPMSPrebookingReservationIDField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingValidFrom() As Date
            Get
                Return Me.cPMSPrebookingValidFromField
            End Get
            Set
                Me.cPMSPrebookingValidFromField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingValidTo() As Date
            Get
                Return Me.cPMSPrebookingValidToField
            End Get
            Set
                Me.cPMSPrebookingValidToField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingAmountParking() As Double
            Get
                Return Me.cPMSPrebookingAmountParkingField
            End Get
            Set
                Me.cPMSPrebookingAmountParkingField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingAmountParkingGST() As Double
            Get
                Return Me.cPMSPrebookingAmountParkingGSTField
            End Get
            Set
                Me.cPMSPrebookingAmountParkingGSTField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingAmountExtras() As Double
            Get
                Return Me.cPMSPrebookingAmountExtrasField
            End Get
            Set
                Me.cPMSPrebookingAmountExtrasField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingAmountExtrasGST() As Double
            Get
                Return Me.cPMSPrebookingAmountExtrasGSTField
            End Get
            Set
                Me.cPMSPrebookingAmountExtrasGSTField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns the array reference itself, not a copy, so edits to its elements show
        ''' in this object.
        ''' </summary>
        Public Property CPMSPrebookingExtras() As PrebookingExtra()
            Get
                Return Me.cPMSPrebookingExtrasField
            End Get
            Set
                Me.cPMSPrebookingExtrasField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingCustomerLastName() As String
            Get
                Return Me.cPMSPrebookingCustomerLastNameField
            End Get
            Set
                Me.cPMSPrebookingCustomerLastNameField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingCustomerFirstName() As String
            Get
                Return Me.cPMSPrebookingCustomerFirstNameField
            End Get
            Set
                Me.cPMSPrebookingCustomerFirstNameField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingVehicleRegistrationNo() As String
            Get
                Return Me.cPMSPrebookingVehicleRegistrationNoField
            End Get
            Set
                Me.cPMSPrebookingVehicleRegistrationNoField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingVehicleMake() As String
            Get
                Return Me.cPMSPrebookingVehicleMakeField
            End Get
            Set
                Me.cPMSPrebookingVehicleMakeField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingVehicleModel() As String
            Get
                Return Me.cPMSPrebookingVehicleModelField
            End Get
            Set
                Me.cPMSPrebookingVehicleModelField = value
            End Set
        End Property
        
        Public Property CPMSPrebookingVehicleColor() As String
            Get
                Return Me.cPMSPrebookingVehicleColorField
            End Get
            Set
                Me.cPMSPrebookingVehicleColorField = value
            End Set
        End Property
        
        Public Property CPMSTicketID() As String
            Get
                Return Me.cPMSTicketIDField
            End Get
            Set
                Me.cPMSTicketIDField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One prebooked extra with its identifying codes. Amounts sit on its items rather than on the
    ''' extra itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PrebookingExtra
        
        Private extra_CodeField As String
        
        Private extra_NameField As String
        
        ''' <summary>
        ''' Per-item detail for this extra. It is Nothing when the element is absent and is read the
        ''' same way as CPMSPrebookingExtras.
        ''' </summary>
        Private extraItemsField() As PrebookingExtraItem
        
        Private gL_CodeField As String
        
        ''' <summary>
        ''' Revenue_Code appears both here and on each PrebookingExtraItem. The two are read
        ''' separately, and nothing here keeps them equal.
        ''' </summary>
        Private revenue_CodeField As String
        
        Public Property Extra_Code() As String
            Get
                Return Me.extra_CodeField
            End Get
            Set
                Me.extra_CodeField = value
            End Set
        End Property
        
        Public Property Extra_Name() As String
            Get
                Return Me.extra_NameField
            End Get
            Set
                Me.extra_NameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with the other array properties, the caller receives the live array and must check
        ''' for Nothing before looping.
        ''' </summary>
        Public Property ExtraItems() As PrebookingExtraItem()
            Get
                Return Me.extraItemsField
            End Get
            Set
                Me.extraItemsField = value
            End Set
        End Property
        
        Public Property GL_Code() As String
            Get
                Return Me.gL_CodeField
            End Get
            Set
                Me.gL_CodeField = value
            End Set
        End Property
        
        Public Property Revenue_Code() As String
            Get
                Return Me.revenue_CodeField
            End Get
            Set
                Me.revenue_CodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A single line of a prebooked extra: its codes, quantity, gross and GST amounts, prepaid
    ''' amounts and GST rate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PrebookingExtraItem
        
        Private extraItem_CodeField As String
        
        Private extraItem_NameField As String
        
        Private extraItem_ProviderCodeField As String
        
        ''' <summary>
        ''' An integer status code; a missing element leaves it at 0.
        ''' </summary>
        Private extraItem_DeliveryStatusField As Integer
        
        ''' <summary>
        ''' An Integer quantity; nothing here multiplies it into the amounts, which are taken as
        ''' sent.
        ''' </summary>
        Private quantityField As Integer
        
        ''' <summary>
        ''' The amounts and the rate are Decimal, so they keep the exact decimal digits written in
        ''' the XML, unlike the Double totals on the conversion result. No link between gross, GST,
        ''' prepaid amount and rate is checked or computed here.
        ''' </summary>
        Private amount_GrossField As Decimal
        
        Private amount_GSTField As Decimal
        
        Private amountPrepaid_GrossField As Decimal
        
        Private amountPrepaid_GSTField As Decimal
        
        Private rate_GSTField As Decimal
        
        ''' <summary>
        ''' Revenue code of the item itself, read separately from the one on the parent
        ''' PrebookingExtra.
        ''' </summary>
        Private revenue_CodeField As String
        
        Public Property ExtraItem_Code() As String
            Get
                Return Me.extraItem_CodeField
            End Get
            Set
                Me.extraItem_CodeField = value
            End Set
        End Property
        
        Public Property ExtraItem_Name() As String
            Get
                Return Me.extraItem_NameField
            End Get
            Set
                Me.extraItem_NameField = value
            End Set
        End Property
        
        Public Property ExtraItem_ProviderCode() As String
            Get
                Return Me.extraItem_ProviderCodeField
            End Get
            Set
                Me.extraItem_ProviderCodeField = value
            End Set
        End Property
        
        Public Property ExtraItem_DeliveryStatus() As Integer
            Get
                Return Me.extraItem_DeliveryStatusField
            End Get
            Set
                Me.extraItem_DeliveryStatusField = value
            End Set
        End Property
        
        Public Property Quantity() As Integer
            Get
                Return Me.quantityField
            End Get
            Set
                Me.quantityField = value
            End Set
        End Property
        
        Public Property Amount_Gross() As Decimal
            Get
                Return Me.amount_GrossField
            End Get
            Set
                Me.amount_GrossField = value
            End Set
        End Property
        
        Public Property Amount_GST() As Decimal
            Get
                Return Me.amount_GSTField
            End Get
            Set
                Me.amount_GSTField = value
            End Set
        End Property
        
        Public Property AmountPrepaid_Gross() As Decimal
            Get
                Return Me.amountPrepaid_GrossField
            End Get
            Set
                Me.amountPrepaid_GrossField = value
            End Set
        End Property
        
        Public Property AmountPrepaid_GST() As Decimal
            Get
                Return Me.amountPrepaid_GSTField
            End Get
            Set
                Me.amountPrepaid_GSTField = value
            End Set
        End Property
        
        Public Property Rate_GST() As Decimal
            Get
                Return Me.rate_GSTField
            End Get
            Set
                Me.rate_GSTField = value
            End Set
        End Property
        
        Public Property Revenue_Code() As String
            Get
                Return Me.revenue_CodeField
            End Get
            Set
                Me.revenue_CodeField = value
            End Set
        End Property
    End Class
End Namespace
