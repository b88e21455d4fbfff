' Calls a SOAP token service over HTTP through a client proxy class, and defines the reply type
' and the event-argument types that its calls use. Each remote operation has three entry points. A
' blocking function serializes its arguments in order through Invoke and casts the first returned
' object to Web2PayResultToken. Two asynchronous overloads start InvokeAsync and later raise a
' matching Completed event, whose arguments hold the raw results array and throw the stored error
' or cancellation when Result is read. The endpoint URL comes from application settings at
' construction, and the proxy records whether the caller chose the default-credentials setting, so
' that a move away from a local endpoint can undo the automatic choice.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2payuat.Token
    
    ''' <summary>
    ''' Proxy for the SOAP binding named in the attribute. Invoke finds each operation by the
    ''' method-name string passed to it, so that string, the method's own name and its SOAP
    ''' attribute must stay in step with the service. Connection settings such as Url, Timeout and
    ''' credentials come from SoapHttpClientProtocol.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TokenSoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.1.0/")>  _
    Public Class Token
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for asynchronous CreateToken calls. It stays Nothing until the first
        ''' CreateTokenAsync call builds it, and every later call reuses that same delegate. The
        ''' four callback fields below follow the same rule for their own operations.
        ''' </summary>
        Private CreateTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ManageTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateTokenCardReadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller assigns UseDefaultCredentials through this class, or when the
        ''' configured URL is remote. False only when the constructor turned default credentials on
        ''' by itself for a local URL. The Url setter reads it to decide whether it may turn them
        ''' back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from the application's settings. For a local endpoint it turns on the
        ''' current user's default credentials but does not mark them as chosen by the caller.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigned through the shadowed Url property, so its setter's local-to-remote check
            ' runs against whatever URL the base class held before this line.
            Me.Url = My.MySettings.Default.ElriRia_com_dravolix_web2payuat_Token_Token
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which sets the flag to True.
                ' The next line must follow it to put the flag back to False; otherwise a later
                ' move to a remote URL would leave default credentials on.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote starting endpoint counts as explicit, so later Url changes never alter
                ' the credential setting by themselves.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that moving from a local endpoint to a remote one can withdraw
        ''' credentials the constructor turned on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, the caller never set
                ' UseDefaultCredentials, and the new URL is not local. For example, if the
                ' constructor started on localhost at port 8080, assigning a remote host turns
                ' default credentials off, while assigning localhost at port 9000 leaves them on.
                ' Each check builds a System.Uri, so a value that is not an absolute URI can throw
                ' here before the URL changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property, not Me.UseDefaultCredentials, so this automatic
                    ' change does not set the explicit flag to True.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored only after the credential check, so a throw during the check leaves the
                ' previous URL in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property only to record that the caller chose the value. Any assignment,
        ''' even False, marks the choice as explicit and disables the Url setter's automatic change.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set after the base write, and on every assignment, regardless of the value.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when an asynchronous CreateToken call finishes, fails or is cancelled. It is
        ''' posted through the synchronization context that was current when CreateTokenAsync ran.
        ''' The four events below behave the same for their own operations.
        ''' </summary>
        Public Event CreateTokenCompleted As CreateTokenCompletedEventHandler
        
        Public Event ManageTokenCompleted As ManageTokenCompletedEventHandler
        
        Public Event CheckTokenCompleted As CheckTokenCompletedEventHandler
        
        Public Event GetTokenCompleted As GetTokenCompletedEventHandler
        
        Public Event CreateTokenCardReadCompleted As CreateTokenCardReadCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. Invoke finds this method by its name string and reads this attribute for
        ''' the SOAP action and the wrapped literal layout. It serializes the arguments as child
        ''' elements named after the parameters, then waits for the reply. Transport errors and SOAP
        ''' faults come out of Invoke as exceptions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CreateToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' The array order must match the parameter list above, because the values are paired
            ' with parameters by position. All nineteen arguments are strings.
            Dim results() As Object = Me.Invoke("CreateToken", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            ' Element 0 of the results array is the operation's return value. This operation has
            ' no out parameters, so nothing follows it.
            Return CType(results(0),Web2PayResultToken)
        End Function
        
        ''' <summary>
        ''' Overload without a state object. It passes Nothing as userState, so the Completed event
        ''' cannot tell concurrent calls apart by their state.
        ''' </summary>
        Public Overloads Sub CreateTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            Me.CreateTokenAsync(eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking. userState comes back unchanged in the event arguments
        ''' and is also the key that CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub CreateTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Built once and then reused, so each call does not create a new delegate.
            If (Me.CreateTokenOperationCompleted Is Nothing) Then
                Me.CreateTokenOperationCompleted = AddressOf Me.OnCreateTokenOperationCompleted
            End If
            ' Same argument order as CreateToken. The callback receives InvokeCompletedEventArgs
            ' holding the results array, any error and the cancel flag.
            Me.InvokeAsync("CreateToken", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.CreateTokenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the untyped callback to the typed CreateTokenCompleted event.
        ''' </summary>
        Private Sub OnCreateTokenOperationCompleted(ByVal arg As Object)
            ' CreateTokenCompletedEvent is the hidden delegate field that Visual Basic declares
            ' for the event. Nothing means no handler is attached, and then the outcome, including
            ' any error, is discarded.
            If (Not (Me.CreateTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array is passed on unread, so a failed call does not throw here. The
                ' error surfaces only when a handler reads Result.
                RaiseEvent CreateTokenCompleted(Me, New CreateTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as CreateToken, except that the third argument is TokenNo instead of
        ''' TokenSchemeID. The name string and SOAP action select the remote ManageToken operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/ManageToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ManageToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' Order must match the parameter list, with TokenNo third, where CreateToken sends
            ' TokenSchemeID.
            Dim results() As Object = Me.Invoke("ManageToken", New Object() {eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function
        
        Public Overloads Sub ManageTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            ' Passes Nothing as userState, so this call cannot be cancelled individually by state.
            Me.ManageTokenAsync(eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous ManageToken. It builds its own callback lazily and returns userState
        ''' through ManageTokenCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub ManageTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.ManageTokenOperationCompleted Is Nothing) Then
                Me.ManageTokenOperationCompleted = AddressOf Me.OnManageTokenOperationCompleted
            End If
            Me.InvokeAsync("ManageToken", New Object() {eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.ManageTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnManageTokenOperationCompleted(ByVal arg As Object)
            ' Nothing here means no ManageTokenCompleted handler is attached, so the outcome is
            ' dropped.
            If (Not (Me.ManageTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ManageTokenCompleted(Me, New ManageTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the merchant ID, validation code, token number and option flags. The reply
        ''' uses the same Web2PayResultToken type as the create and manage calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CheckToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String) As Web2PayResultToken
            Dim results() As Object = Me.Invoke("CheckToken", New Object() {eMerchantID, ValidationCode, TokenNo, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function
        
        Public Overloads Sub CheckTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String)
            Me.CheckTokenAsync(eMerchantID, ValidationCode, TokenNo, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern as CreateTokenAsync, with the four CheckToken arguments in the same order
        ''' as the blocking call.
        ''' </summary>
        Public Overloads Sub CheckTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.CheckTokenOperationCompleted Is Nothing) Then
                Me.CheckTokenOperationCompleted = AddressOf Me.OnCheckTokenOperationCompleted
            End If
            Me.InvokeAsync("CheckToken", New Object() {eMerchantID, ValidationCode, TokenNo, OptionFlags}, Me.CheckTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckTokenOperationCompleted(ByVal arg As Object)
            ' Without a CheckTokenCompleted handler, any error from the call is silently
            ' discarded.
            If (Not (Me.CheckTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckTokenCompleted(Me, New CheckTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five string arguments. TokenNo and MerchantRef are both sent, in the fixed order of the
        ''' parameter list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/GetToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResultToken
            Dim results() As Object = Me.Invoke("GetToken", New Object() {eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function
        
        Public Overloads Sub GetTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            Me.GetTokenAsync(eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous GetToken. Its callback raises GetTokenCompleted with
        ''' GetTokenCompletedEventArgs built from the same four InvokeCompletedEventArgs values.
        ''' </summary>
        Public Overloads Sub GetTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetTokenOperationCompleted Is Nothing) Then
                Me.GetTokenOperationCompleted = AddressOf Me.OnGetTokenOperationCompleted
            End If
            Me.InvokeAsync("GetToken", New Object() {eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags}, Me.GetTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTokenCompleted(Me, New GetTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Variant of CreateToken that sends a single Track2 string in place of the card number,
        ''' expiry date, issue date and issue number. That gives sixteen arguments instead of
        ''' nineteen.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CreateTokenCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateTokenCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' Track2 sits fifth, directly after TokenExpiryYYMM. The cardholder fields that follow
            ' keep CreateToken's order.
            Dim results() As Object = Me.Invoke("CreateTokenCardRead", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function
        
        Public Overloads Sub CreateTokenCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            Me.CreateTokenCardReadAsync(eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous CreateTokenCardRead with its own lazily built callback. The argument order
        ''' must match the blocking version.
        ''' </summary>
        Public Overloads Sub CreateTokenCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.CreateTokenCardReadOperationCompleted Is Nothing) Then
                Me.CreateTokenCardReadOperationCompleted = AddressOf Me.OnCreateTokenCardReadOperationCompleted
            End If
            Me.InvokeAsync("CreateTokenCardRead", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.CreateTokenCardReadOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateTokenCardReadOperationCompleted(ByVal arg As Object)
            ' No handler attached means the card-read outcome is dropped unread.
            If (Not (Me.CreateTokenCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateTokenCardReadCompleted(Me, New CreateTokenCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call started with this same userState object. Calls
        ''' started through the overloads without userState were given Nothing as their state.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared ignoring case, and its
        ''' port is 1024 or higher. Any other host, including a loopback IP address written as
        ''' digits, counts as remote. For example, localhost on port 8080 gives True, while
        ''' localhost on the default HTTP port 80 gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any System.Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string. That
            ' exception reaches the caller of the constructor or of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port is the explicit port, or the scheme's default when none is written. So an HTTPS
            ' URL on localhost with no port gives 443 and returns False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Reply body shared by every token operation. XmlSerializer fills its public properties from
    ''' elements in the namespace given by XmlType, matched by property name. Elements missing from
    ''' the reply leave strings as Nothing, Active as False and ReturnCode as 0, so an absent code
    ''' cannot be told apart from a zero code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Public Class Web2PayResultToken
        
        ''' <summary>
        ''' Each field backs one public property. XmlSerializer reads and writes through the public
        ''' properties, not through these private fields.
        ''' </summary>
        Private tokenNoField As String
        
        Private tokenMaskedNoField As String
        
        Private tokenExpiryYYMMField As String
        
        Private tokenProfileIDField As String
        
        Private cardTypeCodeField As String
        
        Private cardNoField As String
        
        Private cardMaskedNoField As String
        
        Private cardBinNoField As String
        
        Private cardLast4NoField As String
        
        Private cardExpiryYYMMField As String
        
        Private cardIssueYYMMField As String
        
        Private cardIssueNoField As String
        
        Private cardHolderForenameField As String
        
        Private cardHolderSurnameField As String
        
        Private cardHolderStreetField As String
        
        Private cardHolderCityField As String
        
        Private cardHolderStateField As String
        
        Private cardHolderPostCodeField As String
        
        Private userRefField As String
        
        Private userData1Field As String
        
        Private userData2Field As String
        
        Private extraFunctionField As String
        
        ''' <summary>
        ''' Filled from a boolean element. XmlSerializer accepts only true, false, 1 or 0, and any
        ''' other text makes deserialization of the whole reply fail.
        ''' </summary>
        Private activeField As Boolean
        
        Private returnTextField As String
        
        ''' <summary>
        ''' Filled from an integer element. Non-numeric text in the reply makes deserialization
        ''' throw rather than give 0.
        ''' </summary>
        Private returnCodeField As Integer
        
        Public Property TokenNo() As String
            Get
                Return Me.tokenNoField
            End Get
            Set
                Me.tokenNoField = value
            End Set
        End Property
        
        Public Property TokenMaskedNo() As String
            Get
                Return Me.tokenMaskedNoField
            End Get
            Set
                Me.tokenMaskedNoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as the raw string from the reply; no date parsing or checking happens in this
        ''' class. The other YYMM properties are handled the same way.
        ''' </summary>
        Public Property TokenExpiryYYMM() As String
            Get
                Return Me.tokenExpiryYYMMField
            End Get
            Set
                Me.tokenExpiryYYMMField = value
            End Set
        End Property
        
        Public Property TokenProfileID() As String
            Get
                Return Me.tokenProfileIDField
            End Get
            Set
                Me.tokenProfileIDField = value
            End Set
        End Property
        
        Public Property CardTypeCode() As String
            Get
                Return Me.cardTypeCodeField
            End Get
            Set
                Me.cardTypeCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Separate from CardMaskedNo, CardBinNo and CardLast4No. Each is filled only from its own
        ''' element, and this class derives none of them from another.
        ''' </summary>
        Public Property CardNo() As String
            Get
                Return Me.cardNoField
            End Get
            Set
                Me.cardNoField = value
            End Set
        End Property
        
        Public Property CardMaskedNo() As String
            Get
                Return Me.cardMaskedNoField
            End Get
            Set
                Me.cardMaskedNoField = value
            End Set
        End Property
        
        Public Property CardBinNo() As String
            Get
                Return Me.cardBinNoField
            End Get
            Set
                Me.cardBinNoField = value
            End Set
        End Property
        
        Public Property CardLast4No() As String
            Get
                Return Me.cardLast4NoField
            End Get
            Set
                Me.cardLast4NoField = value
            End Set
        End Property
        
        Public Property CardExpiryYYMM() As String
            Get
                Return Me.cardExpiryYYMMField
            End Get
            Set
                Me.cardExpiryYYMMField = value
            End Set
        End Property
        
        Public Property CardIssueYYMM() As String
            Get
                Return Me.cardIssueYYMMField
            End Get
            Set
                Me.cardIssueYYMMField = value
            End Set
        End Property
        
        Public Property CardIssueNo() As String
            Get
                Return Me.cardIssueNoField
            End Get
            Set
                Me.cardIssueNoField = value
            End Set
        End Property
        
        Public Property CardHolderForename() As String
            Get
                Return Me.cardHolderForenameField
            End Get
            Set
                Me.cardHolderForenameField = value
            End Set
        End Property
        
        Public Property CardHolderSurname() As String
            Get
                Return Me.cardHolderSurnameField
            End Get
            Set
                Me.cardHolderSurnameField = value
            End Set
        End Property
        
        Public Property CardHolderStreet() As String
            Get
                Return Me.cardHolderStreetField
            End Get
            Set
                Me.cardHolderStreetField = value
            End Set
        End Property
        
        Public Property CardHolderCity() As String
            Get
                Return Me.cardHolderCityField
            End Get
            Set
                Me.cardHolderCityField = value
            End Set
        End Property
        
        Public Property CardHolderState() As String
            Get
                Return Me.cardHolderStateField
            End Get
            Set
                Me.cardHolderStateField = value
            End Set
        End Property
        
        Public Property CardHolderPostCode() As String
            Get
                Return Me.cardHolderPostCodeField
            End Get
            Set
                Me.cardHolderPostCodeField = value
            End Set
        End Property
        
        Public Property UserRef() As String
            Get
                Return Me.userRefField
            End Get
            Set
                Me.userRefField = value
            End Set
        End Property
        
        Public Property UserData1() As String
            Get
                Return Me.userData1Field
            End Get
            Set
                Me.userData1Field = value
            End Set
        End Property
        
        Public Property UserData2() As String
            Get
                Return Me.userData2Field
            End Get
            Set
                Me.userData2Field = value
            End Set
        End Property
        
        Public Property ExtraFunction() As String
            Get
                Return Me.extraFunctionField
            End Get
            Set
                Me.extraFunctionField = value
            End Set
        End Property
        
        Public Property Active() As Boolean
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain text returned alongside ReturnCode. Nothing in this class ties the two values
        ''' together.
        ''' </summary>
        Public Property ReturnText() As String
            Get
                Return Me.returnTextField
            End Get
            Set
                Me.returnTextField = value
            End Set
        End Property
        
        Public Property ReturnCode() As Integer
            Get
                Return Me.returnCodeField
            End Get
            Set
                Me.returnCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed arguments for the CreateToken completion. The base class keeps the error, cancel flag
    ''' and userState, and this class adds the results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from InvokeAsync. Element 0 holds the Web2PayResultToken when the call
        ''' succeeded.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly, such as the proxy's completion handler,
        ''' can create it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Throws before the cast: a TargetInvocationException wrapping Error if the call
                ' failed, or an InvalidOperationException if it was cancelled. The cast therefore
                ' runs only after a successful call.
                Me.RaiseExceptionIfNecessary
                ' Element 0, matching what the blocking CreateToken function returns.
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same role as CreateTokenCompletedEventArgs, for ManageToken completions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ManageTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Reading Result after a failed or cancelled call throws here instead of returning
                ' a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same role as CreateTokenCompletedEventArgs, for CheckToken completions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Raises the stored error or cancellation before the results array is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
    
End Namespace
