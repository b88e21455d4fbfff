' Declares a SOAP client for a web service with four operations (card authorization, card charge,
' property lookup and property charge), together with the XML-serializable request and response
' classes those operations send and receive. Each operation has a blocking method and an
' asynchronous pair. The blocking method hands its request object to the base protocol's Invoke
' and casts the first result. The asynchronous pair starts InvokeAsync with a cached callback,
' which turns the base completion arguments into a typed event. The endpoint URL comes from
' application settings. A private flag, shared by the constructor and the shadowed Url and
' UseDefaultCredentials properties, records whether credentials were chosen explicitly. The data
' classes are plain field-backed properties whose XML attributes fix the element, attribute and
' array layout on the wire.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CME2
    
    ''' <summary>
    ''' Proxy for the service binding; the SOAP action and XML element names in each method's
    ''' attributes must match the service contract, because the base class builds each request
    ''' envelope from them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CME2_GenericSoap", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/Generic.wsdl")>  _
    Public Class CME2_Generic
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion delegate for CCAuthorizeAsync, created on first use and reused for
        ''' every later call; the next three fields do the same for the other operations.
        ''' </summary>
        Private CCAuthorizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CCChargeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PropertyLookupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PropertyChargeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the endpoint is a localhost URL and default credentials were switched
        ''' on implicitly by the constructor; any explicit assignment to UseDefaultCredentials sets
        ''' it to True for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The order here matters: Url is assigned through the shadowed setter first, and only then
        ''' is the credential choice made from the new URL.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' At this point the base URL is still unset, so the setter's localhost test on the old
            ' value fails and credentials are left alone; only the branch below decides them.
            Me.Url = My.MySettings.Default.ElriRia_CME2_CME2_Generic
            ' Example: a configured URL with host "localhost" and port 8080 enables default
            ' credentials and leaves the flag False, so a later switch to a remote host can undo
            ' it; a URL on port 80 or any other host takes the else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing endpoints can withdraw credentials that were only
        ''' turned on because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL was local, nobody set credentials
                ' explicitly, and the new URL is not local. Moving from one local port to another,
                ' or from a remote URL anywhere, leaves credentials unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the explicit-choice flag stays
                    ' False; going through the shadowed setter would mark this automatic reset as
                    ' a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The credential check above reads the old value, so the URL must be replaced only
                ' after it.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made an explicit choice, which
        ''' stops the Url setter from overriding it later.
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
        
        Public Event CCAuthorizeCompleted As CCAuthorizeCompletedEventHandler
        
        Public Event CCChargeCompleted As CCChargeCompletedEventHandler
        
        Public Event PropertyLookupCompleted As PropertyLookupCompletedEventHandler
        
        Public Event PropertyChargeCompleted As PropertyChargeCompletedEventHandler
        
        ''' <summary>
        ''' Synchronous call: blocks until the response arrives; a SOAP fault from the service
        ''' surfaces as a SoapException thrown from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://VALRALIN/CME2/Generic/1.0/Generic.wsdl/CCAuthorize", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CCAuthorize(<System.Xml.Serialization.XmlElementAttribute("CCAuthorize", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> ByVal CCAuthorize1 As CCAuthorizeType) As <System.Xml.Serialization.XmlElementAttribute("CCAuthorizeResponse", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> CCAuthorizeResponseType
            ' Invoke locates this method by the name string to read its SOAP attributes, so the
            ' string must match the method name exactly; with the bare parameter style the request
            ' object becomes the whole body element.
            Dim results() As Object = Me.Invoke("CCAuthorize", New Object() {CCAuthorize1})
            ' The response body element is deserialized into the single return slot; under Option
            ' Strict an unexpected type here throws InvalidCastException.
            Return CType(results(0),CCAuthorizeResponseType)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no user state; the result is delivered only through
        ''' CCAuthorizeCompleted.
        ''' </summary>
        Public Overloads Sub CCAuthorizeAsync(ByVal CCAuthorize1 As CCAuthorizeType)
            Me.CCAuthorizeAsync(CCAuthorize1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once; the outcome, including any error or cancellation, arrives later through
        ''' CCAuthorizeCompleted.
        ''' </summary>
        Public Overloads Sub CCAuthorizeAsync(ByVal CCAuthorize1 As CCAuthorizeType, ByVal userState As Object)
            ' Creating the delegate once avoids a new allocation per call; every call shares the
            ' same callback.
            If (Me.CCAuthorizeOperationCompleted Is Nothing) Then
                Me.CCAuthorizeOperationCompleted = AddressOf Me.OnCCAuthorizeOperationCompleted
            End If
            ' userState travels back in the completion arguments and is also the key CancelAsync
            ' uses to find this call, so concurrent calls that need to be told apart or cancelled
            ' need distinct state objects.
            Me.InvokeAsync("CCAuthorize", New Object() {CCAuthorize1}, Me.CCAuthorizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Invoked by the base class once the asynchronous call finishes, on the synchronization
        ''' context captured when InvokeAsync started, so UI handlers run on their own thread.
        ''' </summary>
        Private Sub OnCCAuthorizeOperationCompleted(ByVal arg As Object)
            ' CCAuthorizeCompletedEvent is the hidden delegate field behind the event; with no
            ' subscriber the result, and any error it carries, is dropped without notice.
            If (Not (Me.CCAuthorizeCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs, so the cast cannot fail
                ' here; Results, Error, Cancelled and UserState are copied into the typed event
                ' arguments.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CCAuthorizeCompleted(Me, New CCAuthorizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same blocking pattern as CCAuthorize, with its own action, request and response element
        ''' names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://VALRALIN/CME2/Generic/1.0/Generic.wsdl/CCCharge", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CCCharge(<System.Xml.Serialization.XmlElementAttribute("CCCharge", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> ByVal CCCharge1 As CCChargeType) As <System.Xml.Serialization.XmlElementAttribute("CCChargeResponse", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> CCChargeResponseType
            Dim results() As Object = Me.Invoke("CCCharge", New Object() {CCCharge1})
            Return CType(results(0),CCChargeResponseType)
        End Function
        
        ''' <summary>
        ''' Overload without user state; the result comes only through CCChargeCompleted.
        ''' </summary>
        Public Overloads Sub CCChargeAsync(ByVal CCCharge1 As CCChargeType)
            Me.CCChargeAsync(CCCharge1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate and userState rules as CCAuthorizeAsync.
        ''' </summary>
        Public Overloads Sub CCChargeAsync(ByVal CCCharge1 As CCChargeType, ByVal userState As Object)
            If (Me.CCChargeOperationCompleted Is Nothing) Then
                Me.CCChargeOperationCompleted = AddressOf Me.OnCCChargeOperationCompleted
            End If
            Me.InvokeAsync("CCCharge", New Object() {CCCharge1}, Me.CCChargeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CCChargeCompleted only when a handler is attached; otherwise the outcome is
        ''' discarded.
        ''' </summary>
        Private Sub OnCCChargeOperationCompleted(ByVal arg As Object)
            If (Not (Me.CCChargeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CCChargeCompleted(Me, New CCChargeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup; the response may list several accounts, so callers read its Accounts
        ''' array rather than a single record.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://VALRALIN/CME2/Generic/1.0/Generic.wsdl/PropertyLookup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function PropertyLookup(<System.Xml.Serialization.XmlElementAttribute("PropertyLookup", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> ByVal PropertyLookup1 As PropertyLookupType) As <System.Xml.Serialization.XmlElementAttribute("PropertyLookupResponse", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> PropertyLookupResponseType
            Dim results() As Object = Me.Invoke("PropertyLookup", New Object() {PropertyLookup1})
            Return CType(results(0),PropertyLookupResponseType)
        End Function
        
        ''' <summary>
        ''' Overload without user state; the result comes only through PropertyLookupCompleted.
        ''' </summary>
        Public Overloads Sub PropertyLookupAsync(ByVal PropertyLookup1 As PropertyLookupType)
            Me.PropertyLookupAsync(PropertyLookup1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate and userState rules as the other asynchronous starters.
        ''' </summary>
        Public Overloads Sub PropertyLookupAsync(ByVal PropertyLookup1 As PropertyLookupType, ByVal userState As Object)
            If (Me.PropertyLookupOperationCompleted Is Nothing) Then
                Me.PropertyLookupOperationCompleted = AddressOf Me.OnPropertyLookupOperationCompleted
            End If
            Me.InvokeAsync("PropertyLookup", New Object() {PropertyLookup1}, Me.PropertyLookupOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PropertyLookupCompleted only when a handler is attached; otherwise the outcome is
        ''' discarded.
        ''' </summary>
        Private Sub OnPropertyLookupOperationCompleted(ByVal arg As Object)
            If (Not (Me.PropertyLookupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PropertyLookupCompleted(Me, New PropertyLookupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking property charge; success or failure is reported in the response fields unless
        ''' the service returns a SOAP fault, which is thrown instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://VALRALIN/CME2/Generic/1.0/Generic.wsdl/PropertyCharge", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function PropertyCharge(<System.Xml.Serialization.XmlElementAttribute("PropertyCharge", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> ByVal PropertyCharge1 As PropertyChargeType) As <System.Xml.Serialization.XmlElementAttribute("PropertyChargeResponse", [Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")> PropertyChargeResponseType
            Dim results() As Object = Me.Invoke("PropertyCharge", New Object() {PropertyCharge1})
            Return CType(results(0),PropertyChargeResponseType)
        End Function
        
        ''' <summary>
        ''' Overload without user state; the result comes only through PropertyChargeCompleted.
        ''' </summary>
        Public Overloads Sub PropertyChargeAsync(ByVal PropertyCharge1 As PropertyChargeType)
            Me.PropertyChargeAsync(PropertyCharge1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate and userState rules as the other asynchronous starters.
        ''' </summary>
        Public Overloads Sub PropertyChargeAsync(ByVal PropertyCharge1 As PropertyChargeType, ByVal userState As Object)
            If (Me.PropertyChargeOperationCompleted Is Nothing) Then
                Me.PropertyChargeOperationCompleted = AddressOf Me.OnPropertyChargeOperationCompleted
            End If
            Me.InvokeAsync("PropertyCharge", New Object() {PropertyCharge1}, Me.PropertyChargeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PropertyChargeCompleted only when a handler is attached; otherwise the outcome is
        ''' discarded.
        ''' </summary>
        Private Sub OnPropertyChargeOperationCompleted(ByVal arg As Object)
            If (Not (Me.PropertyChargeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PropertyChargeCompleted(Me, New PropertyChargeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call registered under userState; that call still
        ''' completes through its event, with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returns early for null input, so the Uri constructor below never sees Nothing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string, so
            ' a bad configured URL fails in the constructor or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 gives True; localhost on the default port 80 gives
            ' False because 80 is below 1024.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body for CCAuthorize. XmlSerializer writes each property as a child element in
    ''' declaration order under the types namespace, so reordering properties changes the message
    ''' layout.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class CCAuthorizeType
        
        Private sourceSystemField As String
        
        Private outletCodeField As String
        
        ''' <summary>
        ''' Integer with no Specified flag, so it is always sent, as 0 when never assigned.
        ''' </summary>
        Private terminalIDField As Integer
        
        Private locationNumberField As String
        
        ''' <summary>
        ''' Written as an element like every other unattributed property.
        ''' </summary>
        Private transactionTypeField As TransactionTypeType
        
        Private merchantReferenceNumberField As String
        
        Private accountNumberField As String
        
        Private expirationDateField As String
        
        Private track1DataField As String
        
        Private track2DataField As String
        
        Private cVV2Field As String
        
        ''' <summary>
        ''' Sent through XmlConvert as an xs:double; the class applies no rounding or currency
        ''' scaling of its own.
        ''' </summary>
        Private transactionAmountField As Double
        
        Private billingLastNameField As String
        
        Private billingFirstNameInitialField As String
        
        Private billingStreetAddressField As String
        
        Private billingCityField As String
        
        Private billingStateField As String
        
        Private billingZipCodeField As String
        
        Public Property SourceSystem() As String
            Get
                Return Me.sourceSystemField
            End Get
            Set
                Me.sourceSystemField = value
            End Set
        End Property
        
        Public Property OutletCode() As String
            Get
                Return Me.outletCodeField
            End Get
            Set
                Me.outletCodeField = value
            End Set
        End Property
        
        Public Property TerminalID() As Integer
            Get
                Return Me.terminalIDField
            End Get
            Set
                Me.terminalIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Held as a string but declared as xs:integer in the schema, so it can carry any number of
        ''' digits; the text is expected to be a plain integer.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property LocationNumber() As String
            Get
                Return Me.locationNumberField
            End Get
            Set
                Me.locationNumberField = value
            End Set
        End Property
        
        Public Property TransactionType() As TransactionTypeType
            Get
                Return Me.transactionTypeField
            End Get
            Set
                Me.transactionTypeField = value
            End Set
        End Property
        
        Public Property MerchantReferenceNumber() As String
            Get
                Return Me.merchantReferenceNumberField
            End Get
            Set
                Me.merchantReferenceNumberField = value
            End Set
        End Property
        
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property
        
        Public Property ExpirationDate() As String
            Get
                Return Me.expirationDateField
            End Get
            Set
                Me.expirationDateField = value
            End Set
        End Property
        
        Public Property Track1Data() As String
            Get
                Return Me.track1DataField
            End Get
            Set
                Me.track1DataField = value
            End Set
        End Property
        
        Public Property Track2Data() As String
            Get
                Return Me.track2DataField
            End Get
            Set
                Me.track2DataField = value
            End Set
        End Property
        
        Public Property CVV2() As String
            Get
                Return Me.cVV2Field
            End Get
            Set
                Me.cVV2Field = value
            End Set
        End Property
        
        Public Property TransactionAmount() As Double
            Get
                Return Me.transactionAmountField
            End Get
            Set
                Me.transactionAmountField = value
            End Set
        End Property
        
        Public Property BillingLastName() As String
            Get
                Return Me.billingLastNameField
            End Get
            Set
                Me.billingLastNameField = value
            End Set
        End Property
        
        Public Property BillingFirstNameInitial() As String
            Get
                Return Me.billingFirstNameInitialField
            End Get
            Set
                Me.billingFirstNameInitialField = value
            End Set
        End Property
        
        Public Property BillingStreetAddress() As String
            Get
                Return Me.billingStreetAddressField
            End Get
            Set
                Me.billingStreetAddressField = value
            End Set
        End Property
        
        Public Property BillingCity() As String
            Get
                Return Me.billingCityField
            End Get
            Set
                Me.billingCityField = value
            End Set
        End Property
        
        Public Property BillingState() As String
            Get
                Return Me.billingStateField
            End Get
            Set
                Me.billingStateField = value
            End Set
        End Property
        
        Public Property BillingZipCode() As String
            Get
                Return Me.billingZipCodeField
            End Get
            Set
                Me.billingZipCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response to PropertyCharge; the outcome is reported in ResponseCode together with the two
    ''' message fields.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class PropertyChargeResponseType
        
        ''' <summary>
        ''' If the element is missing from the response, this deserializes as 0, since Integer has
        ''' no Specified companion.
        ''' </summary>
        Private responseCodeField As Integer
        
        Private userErrorMessageField As String
        
        Private detailErrorMessageField As String
        
        Public Property ResponseCode() As Integer
            Get
                Return Me.responseCodeField
            End Get
            Set
                Me.responseCodeField = value
            End Set
        End Property
        
        Public Property UserErrorMessage() As String
            Get
                Return Me.userErrorMessageField
            End Get
            Set
                Me.userErrorMessageField = value
            End Set
        End Property
        
        Public Property DetailErrorMessage() As String
            Get
                Return Me.detailErrorMessageField
            End Get
            Set
                Me.detailErrorMessageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array item for PropertyChargeType.BinDetails: code becomes an XML attribute and Value
    ''' becomes the element text, so an item with code "X" and Value 12.5 is written as a BinDetail
    ''' element with code="X" and text 12.5.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class BinDetailType
        
        Private codeField As String
        
        Private valueField As Decimal
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal is written through XmlConvert in invariant format, with a period as the decimal
        ''' separator whatever the local culture is.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As Decimal
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for PropertyCharge; the type and otherType properties are written as attributes
    ''' of the root element, and everything else is written as child elements in declaration order.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class PropertyChargeType
        
        Private sourceSystemField As String
        
        Private outletCodeField As String
        
        Private merchantReferenceNumberField As String
        
        ''' <summary>
        ''' Written as a nested element holding ChainCode and PropertyCode; left as Nothing, the
        ''' element is omitted.
        ''' </summary>
        Private postToPropertyField As PropertyReferenceType
        
        Private accountNumberField As String
        
        Private accountNameField As String
        
        Private roomNumberField As String
        
        ''' <summary>
        ''' Always sent, as 0 when never assigned.
        ''' </summary>
        Private coverCountField As Integer
        
        Private cashierIDField As String
        
        Private workstationIDField As String
        
        Private mealPeriodField As String
        
        Private transactionAmountField As Double
        
        ''' <summary>
        ''' Wrapped in a BinDetails element with one BinDetail child per entry; a Nothing array
        ''' omits the wrapper entirely.
        ''' </summary>
        Private binDetailsField() As BinDetailType
        
        Private typeField As AccountTypeType
        
        Private otherTypeField As String
        
        Public Property SourceSystem() As String
            Get
                Return Me.sourceSystemField
            End Get
            Set
                Me.sourceSystemField = value
            End Set
        End Property
        
        Public Property OutletCode() As String
            Get
                Return Me.outletCodeField
            End Get
            Set
                Me.outletCodeField = value
            End Set
        End Property
        
        Public Property MerchantReferenceNumber() As String
            Get
                Return Me.merchantReferenceNumberField
            End Get
            Set
                Me.merchantReferenceNumberField = value
            End Set
        End Property
        
        Public Property PostToProperty() As PropertyReferenceType
            Get
                Return Me.postToPropertyField
            End Get
            Set
                Me.postToPropertyField = value
            End Set
        End Property
        
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property
        
        Public Property AccountName() As String
            Get
                Return Me.accountNameField
            End Get
            Set
                Me.accountNameField = value
            End Set
        End Property
        
        Public Property RoomNumber() As String
            Get
                Return Me.roomNumberField
            End Get
            Set
                Me.roomNumberField = value
            End Set
        End Property
        
        Public Property CoverCount() As Integer
            Get
                Return Me.coverCountField
            End Get
            Set
                Me.coverCountField = value
            End Set
        End Property
        
        Public Property CashierID() As String
            Get
                Return Me.cashierIDField
            End Get
            Set
                Me.cashierIDField = value
            End Set
        End Property
        
        Public Property WorkstationID() As String
            Get
                Return Me.workstationIDField
            End Get
            Set
                Me.workstationIDField = value
            End Set
        End Property
        
        Public Property MealPeriod() As String
            Get
                Return Me.mealPeriodField
            End Get
            Set
                Me.mealPeriodField = value
            End Set
        End Property
        
        Public Property TransactionAmount() As Double
            Get
                Return Me.transactionAmountField
            End Get
            Set
                Me.transactionAmountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable False means a Nothing entry inside the array is skipped rather than written
        ''' as a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("BinDetail", IsNullable:=false)>  _
        Public Property BinDetails() As BinDetailType()
            Get
                Return Me.binDetailsField
            End Get
            Set
                Me.binDetailsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Attribute on the PropertyCharge element, not a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As AccountTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Attribute alongside type on the same element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property otherType() As String
            Get
                Return Me.otherTypeField
            End Get
            Set
                Me.otherTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Nested reference carried by both PropertyChargeType and PropertyLookupType; its two codes
    ''' are written as child elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class PropertyReferenceType
        
        Private chainCodeField As String
        
        Private propertyCodeField As String
        
        Public Property ChainCode() As String
            Get
                Return Me.chainCodeField
            End Get
            Set
                Me.chainCodeField = value
            End Set
        End Property
        
        Public Property PropertyCode() As String
            Get
                Return Me.propertyCodeField
            End Get
            Set
                Me.propertyCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One account in PropertyLookupResponseType.Accounts. The Vip and AvailableBalance value types
    ''' each have a Specified flag, so a missing element can be told apart from False or 0.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class AccountType
        
        Private postingNumberField As String
        
        Private numberField As String
        
        Private nameField As String
        
        ''' <summary>
        ''' Only meaningful when VipSpecified is True; when the element is absent it stays False.
        ''' </summary>
        Private vipField As Boolean
        
        Private vipFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified flag, so an absent element reads as False, the same as an explicit
        ''' false.
        ''' </summary>
        Private chargeAllowedField As Boolean
        
        Private availableBalanceField As Double
        
        ''' <summary>
        ''' Set to True by XmlSerializer when the AvailableBalance element is present; check it
        ''' before trusting a 0 balance.
        ''' </summary>
        Private availableBalanceFieldSpecified As Boolean
        
        Private typeField As AccountTypeType
        
        Private otherTypeField As String
        
        Public Property PostingNumber() As String
            Get
                Return Me.postingNumberField
            End Get
            Set
                Me.postingNumberField = value
            End Set
        End Property
        
        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set
                Me.numberField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Vip() As Boolean
            Get
                Return Me.vipField
            End Get
            Set
                Me.vipField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. When serializing, Vip is written only
        ''' while this is True; when reading, the serializer sets it whenever the element appears.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property VipSpecified() As Boolean
            Get
                Return Me.vipFieldSpecified
            End Get
            Set
                Me.vipFieldSpecified = value
            End Set
        End Property
        
        Public Property ChargeAllowed() As Boolean
            Get
                Return Me.chargeAllowedField
            End Get
            Set
                Me.chargeAllowedField = value
            End Set
        End Property
        
        Public Property AvailableBalance() As Double
            Get
                Return Me.availableBalanceField
            End Get
            Set
                Me.availableBalanceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same Specified convention as VipSpecified, applied to AvailableBalance.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AvailableBalanceSpecified() As Boolean
            Get
                Return Me.availableBalanceFieldSpecified
            End Get
            Set
                Me.availableBalanceFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Attribute on each Account element, read back from the response rather than sent.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As AccountTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property otherType() As String
            Get
                Return Me.otherTypeField
            End Get
            Set
                Me.otherTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response to PropertyLookup; carries the status code, the messages and the matching accounts.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class PropertyLookupResponseType
        
        Private responseCodeField As Integer
        
        Private userErrorMessageField As String
        
        Private detailErrorMessageField As String
        
        ''' <summary>
        ''' After deserialization this is Nothing when the Accounts wrapper is absent, and a
        ''' zero-length array when the wrapper is present but empty; callers must handle both.
        ''' </summary>
        Private accountsField() As AccountType
        
        Public Property ResponseCode() As Integer
            Get
                Return Me.responseCodeField
            End Get
            Set
                Me.responseCodeField = value
            End Set
        End Property
        
        Public Property UserErrorMessage() As String
            Get
                Return Me.userErrorMessageField
            End Get
            Set
                Me.userErrorMessageField = value
            End Set
        End Property
        
        Public Property DetailErrorMessage() As String
            Get
                Return Me.detailErrorMessageField
            End Get
            Set
                Me.detailErrorMessageField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each array item is read from an Account element; IsNullable False means no nil entries
        ''' are expected inside the wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Account", IsNullable:=false)>  _
        Public Property Accounts() As AccountType()
            Get
                Return Me.accountsField
            End Get
            Set
                Me.accountsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for PropertyLookup: SearchData holds the search text, and the type, otherType
    ''' and byName properties are sent as attributes of the root element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class PropertyLookupType
        
        Private sourceSystemField As String
        
        Private outletCodeField As String
        
        Private postToPropertyField As PropertyReferenceType
        
        Private searchDataField As String
        
        Private typeField As AccountTypeType
        
        Private otherTypeField As String
        
        ''' <summary>
        ''' Written only when byNameSpecified is True. Example: byName True with byNameSpecified
        ''' False sends no byName attribute at all, leaving the choice to the service.
        ''' </summary>
        Private byNameField As Boolean
        
        Private byNameFieldSpecified As Boolean
        
        Public Property SourceSystem() As String
            Get
                Return Me.sourceSystemField
            End Get
            Set
                Me.sourceSystemField = value
            End Set
        End Property
        
        Public Property OutletCode() As String
            Get
                Return Me.outletCodeField
            End Get
            Set
                Me.outletCodeField = value
            End Set
        End Property
        
        Public Property PostToProperty() As PropertyReferenceType
            Get
                Return Me.postToPropertyField
            End Get
            Set
                Me.postToPropertyField = value
            End Set
        End Property
        
        Public Property SearchData() As String
            Get
                Return Me.searchDataField
            End Get
            Set
                Me.searchDataField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As AccountTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property otherType() As String
            Get
                Return Me.otherTypeField
            End Get
            Set
                Me.otherTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property byName() As Boolean
            Get
                Return Me.byNameField
            End Get
            Set
                Me.byNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML; it only controls whether the byName attribute
        ''' is emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property byNameSpecified() As Boolean
            Get
                Return Me.byNameFieldSpecified
            End Get
            Set
                Me.byNameFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response to CCCharge; apart from the integer ResponseCode, every result code arrives as a
    ''' string, exactly as the service sent it.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class CCChargeResponseType
        
        Private responseCodeField As Integer
        
        Private authorizationCodeField As String
        
        Private cVV2ResponseCodeField As String
        
        Private aVSResponseCodeField As String
        
        Private cAVVResponseCodeField As String
        
        Private userErrorMessageField As String
        
        Private detailErrorMessageField As String
        
        ''' <summary>
        ''' Integer with no Specified flag, so a missing element reads as 0.
        ''' </summary>
        Public Property ResponseCode() As Integer
            Get
                Return Me.responseCodeField
            End Get
            Set
                Me.responseCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returned as received; this class applies no parsing or format check.
        ''' </summary>
        Public Property AuthorizationCode() As String
            Get
                Return Me.authorizationCodeField
            End Get
            Set
                Me.authorizationCodeField = value
            End Set
        End Property
        
        Public Property CVV2ResponseCode() As String
            Get
                Return Me.cVV2ResponseCodeField
            End Get
            Set
                Me.cVV2ResponseCodeField = value
            End Set
        End Property
        
        Public Property AVSResponseCode() As String
            Get
                Return Me.aVSResponseCodeField
            End Get
            Set
                Me.aVSResponseCodeField = value
            End Set
        End Property
        
        Public Property CAVVResponseCode() As String
            Get
                Return Me.cAVVResponseCodeField
            End Get
            Set
                Me.cAVVResponseCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Paired with DetailErrorMessage; both are Nothing when the service omits them.
        ''' </summary>
        Public Property UserErrorMessage() As String
            Get
                Return Me.userErrorMessageField
            End Get
            Set
                Me.userErrorMessageField = value
            End Set
        End Property
        
        Public Property DetailErrorMessage() As String
            Get
                Return Me.detailErrorMessageField
            End Get
            Set
                Me.detailErrorMessageField = value
            End Set
        End Property
    End Class
    
End Namespace
