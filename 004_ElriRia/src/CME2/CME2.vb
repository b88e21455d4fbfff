' Defines the XML data shapes sent to and received from a card-charge web service, along with the
' event-argument types that return results from its asynchronous calls. CCChargeType is the
' request payload, and CCAuthorizeResponseType is one reply shape. Each holds plain private fields
' behind get/set properties that XmlSerializer reads and writes by public property name, under the
' namespace set in XmlType. Each of the four CompletedEventArgs classes wraps an Object array
' passed in by a same-assembly caller. Its Result property first rethrows any stored failure and
' then casts element zero to the expected response type.
Option Strict On
Option Explicit On

Imports ElriRia.CME2
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CME2
    ''' <summary>
    ''' No setter validates or trims anything, so values such as ExpirationDate, AccountNumber or
    ''' BillingZipCode go into the XML exactly as assigned. Any format or length rules must be met
    ''' before assignment.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class CCChargeType
        
        ''' <summary>
        ''' A String field left as Nothing is omitted from the serialized element. An empty string
        ''' is written as an empty element instead, so the two are not interchangeable for the
        ''' receiving service.
        ''' </summary>
        Private sourceSystemField As String
        
        Private outletCodeField As String
        
        ''' <summary>
        ''' Because TerminalID is an Integer with no companion Specified property, it is always
        ''' written. If it is never set, the request carries 0 rather than leaving the element out.
        ''' </summary>
        Private terminalIDField As Integer
        
        Private locationNumberField As String
        
        ''' <summary>
        ''' TransactionType is typed as TransactionTypeType rather than String, so the serializer
        ''' writes whatever XML form that type defines, not free text.
        ''' </summary>
        Private transactionTypeField As TransactionTypeType
        
        Private merchantReferenceNumberField As String
        
        ''' <summary>
        ''' On the request the authorization code uses AuthorizationCodeType, but
        ''' CCAuthorizeResponseType carries it back as a plain String. The two values cannot be
        ''' assigned to each other without a conversion.
        ''' </summary>
        Private authorizationCodeField As AuthorizationCodeType
        
        Private accountNumberField As String
        
        Private expirationDateField As String
        
        Private track1DataField As String
        
        Private track2DataField As String
        
        Private cVV2Field As String
        
        Private chargeDescriptionField As String
        
        ''' <summary>
        ''' The amount is a Double, so a figure like 19.99 is stored as the nearest binary value.
        ''' Summing several Doubles before assigning can drift by tiny fractions. Like TerminalID,
        ''' it is always serialized and defaults to 0.
        ''' </summary>
        Private transactionAmountField As Double
        
        ''' <summary>
        ''' Nothing here leaves the IncludedAmounts wrapper out of the XML. An empty array writes
        ''' the wrapper with no children.
        ''' </summary>
        Private includedAmountsField() As IncludedAmountType
        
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
        
        Public Property AuthorizationCode() As AuthorizationCodeType
            Get
                Return Me.authorizationCodeField
            End Get
            Set
                Me.authorizationCodeField = value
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
        
        Public Property ChargeDescription() As String
            Get
                Return Me.chargeDescriptionField
            End Get
            Set
                Me.chargeDescriptionField = value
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
        ''' Each array entry becomes an IncludedAmount child inside the IncludedAmounts wrapper.
        ''' With IsNullable False, an entry that is Nothing is not written as a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("IncludedAmount", IsNullable:=false)>  _
        Public Property IncludedAmounts() As IncludedAmountType()
            Get
                Return Me.includedAmountsField
            End Get
            Set
                Me.includedAmountsField = value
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
    ''' This reply type is filled by XmlSerializer from the service's response. Any element missing
    ''' from that response leaves the matching field at its default: Nothing for strings and 0 for
    ''' ResponseCode.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Class CCAuthorizeResponseType
        
        ''' <summary>
        ''' Since an absent ResponseCode element also yields 0, a value of 0 alone cannot
        ''' distinguish "code 0 returned" from "no code returned".
        ''' </summary>
        Private responseCodeField As Integer
        
        Private authorizationCodeField As String
        
        Private cVV2ResponseCodeField As String
        
        Private aVSResponseCodeField As String
        
        Private cAVVResponseCodeField As String
        
        ''' <summary>
        ''' UserErrorMessage and DetailErrorMessage are independent strings. Either, both or neither
        ''' may be present, so each must be checked for Nothing separately.
        ''' </summary>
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
    ''' This class carries the outcome of an asynchronous authorize call to a completed-event
    ''' handler. The base AsyncCompletedEventArgs holds Error, Cancelled and UserState, and this
    ''' class adds the typed Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CCAuthorizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This holds the raw return values of the call. Result reads only element zero, so any
        ''' further elements are never exposed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in the same assembly can build these arguments.
        ''' Exception, cancelled and userState are handed to the base class unchanged, and the array
        ''' reference is stored without copying.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CCAuthorizeResponseType
            Get
                ' RaiseExceptionIfNecessary throws an InvalidOperationException when Cancelled is
                ' True. When Error is set, it throws a TargetInvocationException wrapping that
                ' error. Handlers should therefore check Error and Cancelled before reading
                ' Result.
                Me.RaiseExceptionIfNecessary
                ' CType throws InvalidCastException if element zero is some other type. An empty
                ' array raises IndexOutOfRangeException, and a Nothing array raises
                ' NullReferenceException.
                Return CType(Me.results(0),CCAuthorizeResponseType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This is the same pattern as the authorize arguments, but for the charge call. Result yields
    ''' a CCChargeResponseType after the same error and cancellation checks.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CCChargeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CCChargeResponseType
            Get
                ' The check runs on every read of Result, not once, so each access after a failed
                ' or cancelled call throws again.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CCChargeResponseType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This is the same pattern again for the property lookup call, with Result typed as
    ''' PropertyLookupResponseType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PropertyLookupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PropertyLookupResponseType
            Get
                ' Cancellation and errors surface here as exceptions, so a handler that reads
                ' Result without checking first will throw inside the event callback.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PropertyLookupResponseType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This final variant covers the property charge call. Its Result is cast to
    ''' PropertyChargeResponseType from element zero of the stored array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PropertyChargeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PropertyChargeResponseType
            Get
                ' Because the check comes before the cast, a failed call reports its wrapped error
                ' rather than a cast or index exception, even when the results array is empty or
                ' Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PropertyChargeResponseType)
            End Get
        End Property
    End Class
    
End Namespace
