Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2payuat
    
    ''' <summary>
    ''' Client for the service's "PaySoap" binding. Each operation comes as a blocking function plus
    ''' two ...Async overloads, and the async overloads report back through the matching
    ''' ...Completed event. Every call posts to the single Url. Every argument, including amounts,
    ''' currency and card data, is passed as a string exactly as the caller supplies it; nothing
    ''' here formats or checks values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PaySoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.0.0/")>  _
    Public Class Pay
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion callback per operation. Each is created on the first async call of its
        ''' operation and reused for every later one.
        ''' </summary>
        Private Request3DsNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion callback for RequestDcc3DsNoCardRead. It stays Nothing until the
        ''' first RequestDcc3DsNoCardReadAsync call assigns it, and later calls pass that same
        ''' delegate to InvokeAsync.
        ''' </summary>
        Private RequestDcc3DsNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion callback for CompletePay3DS. It is kept apart from the one for
        ''' Request3DsNoCardRead, so completions of the two steps of a 3-D Secure payment go to
        ''' their own handler methods and events.
        ''' </summary>
        Private CompletePay3DSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestNoCardReadByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion callback for ReverseByTxID. It follows the same lazy pattern as the
        ''' other callback fields: ReverseByTxIDAsync fills it in the first time it runs.
        ''' </summary>
        Private ReverseByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CompleteReferralOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestDccNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestDccCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion callback for GetStatusByTxID. The Ex variant uses
        ''' GetStatusByTxIDExOperationCompleted instead, so results from the two status calls never
        ''' cross over.
        ''' </summary>
        Private GetStatusByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetStatusByMerchantRefOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetStatusByTxIDExOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is the last of the fourteen callback fields, one per operation on this client, all
        ''' typed as SendOrPostCallback because InvokeAsync takes its completion callback in that
        ''' form.
        ''' </summary>
        Private GetStatusByMerchantRefExOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag becomes True once credentials are settled: either the caller set
        ''' UseDefaultCredentials, or the constructor found a non-local endpoint. While it is False,
        ''' the Url setter may still switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds the client from the application settings entry for the endpoint, then decides
        ''' UseDefaultCredentials from that address. The check just below parses the configured
        ''' address with System.Uri, so an address that is not a valid absolute URI makes
        ''' construction throw.
        ''' </summary>
        Public Sub New()
            ' Runs the SoapHttpClientProtocol constructor before anything here reads MyBase.Url or
            ' MyBase.UseDefaultCredentials through the shadowing properties.
            MyBase.New
            ' Assigning through Me.Url runs the shadowing setter below, so the credential rule is
            ' applied to the configured address too.
            Me.Url = Global.ElriRia.My.MySettings.Default.ElriRia_com_dravolix_web2payuat_Pay
            ' A localhost endpoint on a port of 1024 or above gets the process's default
            ' credentials automatically. The flag stays False so that pointing Url at a remote
            ' host later withdraws them again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowing UseDefaultCredentials setter of this
                ' class. As a side effect, that setter sets useDefaultCredentialsSetExplicitly to
                ' True.
                Me.UseDefaultCredentials = true
                ' This line must follow the one above, because it undoes the pin the setter just
                ' made. With the two lines swapped, the flag would end up True, and moving Url to
                ' a remote host later would keep the default credentials switched on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any other endpoint marks credentials as settled. No later Url change will touch
                ' UseDefaultCredentials unless the caller sets it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This property shadows rather than overrides. Code that holds the object as
        ''' SoapHttpClientProtocol or WebClientProtocol sets the base Url directly and skips the
        ''' credential rule below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base class. The getter adds no logic, so reading through
                ' a Pay reference or through a base-class reference gives the same value.
                Return MyBase.Url
            End Get
            Set
                ' All three tests must pass. For example, if the constructor loaded a localhost
                ' address on port 8080, default credentials are on and the flag is False; setting
                ' Url to a remote host name then passes the third test, and credentials are
                ' switched off. Because AndAlso short-circuits, System.Uri parses value here only
                ' when the first two tests pass. In other states, the new address reaches
                ' MyBase.Url without being parsed by this setter.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly instead of Me.UseDefaultCredentials,
                    ' so the flag stays False. Going through the shadowing setter would pin the
                    ' choice as though the caller had made it, and a later move back to localhost
                    ' could not restore the automatic behaviour.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The assignment comes last because the test above needs the previous address,
                ' still held in MyBase.Url. Assigning first would compare the new address with
                ' itself, and the local-to-remote transition would never be seen.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' The same Shadows caveat applies. A set made through a base-class reference changes the
        ''' credentials but leaves useDefaultCredentialsSetExplicitly untouched.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Passes through to the base class. The flag plays no part in reads, so the getter
                ' reports the effective setting whether it came from the constructor, the Url
                ' setter or a caller.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Setting the property at all, even to its current value, pins the choice. From
                ' then on, changing Url never resets UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event is raised when the matching ...Async call completes. If no handler is
        ''' attached at that moment, the result and any error are discarded.
        ''' </summary>
        Public Event Request3DsNoCardReadCompleted As Request3DsNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnRequestDcc3DsNoCardReadOperationCompleted, which is reached only through
        ''' RequestDcc3DsNoCardReadAsync. The blocking RequestDcc3DsNoCardRead function returns its
        ''' result directly and does not raise this event.
        ''' </summary>
        Public Event RequestDcc3DsNoCardReadCompleted As RequestDcc3DsNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Reports completions of CompletePay3DSAsync. The args carry the finished call's
        ''' UserState, so a handler can tell concurrent calls apart when the caller gave each one a
        ''' distinct userState value.
        ''' </summary>
        Public Event CompletePay3DSCompleted As CompletePay3DSCompletedEventHandler
        
        Public Event RequestNoCardReadByTxIDCompleted As RequestNoCardReadByTxIDCompletedEventHandler
        
        Public Event RequestNoCardReadCompleted As RequestNoCardReadCompletedEventHandler
        
        Public Event RequestCardReadCompleted As RequestCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Completions of ReverseByTxIDAsync arrive here. The handler test runs when the call
        ''' completes, not when it starts, so a handler attached after ReverseByTxIDAsync returns
        ''' but before the reply arrives still receives the outcome.
        ''' </summary>
        Public Event ReverseByTxIDCompleted As ReverseByTxIDCompletedEventHandler
        
        Public Event CompleteReferralCompleted As CompleteReferralCompletedEventHandler
        
        Public Event RequestDccNoCardReadCompleted As RequestDccNoCardReadCompletedEventHandler
        
        Public Event RequestDccCardReadCompleted As RequestDccCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByTxIDAsync only. GetStatusByTxIDExAsync has its own
        ''' GetStatusByTxIDExCompleted event, so a handler attached here does not see the Ex
        ''' variant's results.
        ''' </summary>
        Public Event GetStatusByTxIDCompleted As GetStatusByTxIDCompletedEventHandler
        
        Public Event GetStatusByMerchantRefCompleted As GetStatusByMerchantRefCompletedEventHandler
        
        Public Event GetStatusByTxIDExCompleted As GetStatusByTxIDExCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByMerchantRefExAsync. Its args are built by
        ''' OnGetStatusByMerchantRefExOperationCompleted from the same four parts of
        ''' InvokeCompletedEventArgs that every other operation uses.
        ''' </summary>
        Public Event GetStatusByMerchantRefExCompleted As GetStatusByMerchantRefExCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the request element is named after the operation, and
        ''' each parameter becomes a child element named after the parameter, in declaration order.
        ''' Renaming or reordering parameters therefore changes the message that is sent. The
        ''' ...Async overloads carry no attribute of their own; they reach this one through the
        ''' operation name. The 3-D Secure request takes MerchantCategory and DeviceCategory where
        ''' the other requests take UserData1 and UserData2, and it returns Web2PayResult3D.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/Request3DsNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Request3DsNoCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String) As Web2PayResult3D
            ' The object array must list the arguments in the same order as this function's
            ' parameters, because Invoke matches them by position. A SOAP fault or a transport
            ' failure comes back as an exception from Invoke, not as a result.
            Dim results() As Object = Me.Invoke("Request3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags})
            ' results(0) holds the operation's return value from the response.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' This convenience overload does no work of its own. It forwards its 23 arguments, in the
        ''' same order, to the overload that takes userState.
        ''' </summary>
        Public Overloads Sub Request3DsNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String)
            ' Passes Nothing as userState, so this call cannot be picked out in the event or
            ' targeted by CancelAsync.
            Me.Request3DsNoCardReadAsync(eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call in the background. The argument array here and the one in
        ''' Request3DsNoCardRead must match in content and order, because InvokeAsync serializes
        ''' them against the same SOAP method description that the blocking call uses.
        ''' </summary>
        Public Overloads Sub Request3DsNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            ' The delegate is created only once and is then shared by all async calls of this
            ' operation.
            If (Me.Request3DsNoCardReadOperationCompleted Is Nothing) Then
                ' AddressOf builds a delegate bound to this instance. Completions for this
                ' operation therefore come back to this Pay object and raise its own
                ' Request3DsNoCardReadCompleted event, not one on another client instance.
                Me.Request3DsNoCardReadOperationCompleted = AddressOf Me.OnRequest3DsNoCardReadOperationCompleted
            End If
            ' This returns at once. The name passed must match the synchronous function exactly,
            ' so that InvokeAsync finds its SOAP attribute and parameter layout. userState comes
            ' back unchanged as the event's UserState and is the key that CancelAsync uses.
            Me.InvokeAsync("Request3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags}, Me.Request3DsNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs when the call finishes, whether with a result, an error or a cancellation.
        ''' Errors are passed along in the event args rather than thrown, so a handler must check
        ''' Error and Cancelled before reading the result.
        ''' </summary>
        Private Sub OnRequest3DsNoCardReadOperationCompleted(ByVal arg As Object)
            ' Request3DsNoCardReadCompletedEvent is the hidden field Visual Basic declares for the
            ' event. It is Nothing while no handler is attached, and then the outcome, including
            ' any error, is dropped.
            If (Not (Me.Request3DsNoCardReadCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs, so this cast matches
                ' for calls started by Request3DsNoCardReadAsync. Any other object passed as arg
                ' would raise InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the four parts of the outcome into the operation's own args type. Results
                ' is the raw object array from the response, the same kind of array from which the
                ' blocking function takes results(0).
                RaiseEvent Request3DsNoCardReadCompleted(Me, New Request3DsNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same fields as Request3DsNoCardRead, with TxID and DccTxID added just before
        ''' OptionFlags. The argument arrays below must keep those two in that position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDcc3DsNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDcc3DsNoCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String) As Web2PayResult3D
            ' The argument order mirrors the parameter list: TxID and DccTxID come after
            ' UserData5.
            Dim results() As Object = Me.Invoke("RequestDcc3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' When results(0) is Nothing, CType returns Nothing instead of throwing, so a caller
            ' of this function must allow for a missing result object.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' Forwards 25 arguments with Nothing as userState. TxID and DccTxID must be passed by
        ''' position between UserData5 and OptionFlags, exactly as in the blocking function.
        ''' </summary>
        Public Overloads Sub RequestDcc3DsNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String)
            ' Every parameter is a String, and Option Strict is off, so swapping two arguments in
            ' this forwarding call would still compile. The values would then go out under the
            ' wrong element names, for example a TxID sent as DccTxID.
            Me.RequestDcc3DsNoCardReadAsync(eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background variant of RequestDcc3DsNoCardRead. It returns before the reply arrives, and
        ''' the Web2PayResult3D reaches the caller only through the args of the
        ''' RequestDcc3DsNoCardReadCompleted event.
        ''' </summary>
        Public Overloads Sub RequestDcc3DsNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal MerchantCategory As String,  _
                    ByVal DeviceCategory As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestDcc3DsNoCardReadOperationCompleted Is Nothing) Then
                ' The callback is an instance method. It reads this object's
                ' RequestDcc3DsNoCardReadCompletedEvent when the call completes, not when it
                ' starts.
                Me.RequestDcc3DsNoCardReadOperationCompleted = AddressOf Me.OnRequestDcc3DsNoCardReadOperationCompleted
            End If
            ' Same argument order as the synchronous call; userState travels separately.
            Me.InvokeAsync("RequestDcc3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDcc3DsNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises the event only when a handler is attached; otherwise the outcome is dropped.
        ''' </summary>
        Private Sub OnRequestDcc3DsNoCardReadOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field. When nothing is listening, building the args
            ' object is skipped entirely.
            If (Not (Me.RequestDcc3DsNoCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed alongside Results, not instead of it, so the args
                ' object describes a failed or cancelled call as well as a successful one.
                RaiseEvent RequestDcc3DsNoCardReadCompleted(Me, New RequestDcc3DsNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Second step of a 3-D Secure payment. MD and PaRes are passed through unchanged, and the
        ''' result type is again Web2PayResult3D.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/CompletePay3DS", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompletePay3DS( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal MD As String,  _
                    ByVal PaRes As String,  _
                    ByVal OptionFlags As String) As Web2PayResult3D
            ' Six arguments, in parameter order.
            Dim results() As Object = Me.Invoke("CompletePay3DS", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags})
            ' CompletePay3DS shares the Web2PayResult3D return type with Request3DsNoCardRead and
            ' RequestDcc3DsNoCardRead, so code that reads the result of the first step can read
            ' this one the same way.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' Six-argument convenience overload. It adds Nothing as the seventh argument, userState.
        ''' </summary>
        Public Overloads Sub CompletePay3DSAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal MD As String,  _
                    ByVal PaRes As String,  _
                    ByVal OptionFlags As String)
            Me.CompletePay3DSAsync(eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of CompletePay3DS. MD and PaRes sit fourth and fifth in the array,
        ''' after PaymentDoneUrl, the same as in the blocking function.
        ''' </summary>
        Public Overloads Sub CompletePay3DSAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentDoneUrl As String,  _
                    ByVal MD As String,  _
                    ByVal PaRes As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.CompletePay3DSOperationCompleted Is Nothing) Then
                ' Created here on the first CompletePay3DSAsync call. The test above means later
                ' calls reuse this delegate rather than allocating a new one.
                Me.CompletePay3DSOperationCompleted = AddressOf Me.OnCompletePay3DSOperationCompleted
            End If
            ' Passes the same six values as the blocking call, then this operation's callback and
            ' the caller's userState. The test above guarantees the callback field is not Nothing
            ' by this point.
            Me.InvokeAsync("CompletePay3DS", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags}, Me.CompletePay3DSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Error and Cancelled reach the handler through the event args rather than being thrown.
        ''' </summary>
        Private Sub OnCompletePay3DSOperationCompleted(ByVal arg As Object)
            If (Not (Me.CompletePay3DSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The CompletePay3DSCompletedEventArgs built here carry the outcome of the second
                ' 3-D Secure step. A handler on this event will not see completions of the
                ' first-step requests, which have their own events.
                RaiseEvent CompletePay3DSCompleted(Me, New CompletePay3DSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no CardNumber. TxID, together with its own TxeMerchantID and TxValidationCode
        ''' pair, stands in its place, and the return address is PaymentOkUrl rather than
        ''' PaymentDoneUrl.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestNoCardReadByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestNoCardReadByTxID( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal TxeMerchantID As String,  _
                    ByVal TxValidationCode As String,  _
                    ByVal TxID As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' TxeMerchantID, TxValidationCode and TxID sit between ValidationCode and
            ' PaymentOkUrl. Shifting them would send values under the wrong element names.
            Dim results() As Object = Me.Invoke("RequestNoCardReadByTxID", New Object() {eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' Unlike the 3-D Secure functions, this one casts results(0) to Web2PayResult. If the
            ' reply held a Web2PayResult3D or any other type, the cast would raise
            ' InvalidCastException.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' Forwards 25 arguments plus Nothing. TxeMerchantID and TxValidationCode are separate
        ''' parameters from eMerchantID and ValidationCode, and must not be merged with them or
        ''' swapped for them.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadByTxIDAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal TxeMerchantID As String,  _
                    ByVal TxValidationCode As String,  _
                    ByVal TxID As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String)
            ' The first five positions are eMerchantID, ValidationCode, TxeMerchantID,
            ' TxValidationCode and TxID. If two of these were exchanged, the call would still
            ' compile, because all five are Strings.
            Me.RequestNoCardReadByTxIDAsync(eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of RequestNoCardReadByTxID. Its outcome arrives through
        ''' RequestNoCardReadByTxIDCompleted rather than as a return value.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadByTxIDAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal TxeMerchantID As String,  _
                    ByVal TxValidationCode As String,  _
                    ByVal TxID As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestNoCardReadByTxIDOperationCompleted Is Nothing) Then
                ' The lazily created callback for this operation. It routes the completion to
                ' OnRequestNoCardReadByTxIDOperationCompleted and from there to this instance's
                ' event.
                Me.RequestNoCardReadByTxIDOperationCompleted = AddressOf Me.OnRequestNoCardReadByTxIDOperationCompleted
            End If
            ' This array must stay identical to the one in RequestNoCardReadByTxID. Both are
            ' serialized against the SOAP description found by the name RequestNoCardReadByTxID.
            Me.InvokeAsync("RequestNoCardReadByTxID", New Object() {eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestNoCardReadByTxIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestNoCardReadByTxIDOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the outcome of this call is dropped here, including any
            ' SOAP fault or transport error.
            If (Not (Me.RequestNoCardReadByTxIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' RequestNoCardReadByTxIDCompletedEventArgs is built from the finished call's
                ' Results, Error, Cancelled and UserState, in that argument order.
                RaiseEvent RequestNoCardReadByTxIDCompleted(Me, New RequestNoCardReadByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes CardNumber directly and returns the plain Web2PayResult, not the 3-D Secure result
        ''' type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestNoCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' Argument order matches the parameter list, with UserData1 to UserData5 before
            ' OptionFlags.
            Dim results() As Object = Me.Invoke("RequestNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' If results(0) is Nothing, the function returns Nothing. A reply element of another
            ' type raises InvalidCastException at this cast.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' Forwards 23 arguments plus Nothing as userState. The order is the same as in the
        ''' blocking function, with PaymentOkUrl third and CardNumber fourth.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String)
            ' Any reordering here would compile silently, because every parameter is a String. The
            ' overload below would then pass the values on under the wrong element names.
            Me.RequestNoCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of RequestNoCardRead. It returns at once, and its Web2PayResult comes
        ''' back through RequestNoCardReadCompleted.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestNoCardReadOperationCompleted Is Nothing) Then
                Me.RequestNoCardReadOperationCompleted = AddressOf Me.OnRequestNoCardReadOperationCompleted
            End If
            ' This array must mirror the blocking call's array exactly. In both, Amount is at
            ' index 14 and Currency at index 15.
            Me.InvokeAsync("RequestNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestNoCardReadOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestNoCardReadOperationCompleted(ByVal arg As Object)
            ' Tests RequestNoCardReadCompletedEvent, the event's backing field. When it is
            ' Nothing, no args object is built and the outcome is discarded.
            If (Not (Me.RequestNoCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event on this instance with Me as sender, so a handler shared by
                ' several Pay objects can tell which client finished the call.
                RaiseEvent RequestNoCardReadCompleted(Me, New RequestNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes Track2 in place of the card number, expiry and issue fields. Amount and Currency
        ''' come before the card data here, unlike the keyed-card operations, so this argument array
        ''' is ordered differently.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' Amount and Currency are third and fourth after PaymentOkUrl, ahead of Track2.
            Dim results() As Object = Me.Invoke("RequestCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' Returns the Web2PayResult from results(0). A Nothing result is passed through to the
            ' caller unchanged.
            Return CType(results(0),Web2PayResult)
        End Function
        
        Public Overloads Sub RequestCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String)
            ' Amount sits at index 3 and Currency at index 4 here, but at indexes 14 and 15 in
            ' RequestNoCardRead. An array copied from a keyed-card operation would send the wrong
            ' values under these element names.
            Me.RequestCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of RequestCardRead. It takes the same 20 values as the blocking
        ''' function, plus userState.
        ''' </summary>
        Public Overloads Sub RequestCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestCardReadOperationCompleted Is Nothing) Then
                Me.RequestCardReadOperationCompleted = AddressOf Me.OnRequestCardReadOperationCompleted
            End If
            ' Keeps the RequestCardRead order: Track2 at index 5, straight after Currency, and
            ' CardCvv2 at index 6.
            Me.InvokeAsync("RequestCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestCardReadOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestCardReadOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RequestCardReadCompleted with the raw outcome. A handler has to check
                ' Error and Cancelled itself, because nothing here does that for it.
                RaiseEvent RequestCardReadCompleted(Me, New RequestCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reverses the transaction named by TxID and returns Web2PayResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/ReverseByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReverseByTxID( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal TxID As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' Four arguments, in parameter order.
            Dim results() As Object = Me.Invoke("ReverseByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' ReverseByTxID returns the plain Web2PayResult, the same type as the status queries
            ' by TxID and by MerchantRef, not the Ex type.
            Return CType(results(0),Web2PayResult)
        End Function
        
        Public Overloads Sub ReverseByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Adds Nothing as the fifth argument, userState. All four strings go to the overload
            ' below in the same order.
            Me.ReverseByTxIDAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background reversal. Only one line of arguments, so its order can be checked at a glance
        ''' against ReverseByTxID: eMerchantID, ValidationCode, TxID, OptionFlags.
        ''' </summary>
        Public Overloads Sub ReverseByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.ReverseByTxIDOperationCompleted Is Nothing) Then
                ' The reversal callback is created on first use and stored for later
                ' ReverseByTxIDAsync calls.
                Me.ReverseByTxIDOperationCompleted = AddressOf Me.OnReverseByTxIDOperationCompleted
            End If
            ' Starts the reversal in the background with the same four values, in the same order,
            ' as ReverseByTxID.
            Me.InvokeAsync("ReverseByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.ReverseByTxIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnReverseByTxIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReverseByTxIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ReverseByTxIDCompleted from inside the completion callback, so a handler
                ' runs only after the reply or error has arrived.
                RaiseEvent ReverseByTxIDCompleted(Me, New ReverseByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns Web2PayResultEx, unlike the other payment requests. AuthorisationCode is passed
        ''' as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/CompleteReferral", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompleteReferral(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' Five arguments, in parameter order.
            Dim results() As Object = Me.Invoke("CompleteReferral", New Object() {eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags})
            ' Casts results(0) to Web2PayResultEx. Changing this to Web2PayResult would break
            ' callers that read the Ex result, and would fail at run time if the reply object is
            ' not of that type.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        Public Overloads Sub CompleteReferralAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String)
            ' Adds Nothing as userState after the five strings. TxID comes before
            ' AuthorisationCode, matching the blocking function.
            Me.CompleteReferralAsync(eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of CompleteReferral. The result, a Web2PayResultEx, is reached
        ''' through CompleteReferralCompleted.
        ''' </summary>
        Public Overloads Sub CompleteReferralAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.CompleteReferralOperationCompleted Is Nothing) Then
                ' The delegate created here is stored in CompleteReferralOperationCompleted, so a
                ' second CompleteReferralAsync call skips this assignment.
                Me.CompleteReferralOperationCompleted = AddressOf Me.OnCompleteReferralOperationCompleted
            End If
            ' Passes five values in parameter order, with AuthorisationCode fourth, then the
            ' callback and userState.
            Me.InvokeAsync("CompleteReferral", New Object() {eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags}, Me.CompleteReferralOperationCompleted, userState)
        End Sub
        
        Private Sub OnCompleteReferralOperationCompleted(ByVal arg As Object)
            If (Not (Me.CompleteReferralCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises CompleteReferralCompleted on this instance, passing the four parts of the
                ' outcome through unchanged.
                RaiseEvent CompleteReferralCompleted(Me, New CompleteReferralCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Keyed-card request with TxID and DccTxID added before OptionFlags. It returns
        ''' Web2PayResult, not the 3-D Secure type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDccNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDccNoCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' TxID and DccTxID follow UserData5, matching the parameter list.
            Dim results() As Object = Me.Invoke("RequestDccNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' Returns Web2PayResult, although RequestDcc3DsNoCardRead, with almost the same
            ' parameters, returns Web2PayResult3D. The two result types are not interchangeable at
            ' this cast.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' Forwards 25 arguments plus Nothing. TxID and DccTxID sit between UserData5 and
        ''' OptionFlags, just as in the blocking function.
        ''' </summary>
        Public Overloads Sub RequestDccNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String)
            ' UserData1 and UserData2 take positions 17 and 18 here. In RequestDcc3DsNoCardRead
            ' those positions hold MerchantCategory and DeviceCategory, so the two argument lists
            ' cannot be copied into each other.
            Me.RequestDccNoCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of RequestDccNoCardRead. It returns at once, and the outcome comes
        ''' through RequestDccNoCardReadCompleted.
        ''' </summary>
        Public Overloads Sub RequestDccNoCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal CardNumber As String,  _
                    ByVal CardExpiryYYMM As String,  _
                    ByVal CardIssueYYMM As String,  _
                    ByVal CardIssueNo As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal CardHolderAddress1 As String,  _
                    ByVal CardHolderCity As String,  _
                    ByVal CardHolderState As String,  _
                    ByVal CardHolderPostalCode As String,  _
                    ByVal CardHolderFirstName As String,  _
                    ByVal CardHolderLastName As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestDccNoCardReadOperationCompleted Is Nothing) Then
                Me.RequestDccNoCardReadOperationCompleted = AddressOf Me.OnRequestDccNoCardReadOperationCompleted
            End If
            ' Same 25 values and order as the blocking call. Index 22 is TxID and index 23 is
            ' DccTxID.
            Me.InvokeAsync("RequestDccNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDccNoCardReadOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestDccNoCardReadOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the outcome is discarded here, and with it any error
            ' from the call.
            If (Not (Me.RequestDccNoCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the outcome in RequestDccNoCardReadCompletedEventArgs and raises the
                ' event, with Me as sender.
                RaiseEvent RequestDccNoCardReadCompleted(Me, New RequestDccNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Track2 variant with TxID and DccTxID. Unlike RequestCardRead, it takes no cardholder
        ''' name or address fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDccCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDccCardRead( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String) As Web2PayResult
            ' Amount and Currency precede Track2 here as well; TxID and DccTxID come last before
            ' OptionFlags.
            Dim results() As Object = Me.Invoke("RequestDccCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' Returns the Web2PayResult from results(0), the same result type as RequestCardRead.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' Forwards 16 arguments plus Nothing. There are no cardholder name or address fields, so
        ''' MerchantRef comes straight after CardCvv2.
        ''' </summary>
        Public Overloads Sub RequestDccCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String)
            ' Any reordering here would still compile, because every argument is a String. Keep
            ' MerchantRef eighth and TxID, DccTxID and OptionFlags last.
            Me.RequestDccCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of RequestDccCardRead. Its args array must match the blocking one
        ''' position for position.
        ''' </summary>
        Public Overloads Sub RequestDccCardReadAsync( _
                    ByVal eMerchantID As String,  _
                    ByVal ValidationCode As String,  _
                    ByVal PaymentOkUrl As String,  _
                    ByVal Amount As String,  _
                    ByVal Currency As String,  _
                    ByVal Track2 As String,  _
                    ByVal CardCvv2 As String,  _
                    ByVal MerchantRef As String,  _
                    ByVal UserData1 As String,  _
                    ByVal UserData2 As String,  _
                    ByVal UserData3 As String,  _
                    ByVal UserData4 As String,  _
                    ByVal UserData5 As String,  _
                    ByVal TxID As String,  _
                    ByVal DccTxID As String,  _
                    ByVal OptionFlags As String,  _
                    ByVal userState As Object)
            If (Me.RequestDccCardReadOperationCompleted Is Nothing) Then
                Me.RequestDccCardReadOperationCompleted = AddressOf Me.OnRequestDccCardReadOperationCompleted
            End If
            ' Amount at index 3, Currency at index 4 and Track2 at index 5, as in the blocking
            ' call. TxID and DccTxID are at indexes 13 and 14.
            Me.InvokeAsync("RequestDccCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDccCardReadOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestDccCardReadOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestDccCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RequestDccCardReadCompleted with the finished call's Results, Error,
                ' Cancelled and UserState.
                RaiseEvent RequestDccCardReadCompleted(Me, New RequestDccCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the plain Web2PayResult. GetStatusByTxIDEx takes the same arguments but returns
        ''' Web2PayResultEx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByTxID(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String) As Web2PayResult
            ' Sends four values. TxID is third, and the wrapped request element is named
            ' GetStatusByTxID.
            Dim results() As Object = Me.Invoke("GetStatusByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' Casts to Web2PayResult. GetStatusByTxIDEx uses the same request fields and differs
            ' only in the operation name and this result type.
            Return CType(results(0),Web2PayResult)
        End Function
        
        Public Overloads Sub GetStatusByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Adds Nothing as userState to the four values and forwards them unchanged.
            Me.GetStatusByTxIDAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background status query by TxID. Its result reaches the caller through
        ''' GetStatusByTxIDCompleted.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetStatusByTxIDOperationCompleted Is Nothing) Then
                Me.GetStatusByTxIDOperationCompleted = AddressOf Me.OnGetStatusByTxIDOperationCompleted
            End If
            ' The operation name passed here, GetStatusByTxID, selects the blocking function's
            ' SOAP description and so also the Web2PayResult response type.
            Me.InvokeAsync("GetStatusByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.GetStatusByTxIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusByTxIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusByTxIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetStatusByTxIDCompleted with the raw outcome. Errors from the call reach
                ' the handler only through the args.
                RaiseEvent GetStatusByTxIDCompleted(Me, New GetStatusByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks the payment up by MerchantRef instead of TxID. It returns Web2PayResult; the Ex
        ''' variant returns Web2PayResultEx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByMerchantRef", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByMerchantRef(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResult
            ' MerchantRef takes the third slot that TxID holds in GetStatusByTxID, so the request
            ' element inside the message is MerchantRef instead of TxID.
            Dim results() As Object = Me.Invoke("GetStatusByMerchantRef", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags})
            ' Returns Web2PayResult. A reply of the Ex type would not match this cast.
            Return CType(results(0),Web2PayResult)
        End Function
        
        Public Overloads Sub GetStatusByMerchantRefAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            ' Adds Nothing as userState and forwards the four values in order.
            Me.GetStatusByMerchantRefAsync(eMerchantID, ValidationCode, MerchantRef, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background status query by MerchantRef. It returns at once.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetStatusByMerchantRefOperationCompleted Is Nothing) Then
                Me.GetStatusByMerchantRefOperationCompleted = AddressOf Me.OnGetStatusByMerchantRefOperationCompleted
            End If
            ' The operation name GetStatusByMerchantRef must match the blocking function, so that
            ' InvokeAsync uses that function's SOAP description.
            Me.InvokeAsync("GetStatusByMerchantRef", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags}, Me.GetStatusByMerchantRefOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusByMerchantRefOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusByMerchantRefCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetStatusByMerchantRefCompleted on this instance with the four parts of
                ' the outcome.
                RaiseEvent GetStatusByMerchantRefCompleted(Me, New GetStatusByMerchantRefCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same arguments as GetStatusByTxID, but results(0) is cast to Web2PayResultEx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByTxIDEx", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByTxIDEx(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' Sends the same four values as GetStatusByTxID, under the operation name
            ' GetStatusByTxIDEx.
            Dim results() As Object = Me.Invoke("GetStatusByTxIDEx", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' The Ex cast is what separates this function from GetStatusByTxID. A Nothing result
            ' is passed through unchanged.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        Public Overloads Sub GetStatusByTxIDExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Adds Nothing as userState after the four strings.
            Me.GetStatusByTxIDExAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of GetStatusByTxIDEx. Its result arrives through
        ''' GetStatusByTxIDExCompleted, not through GetStatusByTxIDCompleted.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetStatusByTxIDExOperationCompleted Is Nothing) Then
                Me.GetStatusByTxIDExOperationCompleted = AddressOf Me.OnGetStatusByTxIDExOperationCompleted
            End If
            ' Passing "GetStatusByTxID" here instead would send the non-Ex request and raise
            ' results through this Ex callback.
            Me.InvokeAsync("GetStatusByTxIDEx", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.GetStatusByTxIDExOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusByTxIDExOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusByTxIDExCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds GetStatusByTxIDExCompletedEventArgs from the finished call's outcome and
                ' raises the event.
                RaiseEvent GetStatusByTxIDExCompleted(Me, New GetStatusByTxIDExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same arguments as GetStatusByMerchantRef, but results(0) is cast to Web2PayResultEx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByMerchantRefEx", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByMerchantRefEx(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' Sends the same four values as GetStatusByMerchantRef, under the operation name
            ' GetStatusByMerchantRefEx.
            Dim results() As Object = Me.Invoke("GetStatusByMerchantRefEx", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags})
            ' Casts results(0) to Web2PayResultEx, as GetStatusByTxIDEx does.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        Public Overloads Sub GetStatusByMerchantRefExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            ' Adds Nothing as userState and forwards the four values in order.
            Me.GetStatusByMerchantRefExAsync(eMerchantID, ValidationCode, MerchantRef, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Background version of GetStatusByMerchantRefEx. It is the last of the fourteen
        ''' operations on this client.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetStatusByMerchantRefExOperationCompleted Is Nothing) Then
                Me.GetStatusByMerchantRefExOperationCompleted = AddressOf Me.OnGetStatusByMerchantRefExOperationCompleted
            End If
            ' Uses the Ex operation name, so the request goes out as GetStatusByMerchantRefEx and
            ' the reply is read as Web2PayResultEx.
            Me.InvokeAsync("GetStatusByMerchantRefEx", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags}, Me.GetStatusByMerchantRefExOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusByMerchantRefExOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusByMerchantRefExCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetStatusByMerchantRefExCompleted with the outcome's Results, Error,
                ' Cancelled and UserState.
                RaiseEvent GetStatusByMerchantRefExCompleted(Me, New GetStatusByMerchantRefExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call started with this userState;
        ''' that call's Completed event then reports Cancelled. Like Url, it shadows rather than
        ''' overrides.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancellation takes a userState alone, with no operation name. The same key therefore
            ' identifies a pending call whichever of the fourteen operations started it.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing address counts as not local, so the test can run on an address that may
            ' not have been assigned, without reaching System.Uri.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False sends the constructor down its Else branch, which pins the
                ' credential choice, and makes the Url setter leave credentials alone.
                Return false
            End If
            ' New System.Uri throws UriFormatException for a relative or malformed address. A bad
            ' address therefore fails here, from the constructor or from the Url setter, rather
            ' than on the first call.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The port comes from the parsed URI. An address with no explicit port gets its
            ' scheme's default, 80 for http or 443 for https, so a plain localhost address without
            ' a port gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' True makes the constructor switch default credentials on while leaving them
                ' unpinned. In the Url setter, the same result marks the old or the new address as
                ' local.
                Return true
            End If
            ' A non-localhost host, or a localhost port below 1024, ends here. For example,
            ' localhost on port 80 returns False.
            Return false
        End Function
    End Class
    
End Namespace
