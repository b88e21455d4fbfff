Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace com._dravolix.web2pay
    
    ''' <summary>
    ''' Client for the PaySoap binding. Each operation has a blocking method plus an event-based
    ''' asynchronous pair. The SOAP action and the request and response namespaces in each
    ''' attribute, not the method name alone, decide what goes on the wire. Every argument is a
    ''' string and none is checked here, so formatting and validation are left to the caller and the
    ''' service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PaySoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.0.0/")>  _
    Public Class Pay
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one callback per operation. Each is created on the first asynchronous call of
        ''' that operation and then reused for every later call on this instance.
        ''' </summary>
        Private Request3DsNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for RequestDcc3DsNoCardRead. It is assigned on the first call of the
        ''' userState overload of RequestDcc3DsNoCardReadAsync, and that same delegate is then
        ''' passed to InvokeAsync on every later asynchronous call of that operation.
        ''' </summary>
        Private RequestDcc3DsNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for CompletePay3DS. Once created it points at
        ''' OnCompletePay3DSOperationCompleted, and nothing in this class resets it to Nothing
        ''' afterwards.
        ''' </summary>
        Private CompletePay3DSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for RequestNoCardReadByTxID. Like the other callback fields it belongs to the
        ''' instance, so two Pay objects never share one.
        ''' </summary>
        Private RequestNoCardReadByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for RequestNoCardRead. The blocking RequestNoCardRead method never reads or
        ''' sets it; only the Async path uses it.
        ''' </summary>
        Private RequestNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for RequestCardRead. It is created lazily in RequestCardReadAsync just before
        ''' InvokeAsync needs it.
        ''' </summary>
        Private RequestCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ReverseByTxID. It stays Nothing on an instance that only ever calls
        ''' ReverseByTxID synchronously.
        ''' </summary>
        Private ReverseByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for CompleteReferral. It routes completion to
        ''' OnCompleteReferralOperationCompleted, which raises CompleteReferralCompleted.
        ''' </summary>
        Private CompleteReferralOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for RequestDccNoCardRead. It is kept apart from the RequestNoCardRead callback
        ''' even though their argument lists largely overlap, so each operation raises only its own
        ''' completion event.
        ''' </summary>
        Private RequestDccNoCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for RequestDccCardRead, set on the first userState call of
        ''' RequestDccCardReadAsync.
        ''' </summary>
        Private RequestDccCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetStatusByTxID. The Ex lookup has its own field, so the two lookups never
        ''' raise each other's events.
        ''' </summary>
        Private GetStatusByTxIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetStatusByMerchantRef, separate from the TxID lookup's callback.
        ''' </summary>
        Private GetStatusByMerchantRefOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetStatusByTxIDEx, routed to OnGetStatusByTxIDExOperationCompleted.
        ''' </summary>
        Private GetStatusByTxIDExOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetStatusByMerchantRefEx. A new operation added to this class needs its own
        ''' field, private handler and public event in the same pattern as these.
        ''' </summary>
        Private GetStatusByMerchantRefExOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes true once the caller, or the constructor for a non-local URL, has settled the
        ''' credential setting. While it is false, moving the URL from a local host to another host
        ''' also turns default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings. For a local host URL, default credentials
        ''' are switched on only provisionally, so they can be dropped again if the URL later moves
        ''' elsewhere.
        ''' </summary>
        Public Sub New()
            ' The base constructor must run first. The Url setter called next reads MyBase.Url,
            ' and UseDefaultCredentials lives on the base object.
            MyBase.New
            ' This goes through the shadowing Url setter. The base URL is still unset at this
            ' point, so the credential check inside it changes nothing.
            Me.Url = My.MySettings.Default.ElriRia_com_dravolix_web2pay_Pay
            ' The check runs on the URL just stored. Settings pointing at localhost on port 8080
            ' take the first branch. A remote host, or localhost on the default port 80, takes the
            ' Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowing property below, which sets the
                ' explicit flag to true. The next line must come after it to clear the flag again.
                ' Otherwise the provisional setting would count as the caller's own choice.
                Me.UseDefaultCredentials = true
                ' The instance is left with default credentials on and the flag false. This is the
                ' only state in which the Url setter may still change credentials, and it can do
                ' so once, when the URL moves to a non-local host.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set up front, so later URL changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This property shadows rather than overrides. Code that holds this object through a
        ''' base-class reference sets the base property directly and skips the credential check
        ''' below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base class, so the value is the same whether the object
                ' is reached through Pay or through a SoapHttpClientProtocol reference, even
                ' though the setters differ.
                Return MyBase.Url
            End Get
            Set
                ' The check reads the old URL from MyBase before it is replaced, so it compares
                ' the old local endpoint with the new remote one. Moving from a localhost URL on
                ' port 8080 to a remote host turns default credentials off, unless the caller has
                ' set them. Moving between two remote hosts leaves them alone.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes through MyBase rather than Me, so the flag stays false. The
                    ' setter only ever turns credentials off. Moving back to a local URL later
                    ' does not turn them on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is stored after the check in every case. Swapping these two steps would
                ' make the check compare the new URL with itself, and its condition could then
                ' never be true.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment, true or false, records the caller's choice. After that
        ''' the Url setter never changes the setting again.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Returns the base value, so a provisional true set by the constructor reads
                ' exactly like one the caller set. Only the private flag tells the two apart.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Writing false also counts as a recorded choice. A caller who sets false keeps
                ' false through any later URL change, since nothing else in this class turns
                ' credentials back on.
                MyBase.UseDefaultCredentials = value
                ' The constructor's own follow-up line is the only place that sets the flag back
                ' to false. After any caller assignment, Url changes no longer touch the setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' These events are raised only for calls started with the matching ...Async method. The
        ''' blocking methods never raise them.
        ''' </summary>
        Public Event Request3DsNoCardReadCompleted As Request3DsNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnRequestDcc3DsNoCardReadOperationCompleted. Its arguments are built from
        ''' the base class's completion data, including any error and the userState given to the
        ''' Async call.
        ''' </summary>
        Public Event RequestDcc3DsNoCardReadCompleted As RequestDcc3DsNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised when a CompletePay3DSAsync call finishes, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Public Event CompletePay3DSCompleted As CompletePay3DSCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnRequestNoCardReadByTxIDOperationCompleted with the outcome of
        ''' RequestNoCardReadByTxIDAsync.
        ''' </summary>
        Public Event RequestNoCardReadByTxIDCompleted As RequestNoCardReadByTxIDCompletedEventHandler
        
        ''' <summary>
        ''' Raised for RequestNoCardReadAsync only. It is separate from
        ''' RequestDccNoCardReadCompleted.
        ''' </summary>
        Public Event RequestNoCardReadCompleted As RequestNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for RequestCardReadAsync. The userState passed to that call comes back unchanged
        ''' in the arguments.
        ''' </summary>
        Public Event RequestCardReadCompleted As RequestCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for ReverseByTxIDAsync, including when the call was cancelled through
        ''' CancelAsync.
        ''' </summary>
        Public Event ReverseByTxIDCompleted As ReverseByTxIDCompletedEventHandler
        
        ''' <summary>
        ''' Raised for CompleteReferralAsync.
        ''' </summary>
        Public Event CompleteReferralCompleted As CompleteReferralCompletedEventHandler
        
        ''' <summary>
        ''' Raised for RequestDccNoCardReadAsync.
        ''' </summary>
        Public Event RequestDccNoCardReadCompleted As RequestDccNoCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for RequestDccCardReadAsync.
        ''' </summary>
        Public Event RequestDccCardReadCompleted As RequestDccCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByTxIDAsync. The Ex lookup raises GetStatusByTxIDExCompleted
        ''' instead.
        ''' </summary>
        Public Event GetStatusByTxIDCompleted As GetStatusByTxIDCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByMerchantRefAsync.
        ''' </summary>
        Public Event GetStatusByMerchantRefCompleted As GetStatusByMerchantRefCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByTxIDExAsync.
        ''' </summary>
        Public Event GetStatusByTxIDExCompleted As GetStatusByTxIDExCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetStatusByMerchantRefExAsync. A handler attached to one of these events sees
        ''' only calls of that one operation.
        ''' </summary>
        Public Event GetStatusByMerchantRefExCompleted As GetStatusByMerchantRefExCompletedEventHandler
        
        ''' <summary>
        ''' Every operation below follows the same pattern: a blocking method, two ...Async
        ''' overloads, and a private completion handler that raises the event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/Request3DsNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Request3DsNoCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String) As Web2PayResult3D
            ' Invoke serializes this array by position against the method's parameters. Each value
            ' is sent under the element name of the parameter at its position, so two swapped
            ' strings would still compile but go out under each other's names. An error response
            ' from the service is thrown from this call as a SoapException.
            Dim results() As Object = Me.Invoke("Request3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags})
            ' The wrapped response carries a single return part, so element 0 is the whole result.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' This overload passes Nothing as userState. Only one call per userState may be
        ''' outstanding on an instance, and starting a second one throws. Overlapping calls need the
        ''' overload that takes a distinct state object.
        ''' </summary>
        Public Overloads Sub Request3DsNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String)
            ' Forwards every argument in the same order and adds Nothing as userState. The
            ' no-state slot is per instance, not per operation, so an outstanding no-state call of
            ' any other operation on this object also blocks this one.
            Me.Request3DsNoCardReadAsync(eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' All asynchronous work for this operation starts here. The overload above only supplies
        ''' Nothing for userState.
        ''' </summary>
        Public Overloads Sub Request3DsNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' A Nothing field only means this operation has not yet been started asynchronously on
            ' this instance.
            If (Me.Request3DsNoCardReadOperationCompleted Is Nothing) Then
                ' The delegate targets this instance's private handler, so completion always comes
                ' back through OnRequest3DsNoCardReadOperationCompleted.
                Me.Request3DsNoCardReadOperationCompleted = AddressOf Me.OnRequest3DsNoCardReadOperationCompleted
            End If
            ' The callback is posted through the synchronization context that was current when
            ' this call started. On a UI thread, the completion event is therefore raised on that
            ' same thread.
            Me.InvokeAsync("Request3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, OptionFlags}, Me.Request3DsNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The argument is always the InvokeCompletedEventArgs that the base class built for this
        ''' call.
        ''' </summary>
        Private Sub OnRequest3DsNoCardReadOperationCompleted(ByVal arg As Object)
            ' Request3DsNoCardReadCompletedEvent is the hidden field behind the event. With no
            ' handler attached, the outcome is discarded without notice, including any error.
            If (Not (Me.Request3DsNoCardReadCompletedEvent) Is Nothing) Then
                ' The cast cannot fail for calls that InvokeAsync routes here. Any other argument
                ' type would throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. The event
                ' arguments class decides how Results is read.
                RaiseEvent Request3DsNoCardReadCompleted(Me, New Request3DsNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same fields as Request3DsNoCardRead plus TxID and DccTxID, which sit just
        ''' before OptionFlags in the wire order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDcc3DsNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDcc3DsNoCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String) As Web2PayResult3D
            ' The name string must match this method's own name. Invoke finds the SOAP attribute
            ' through it, so renaming the function without the string breaks the call at run time.
            ' TxID and DccTxID are elements 23 and 24 of the 25, and OptionFlags is last.
            Dim results() As Object = Me.Invoke("RequestDcc3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' If results(0) is Nothing, CType yields Nothing rather than throwing, so a caller may
            ' get Nothing back instead of a Web2PayResult3D.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState. Only one no-state call may be outstanding at once on
        ''' this instance.
        ''' </summary>
        Public Overloads Sub RequestDcc3DsNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String)
            ' The argument order is copied by hand from the blocking method. An edit to one list
            ' must be repeated in every other list for this operation.
            Me.RequestDcc3DsNoCardReadAsync(eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload. Pass a distinct object per call to run several
        ''' RequestDcc3DsNoCardRead calls at once or to cancel one of them.
        ''' </summary>
        Public Overloads Sub RequestDcc3DsNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal MerchantCategory As String, ByVal DeviceCategory As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' The callback is created the first time only; later calls on this instance reuse the
            ' same delegate.
            If (Me.RequestDcc3DsNoCardReadOperationCompleted Is Nothing) Then
                ' Binds the callback to this instance's handler, so the event is raised on the
                ' object that started the call.
                Me.RequestDcc3DsNoCardReadOperationCompleted = AddressOf Me.OnRequestDcc3DsNoCardReadOperationCompleted
            End If
            ' This array repeats the blocking method's array field for field. If the two orders
            ' drift apart, the two paths send different requests under the same SOAP action.
            Me.InvokeAsync("RequestDcc3DsNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, MerchantCategory, DeviceCategory, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDcc3DsNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per completed asynchronous call, after the base class has read the response or
        ''' caught the error.
        ''' </summary>
        Private Sub OnRequestDcc3DsNoCardReadOperationCompleted(ByVal arg As Object)
            ' The event field is read when the call finishes, not when it starts. A handler
            ' attached after RequestDcc3DsNoCardReadAsync returns, but before completion, still
            ' receives the outcome.
            If (Not (Me.RequestDcc3DsNoCardReadCompletedEvent) Is Nothing) Then
                ' The cast is safe for arguments InvokeAsync supplies. Any other type would throw
                ' InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run synchronously inside this callback. A slow handler holds up the
                ' thread the callback was posted to, and an exception from a handler propagates
                ' out of this method.
                RaiseEvent RequestDcc3DsNoCardReadCompleted(Me, New RequestDcc3DsNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the second step of a 3-D Secure payment. MD and PaRes are the values returned
        ''' after the cardholder check, and they are forwarded unchanged. No card data is sent here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/CompletePay3DS", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompletePay3DS(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal MD As String, ByVal PaRes As String, ByVal OptionFlags As String) As Web2PayResult3D
            ' Six values in all. Only MD and PaRes are specific to this step, forwarded exactly as
            ' the caller gives them, between PaymentDoneUrl and OptionFlags.
            Dim results() As Object = Me.Invoke("CompletePay3DS", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags})
            ' Returns the same Web2PayResult3D type as the two 3-D Secure request methods, so one
            ' result handler can serve both steps.
            Return CType(results(0),Web2PayResult3D)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CompletePay3DSAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal MD As String, ByVal PaRes As String, ByVal OptionFlags As String)
            ' Forwards the six values in wire order plus a Nothing userState.
            Me.CompletePay3DSAsync(eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Pass a distinct userState to run several CompletePay3DS calls at once or to cancel a
        ''' single one.
        ''' </summary>
        Public Overloads Sub CompletePay3DSAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentDoneUrl As String, ByVal MD As String, ByVal PaRes As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazily creates the callback on the first asynchronous call of this operation.
            If (Me.CompletePay3DSOperationCompleted Is Nothing) Then
                ' Points the callback at this instance's CompletePay3DS handler.
                Me.CompletePay3DSOperationCompleted = AddressOf Me.OnCompletePay3DSOperationCompleted
            End If
            ' The value order matches CompletePay3DS above. Both lists must change together.
            Me.InvokeAsync("CompletePay3DS", New Object() {eMerchantID, ValidationCode, PaymentDoneUrl, MD, PaRes, OptionFlags}, Me.CompletePay3DSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's completion data into CompletePay3DSCompletedEventArgs.
        ''' </summary>
        Private Sub OnCompletePay3DSOperationCompleted(ByVal arg As Object)
            ' The check happens at completion time. With no handler attached, the result and any
            ' error are dropped.
            If (Not (Me.CompletePay3DSCompletedEvent) Is Nothing) Then
                ' The argument is always the InvokeCompletedEventArgs built for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across unchanged.
                RaiseEvent CompletePay3DSCompleted(Me, New CompletePay3DSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Pays without a card number. The card is found through the TxID of an earlier
        ''' transaction, which carries its own merchant ID and validation code in TxeMerchantID and
        ''' TxValidationCode. These are sent alongside the calling merchant's own pair.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestNoCardReadByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestNoCardReadByTxID(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxeMerchantID As String, ByVal TxValidationCode As String, ByVal TxID As String, ByVal PaymentOkUrl As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String) As Web2PayResult
            ' Twenty-five values. The caller's eMerchantID and ValidationCode come first and the
            ' earlier transaction's TxeMerchantID, TxValidationCode and TxID follow. Swapping the
            ' two pairs still compiles, because every argument is a string.
            Dim results() As Object = Me.Invoke("RequestNoCardReadByTxID", New Object() {eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' Unlike the 3-D Secure methods, this returns Web2PayResult, and a Nothing results(0)
            ' comes back as Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload. It shares the single Nothing userState slot with every other no-state
        ''' call on this instance.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxeMerchantID As String, ByVal TxValidationCode As String, ByVal TxID As String, ByVal PaymentOkUrl As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String)
            ' Forwards all 25 values unchanged and adds Nothing as userState.
            Me.RequestNoCardReadByTxIDAsync(eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload, where the callback is created and the call is started.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxeMerchantID As String, ByVal TxValidationCode As String, ByVal TxID As String, ByVal PaymentOkUrl As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Nothing here only means no asynchronous RequestNoCardReadByTxID call has been
            ' started yet on this instance.
            If (Me.RequestNoCardReadByTxIDOperationCompleted Is Nothing) Then
                ' Binds the callback to OnRequestNoCardReadByTxIDOperationCompleted.
                Me.RequestNoCardReadByTxIDOperationCompleted = AddressOf Me.OnRequestNoCardReadByTxIDOperationCompleted
            End If
            ' Same 25 values in the same order as the blocking method. CardNumber is not in either
            ' list.
            Me.InvokeAsync("RequestNoCardReadByTxID", New Object() {eMerchantID, ValidationCode, TxeMerchantID, TxValidationCode, TxID, PaymentOkUrl, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestNoCardReadByTxIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the completion data into RequestNoCardReadByTxIDCompletedEventArgs.
        ''' </summary>
        Private Sub OnRequestNoCardReadByTxIDOperationCompleted(ByVal arg As Object)
            ' Without an attached handler, the outcome of the asynchronous call, including any
            ' exception, is not reported anywhere.
            If (Not (Me.RequestNoCardReadByTxIDCompletedEvent) Is Nothing) Then
                ' Cast of the base class's completion object for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run on the thread the callback was posted to, inside this method.
                RaiseEvent RequestNoCardReadByTxIDCompleted(Me, New RequestNoCardReadByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the 3-D Secure requests, this takes PaymentOkUrl, UserData1 and UserData2 in
        ''' place of PaymentDoneUrl, MerchantCategory and DeviceCategory. Argument lists therefore
        ''' cannot be copied between the two families.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestNoCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String) As Web2PayResult
            ' Twenty-three values. CardNumber is fourth and Amount and Currency follow the
            ' cardholder name, an order that differs from RequestCardRead's.
            Dim results() As Object = Me.Invoke("RequestNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' Returns Web2PayResult. If results(0) is Nothing, the cast yields Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState, so a second no-state call before the first completes
        ''' is rejected by the base class.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String)
            ' Forwards the 23 values and adds Nothing.
            Me.RequestNoCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload that actually starts the asynchronous request.
        ''' </summary>
        Public Overloads Sub RequestNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' The callback is created once and reused for every later asynchronous
            ' RequestNoCardRead on this instance.
            If (Me.RequestNoCardReadOperationCompleted Is Nothing) Then
                ' Points the callback at OnRequestNoCardReadOperationCompleted.
                Me.RequestNoCardReadOperationCompleted = AddressOf Me.OnRequestNoCardReadOperationCompleted
            End If
            ' Must stay in step with the blocking method's array. Both are written out separately.
            Me.InvokeAsync("RequestNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RequestNoCardReadCompleted for a finished RequestNoCardReadAsync call.
        ''' </summary>
        Private Sub OnRequestNoCardReadOperationCompleted(ByVal arg As Object)
            ' Reads the event's handler list at completion, so late subscribers are included.
            If (Not (Me.RequestNoCardReadCompletedEvent) Is Nothing) Then
                ' Always an InvokeCompletedEventArgs when called through InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the four completion values through without inspecting them. Error
                ' handling is left to the subscriber.
                RaiseEvent RequestNoCardReadCompleted(Me, New RequestNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the card-present form. Track2 replaces the card number, expiry and issue fields.
        ''' Amount and Currency come right after PaymentOkUrl here, not after the cardholder fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String) As Web2PayResult
            ' Twenty values. Track2 replaces CardNumber, and Amount and Currency sit fourth and
            ' fifth, so an argument list copied from RequestNoCardRead would send values under the
            ' wrong element names.
            Dim results() As Object = Me.Invoke("RequestCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags})
            ' Returns Web2PayResult, or Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub RequestCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String)
            ' Forwards the 20 values in wire order.
            Me.RequestCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload, where the callback is created and InvokeAsync is called.
        ''' </summary>
        Public Overloads Sub RequestCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Creates the callback only on the first asynchronous RequestCardRead.
            If (Me.RequestCardReadOperationCompleted Is Nothing) Then
                ' Binds the callback to OnRequestCardReadOperationCompleted.
                Me.RequestCardReadOperationCompleted = AddressOf Me.OnRequestCardReadOperationCompleted
            End If
            ' Same order as the blocking RequestCardRead. Keep the two lists identical.
            Me.InvokeAsync("RequestCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, OptionFlags}, Me.RequestCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RequestCardReadCompleted from the base class's completion data.
        ''' </summary>
        Private Sub OnRequestCardReadOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result of this asynchronous call is discarded.
            If (Not (Me.RequestCardReadCompletedEvent) Is Nothing) Then
                ' Cast of the completion object InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run synchronously here, on the posted-to thread.
                RaiseEvent RequestCardReadCompleted(Me, New RequestCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the transaction ID; neither the amount nor any card data is sent again.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/ReverseByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReverseByTxID(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String) As Web2PayResult
            ' Four values: the merchant's pair, the TxID to reverse, and OptionFlags.
            Dim results() As Object = Me.Invoke("ReverseByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' Returns the plain Web2PayResult, or Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload. Only one no-state call may be outstanding on this instance, whatever
        ''' its operation.
        ''' </summary>
        Public Overloads Sub ReverseByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Forwards the four values and adds Nothing as userState.
            Me.ReverseByTxIDAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Supplying a userState lets this reversal be cancelled individually through CancelAsync.
        ''' </summary>
        Public Overloads Sub ReverseByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazily creates the callback on first asynchronous use.
            If (Me.ReverseByTxIDOperationCompleted Is Nothing) Then
                ' Points the callback at OnReverseByTxIDOperationCompleted.
                Me.ReverseByTxIDOperationCompleted = AddressOf Me.OnReverseByTxIDOperationCompleted
            End If
            ' The array order matches ReverseByTxID above.
            Me.InvokeAsync("ReverseByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.ReverseByTxIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ReverseByTxIDCompleted once the asynchronous reversal finishes.
        ''' </summary>
        Private Sub OnReverseByTxIDOperationCompleted(ByVal arg As Object)
            ' Checked at completion time. An unobserved failure is lost if no handler is attached.
            If (Not (Me.ReverseByTxIDCompletedEvent) Is Nothing) Then
                ' Cast of the completion data for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four completion values pass through unchanged, including Cancelled when
                ' CancelAsync was used.
                RaiseEvent ReverseByTxIDCompleted(Me, New ReverseByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns Web2PayResultEx, unlike ReverseByTxID and the plain status lookups.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/CompleteReferral", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompleteReferral(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' Five values. AuthorisationCode sits between TxID and OptionFlags and is forwarded as
            ' given.
            Dim results() As Object = Me.Invoke("CompleteReferral", New Object() {eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags})
            ' Casts to Web2PayResultEx, so the same result handling as GetStatusByTxIDEx applies.
            ' A Nothing results(0) gives Nothing.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub CompleteReferralAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String)
            ' Forwards the five values and adds Nothing as userState.
            Me.CompleteReferralAsync(eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload that starts the asynchronous referral completion.
        ''' </summary>
        Public Overloads Sub CompleteReferralAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal AuthorisationCode As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Creates the callback once per instance.
            If (Me.CompleteReferralOperationCompleted Is Nothing) Then
                ' Binds the callback to OnCompleteReferralOperationCompleted.
                Me.CompleteReferralOperationCompleted = AddressOf Me.OnCompleteReferralOperationCompleted
            End If
            ' Same order as CompleteReferral. Both lists must change together.
            Me.InvokeAsync("CompleteReferral", New Object() {eMerchantID, ValidationCode, TxID, AuthorisationCode, OptionFlags}, Me.CompleteReferralOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CompleteReferralCompleted with the outcome of the asynchronous call.
        ''' </summary>
        Private Sub OnCompleteReferralOperationCompleted(ByVal arg As Object)
            ' Reads the handler list when the call finishes.
            If (Not (Me.CompleteReferralCompletedEvent) Is Nothing) Then
                ' Cast of the completion object for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards Results, Error, Cancelled and UserState unchanged.
                RaiseEvent CompleteReferralCompleted(Me, New CompleteReferralCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter list is RequestNoCardRead's, with TxID and DccTxID inserted before
        ''' OptionFlags.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDccNoCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDccNoCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String) As Web2PayResult
            ' Twenty-five values: RequestNoCardRead's 23, with TxID and DccTxID at positions 23
            ' and 24 and OptionFlags moved to 25.
            Dim results() As Object = Me.Invoke("RequestDccNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' Returns Web2PayResult, unlike RequestDcc3DsNoCardRead, which returns
            ' Web2PayResult3D.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub RequestDccNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String)
            ' Forwards the 25 values and adds Nothing as userState.
            Me.RequestDccNoCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload that starts the asynchronous request.
        ''' </summary>
        Public Overloads Sub RequestDccNoCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardCvv2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal Amount As String, ByVal Currency As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazily creates the callback for this operation.
            If (Me.RequestDccNoCardReadOperationCompleted Is Nothing) Then
                ' Points the callback at OnRequestDccNoCardReadOperationCompleted, not at the
                ' RequestNoCardRead handler.
                Me.RequestDccNoCardReadOperationCompleted = AddressOf Me.OnRequestDccNoCardReadOperationCompleted
            End If
            ' Same order as the blocking method. TxID and DccTxID must stay just before
            ' OptionFlags in both.
            Me.InvokeAsync("RequestDccNoCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardCvv2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, Amount, Currency, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDccNoCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RequestDccNoCardReadCompleted for a finished asynchronous call.
        ''' </summary>
        Private Sub OnRequestDccNoCardReadOperationCompleted(ByVal arg As Object)
            ' With no subscriber at completion, the result is discarded.
            If (Not (Me.RequestDccNoCardReadCompletedEvent) Is Nothing) Then
                ' Cast of the completion data supplied by InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run synchronously here.
                RaiseEvent RequestDccNoCardReadCompleted(Me, New RequestDccNoCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Card-present counterpart of RequestDccNoCardRead. Unlike RequestCardRead, it sends no
        ''' cardholder name or address.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/RequestDccCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestDccCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String) As Web2PayResult
            ' Sixteen values. It shares RequestCardRead's opening order up to CardCvv2, then goes
            ' straight to MerchantRef and the five UserData fields, ending with TxID, DccTxID and
            ' OptionFlags.
            Dim results() As Object = Me.Invoke("RequestDccCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags})
            ' Returns Web2PayResult, or Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub RequestDccCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String)
            ' Forwards the 16 values and adds Nothing as userState.
            Me.RequestDccCardReadAsync(eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload where the callback is set and the call starts.
        ''' </summary>
        Public Overloads Sub RequestDccCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal PaymentOkUrl As String, ByVal Amount As String, ByVal Currency As String, ByVal Track2 As String, ByVal CardCvv2 As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal UserData3 As String, ByVal UserData4 As String, ByVal UserData5 As String, ByVal TxID As String, ByVal DccTxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Creates the callback on the first asynchronous call only.
            If (Me.RequestDccCardReadOperationCompleted Is Nothing) Then
                ' Binds the callback to OnRequestDccCardReadOperationCompleted.
                Me.RequestDccCardReadOperationCompleted = AddressOf Me.OnRequestDccCardReadOperationCompleted
            End If
            ' Must match the blocking method's 16-value order.
            Me.InvokeAsync("RequestDccCardRead", New Object() {eMerchantID, ValidationCode, PaymentOkUrl, Amount, Currency, Track2, CardCvv2, MerchantRef, UserData1, UserData2, UserData3, UserData4, UserData5, TxID, DccTxID, OptionFlags}, Me.RequestDccCardReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RequestDccCardReadCompleted for the finished call.
        ''' </summary>
        Private Sub OnRequestDccCardReadOperationCompleted(ByVal arg As Object)
            ' Checked at completion, so late subscribers still receive the event.
            If (Not (Me.RequestDccCardReadCompletedEvent) Is Nothing) Then
                ' Cast of the completion object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four completion values pass through unchanged.
                RaiseEvent RequestDccCardReadCompleted(Me, New RequestDccCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The four status lookups share one shape. The ...Ex forms return Web2PayResultEx and the
        ''' others return Web2PayResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByTxID", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByTxID(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String) As Web2PayResult
            ' Four values, with TxID third, the same layout as ReverseByTxID.
            Dim results() As Object = Me.Invoke("GetStatusByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' Returns Web2PayResult, or Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload. It blocks other no-state calls on this instance until it completes.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Forwards the four values and adds Nothing.
            Me.GetStatusByTxIDAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload, which allows several lookups at once when each has a distinct
        ''' state object.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazily creates the callback.
            If (Me.GetStatusByTxIDOperationCompleted Is Nothing) Then
                ' Points the callback at OnGetStatusByTxIDOperationCompleted.
                Me.GetStatusByTxIDOperationCompleted = AddressOf Me.OnGetStatusByTxIDOperationCompleted
            End If
            ' Same order as GetStatusByTxID.
            Me.InvokeAsync("GetStatusByTxID", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.GetStatusByTxIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetStatusByTxIDCompleted once the lookup finishes.
        ''' </summary>
        Private Sub OnGetStatusByTxIDOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the lookup result is dropped.
            If (Not (Me.GetStatusByTxIDCompletedEvent) Is Nothing) Then
                ' Cast of the completion data.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values unchanged.
                RaiseEvent GetStatusByTxIDCompleted(Me, New GetStatusByTxIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks up the payment by the caller's MerchantRef instead of the gateway's TxID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByMerchantRef", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByMerchantRef(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResult
            ' MerchantRef takes the third position that the TxID lookups give to TxID. It is sent
            ' under the element name MerchantRef, so the two lookups differ in both SOAP action
            ' and element.
            Dim results() As Object = Me.Invoke("GetStatusByMerchantRef", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags})
            ' Returns Web2PayResult, or Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResult)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            ' Forwards the four values and adds Nothing as userState.
            Me.GetStatusByMerchantRefAsync(eMerchantID, ValidationCode, MerchantRef, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload that starts the asynchronous lookup.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Creates the callback once per instance.
            If (Me.GetStatusByMerchantRefOperationCompleted Is Nothing) Then
                ' Binds the callback to OnGetStatusByMerchantRefOperationCompleted.
                Me.GetStatusByMerchantRefOperationCompleted = AddressOf Me.OnGetStatusByMerchantRefOperationCompleted
            End If
            ' Same order as the blocking lookup.
            Me.InvokeAsync("GetStatusByMerchantRef", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags}, Me.GetStatusByMerchantRefOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetStatusByMerchantRefCompleted.
        ''' </summary>
        Private Sub OnGetStatusByMerchantRefOperationCompleted(ByVal arg As Object)
            ' The handler list is read at completion time.
            If (Not (Me.GetStatusByMerchantRefCompletedEvent) Is Nothing) Then
                ' Cast of the completion object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run synchronously inside this callback.
                RaiseEvent GetStatusByMerchantRefCompleted(Me, New GetStatusByMerchantRefCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the same four values as GetStatusByTxID. Only the SOAP action, the wrapper element
        ''' name and the result type differ, so choosing between the two comes down to which method
        ''' is called.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByTxIDEx", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByTxIDEx(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' The name string must match this method's name. Using GetStatusByTxID here instead
            ' would send the plain lookup.
            Dim results() As Object = Me.Invoke("GetStatusByTxIDEx", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags})
            ' Casts to Web2PayResultEx, or gives Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String)
            ' Forwards the four values and adds Nothing.
            Me.GetStatusByTxIDExAsync(eMerchantID, ValidationCode, TxID, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload, where the callback is set and the call starts.
        ''' </summary>
        Public Overloads Sub GetStatusByTxIDExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TxID As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazily creates the callback.
            If (Me.GetStatusByTxIDExOperationCompleted Is Nothing) Then
                ' Points the callback at OnGetStatusByTxIDExOperationCompleted.
                Me.GetStatusByTxIDExOperationCompleted = AddressOf Me.OnGetStatusByTxIDExOperationCompleted
            End If
            ' Same order as GetStatusByTxIDEx.
            Me.InvokeAsync("GetStatusByTxIDEx", New Object() {eMerchantID, ValidationCode, TxID, OptionFlags}, Me.GetStatusByTxIDExOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetStatusByTxIDExCompleted.
        ''' </summary>
        Private Sub OnGetStatusByTxIDExOperationCompleted(ByVal arg As Object)
            ' With no handler at completion, the outcome is discarded.
            If (Not (Me.GetStatusByTxIDExCompletedEvent) Is Nothing) Then
                ' Cast of the completion data.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values unchanged.
                RaiseEvent GetStatusByTxIDExCompleted(Me, New GetStatusByTxIDExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The Ex counterpart of GetStatusByMerchantRef. It takes the same four values and returns
        ''' Web2PayResultEx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.0.0/GetStatusByMerchantRefEx", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.0.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusByMerchantRefEx(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResultEx
            ' The name string must match this method's name, or the plain merchant-reference
            ' lookup's attribute would be used.
            Dim results() As Object = Me.Invoke("GetStatusByMerchantRefEx", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags})
            ' Casts to Web2PayResultEx, or gives Nothing if results(0) is Nothing.
            Return CType(results(0),Web2PayResultEx)
        End Function
        
        ''' <summary>
        ''' No-state overload that forwards with Nothing.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            ' Forwards the four values and adds Nothing as userState.
            Me.GetStatusByMerchantRefExAsync(eMerchantID, ValidationCode, MerchantRef, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState overload that starts the asynchronous call.
        ''' </summary>
        Public Overloads Sub GetStatusByMerchantRefExAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Creates the callback once per instance.
            If (Me.GetStatusByMerchantRefExOperationCompleted Is Nothing) Then
                ' Binds the callback to OnGetStatusByMerchantRefExOperationCompleted.
                Me.GetStatusByMerchantRefExOperationCompleted = AddressOf Me.OnGetStatusByMerchantRefExOperationCompleted
            End If
            ' Same order as GetStatusByMerchantRefEx.
            Me.InvokeAsync("GetStatusByMerchantRefEx", New Object() {eMerchantID, ValidationCode, MerchantRef, OptionFlags}, Me.GetStatusByMerchantRefExOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetStatusByMerchantRefExCompleted.
        ''' </summary>
        Private Sub OnGetStatusByMerchantRefExOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusByMerchantRefExCompletedEvent) Is Nothing) Then
                ' Cast of the completion object supplied by InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run synchronously here, and exceptions they throw propagate out of this
                ' callback.
                RaiseEvent GetStatusByMerchantRefExCompleted(Me, New GetStatusByMerchantRefExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the outstanding call that was started with this same userState object. The
        ''' cancelled call's completion event reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only forwards to the base method. A SoapHttpClientProtocol reference reaches the
            ' same base method anyway, so cancelling does not depend on the reference type.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' An endpoint counts as local only when the host name is literally localhost, in any case,
        ''' and the port is 1024 or above. A localhost URL on port 8080 is local. One on the default
        ''' port 80, or one addressed by a loopback IP address instead of the name, is not.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local, so the Uri constructor below is never reached
            ' with Nothing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returns before the Uri constructor, so a missing URL can never make the
                ' constructor or the Url setter throw here.
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here. That exception can
            ' surface from the constructor or from the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The port is tested first, and AndAlso skips the host comparison for ports below
            ' 1024. Localhost on port 1023 fails at the port test, while LOCALHOST on port 1024
            ' passes both tests. The literal's mixed case has no effect under OrdinalIgnoreCase.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' A true result makes the constructor switch default credentials on provisionally,
                ' or tells the Url setter that the old endpoint was local.
                Return true
            End If
            ' Reached for any other host, for loopback addresses written as IP addresses, and for
            ' localhost on a port below 1024.
            Return false
        End Function
    End Class
    
End Namespace
