' Wraps a remote SOAP token service as a client class. Each of five operations has a blocking
' method that packs its arguments for the base protocol's Invoke and casts the first reply element
' to Web2PayResultToken. Each also has an async pair that starts InvokeAsync and later raises a
' matching Completed event. The constructor reads the endpoint from application settings, and the
' shadowed Url and UseDefaultCredentials properties share one flag that decides whether default
' credentials are dropped when the client leaves a local endpoint. Subscribe to a Completed event
' before starting the async call, because a reply that arrives with no handler is discarded.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2pay.Token

    ''' <summary>
    ''' Client proxy for the "TokenSoap" binding. Sending, async dispatch, cancellation, the
    ''' endpoint address and credentials all come from SoapHttpClientProtocol. This class adds the
    ''' typed operation methods, their completion callbacks and the rule about credentials on local
    ''' endpoints.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TokenSoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.1.0/")>  _
    Public Class Token
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Cached completion callback for async CreateToken. It is created on the first
        ''' CreateTokenAsync call and reused afterwards, and InvokeAsync posts it with an
        ''' InvokeCompletedEventArgs once the reply or failure is known. The next four fields do the
        ''' same for their operations.
        ''' </summary>
        Private CreateTokenOperationCompleted As System.Threading.SendOrPostCallback

        Private ManageTokenOperationCompleted As System.Threading.SendOrPostCallback

        Private CheckTokenOperationCompleted As System.Threading.SendOrPostCallback

        Private GetTokenOperationCompleted As System.Threading.SendOrPostCallback

        Private CreateTokenCardReadOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials, or when the constructor found a
        ''' non-local endpoint. It is False only after the constructor turned default credentials on
        ''' by itself for a local endpoint. While it is False, moving Url away from the local
        ''' endpoint switches default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, not straight to the base
            ' class, so the credential check there also runs at construction.
            Me.Url = My.MySettings.Default.ElriRia_com_dravolix_web2pay_Token_Token
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The assignment above went through the shadowed setter, which always sets the
                ' flag to True. Resetting the flag here marks the credentials as automatic, so a
                ' later Url change can still undo them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set at once, so later Url changes never
                ' alter credentials on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can first clear default credentials
        ''' that were only enabled for a local address.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly so the shadowed setter's flag stays
                    ' False. A later switch back to a local address does not re-enable
                    ' credentials.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base Url is assigned only after the check, because the check reads the old
                ' address through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment, including False, counts as an explicit choice. From then on Url changes
        ''' leave credentials alone.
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
        ''' Raised by the completion handlers below. InvokeAsync captures the caller's
        ''' synchronization context, so on a UI thread handlers run back on that thread.
        ''' </summary>
        Public Event CreateTokenCompleted As CreateTokenCompletedEventHandler

        Public Event ManageTokenCompleted As ManageTokenCompletedEventHandler

        Public Event CheckTokenCompleted As CheckTokenCompletedEventHandler

        Public Event GetTokenCompleted As GetTokenCompletedEventHandler

        Public Event CreateTokenCardReadCompleted As CreateTokenCardReadCompletedEventHandler

        ''' <summary>
        ''' Document/literal wrapped: the parameters become child elements of a CreateToken wrapper,
        ''' named after the parameters. Renaming a parameter therefore changes what is sent. The
        ''' first argument of the attribute is the SOAPAction header value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CreateToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' The array must list values in the same order as the method parameters, because
            ' Invoke maps them to the declared parameters by position. A SOAP fault surfaces here
            ' as an exception from Invoke rather than as a result.
            Dim results() As Object = Me.Invoke("CreateToken", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            ' The wrapped reply holds a single return value, so element 0 is the whole result.
            Return CType(results(0),Web2PayResultToken)
        End Function

        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Callers then cannot tell
        ''' overlapping CreateToken calls apart in the Completed event.
        ''' </summary>
        Public Overloads Sub CreateTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            Me.CreateTokenAsync(eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call and returns at once. The outcome arrives later through
        ''' OnCreateTokenOperationCompleted and the CreateTokenCompleted event, with userState
        ''' handed back unchanged.
        ''' </summary>
        Public Overloads Sub CreateTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            ' Lazy creation means only the first async call allocates the delegate. Later calls
            ' reuse the same callback instance.
            If (Me.CreateTokenOperationCompleted Is Nothing) Then
                Me.CreateTokenOperationCompleted = AddressOf Me.OnCreateTokenOperationCompleted
            End If
            ' The argument array must match the order used by the synchronous CreateToken, since
            ' the same SOAP method attribute describes both.
            Me.InvokeAsync("CreateToken", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.CreateTokenOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs built by the base class and copies its results
        ''' array, error, cancelled flag and user state into the typed
        ''' CreateTokenCompletedEventArgs. Any failure stays inside those args until Result is read.
        ''' </summary>
        Private Sub OnCreateTokenOperationCompleted(ByVal arg As Object)
            ' CreateTokenCompletedEvent is the backing delegate Visual Basic keeps for the event.
            ' When it is Nothing, no handler is attached and the reply is dropped.
            If (Not (Me.CreateTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateTokenCompleted(Me, New CreateTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same argument shape as CreateToken, except that TokenNo replaces TokenSchemeID to pick
        ''' an existing token rather than a token scheme.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/ManageToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ManageToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' The positional order has TokenNo third, matching the parameter list; swapping
            ' entries would send values under the wrong element names.
            Dim results() As Object = Me.Invoke("ManageToken", New Object() {eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, as the CreateToken overload does.
        ''' </summary>
        Public Overloads Sub ManageTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            Me.ManageTokenAsync(eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy-callback pattern as CreateTokenAsync, bound to the ManageToken callback field
        ''' and handler.
        ''' </summary>
        Public Overloads Sub ManageTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal TokenExpiryYYMM As String, ByVal CardNumber As String, ByVal CardExpiryYYMM As String, ByVal CardIssueYYMM As String, ByVal CardIssueNo As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.ManageTokenOperationCompleted Is Nothing) Then
                Me.ManageTokenOperationCompleted = AddressOf Me.OnManageTokenOperationCompleted
            End If
            Me.InvokeAsync("ManageToken", New Object() {eMerchantID, ValidationCode, TokenNo, TokenExpiryYYMM, CardNumber, CardExpiryYYMM, CardIssueYYMM, CardIssueNo, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.ManageTokenOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwards the async ManageToken outcome to ManageTokenCompleted only when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnManageTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.ManageTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ManageTokenCompleted(Me, New ManageTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The shortest request: credentials, the token number and option flags, answered with the
        ''' same Web2PayResultToken shape as the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CheckToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' Four arguments, in parameter order.
            Dim results() As Object = Me.Invoke("CheckToken", New Object() {eMerchantID, ValidationCode, TokenNo, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String)
            Me.CheckTokenAsync(eMerchantID, ValidationCode, TokenNo, OptionFlags, Nothing)
        End Sub

        ''' <summary>
        ''' Uses its own cached callback, so completions of different operations never share a
        ''' handler.
        ''' </summary>
        Public Overloads Sub CheckTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.CheckTokenOperationCompleted Is Nothing) Then
                Me.CheckTokenOperationCompleted = AddressOf Me.OnCheckTokenOperationCompleted
            End If
            Me.InvokeAsync("CheckToken", New Object() {eMerchantID, ValidationCode, TokenNo, OptionFlags}, Me.CheckTokenOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Wraps the async CheckToken outcome in CheckTokenCompletedEventArgs. Reading its Result
        ''' rethrows any failure.
        ''' </summary>
        Private Sub OnCheckTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckTokenCompleted(Me, New CheckTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Like CheckToken but also sends MerchantRef. The reply uses the same result class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/GetToken", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetToken(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' Five arguments in parameter order, with MerchantRef fourth.
            Dim results() As Object = Me.Invoke("GetToken", New Object() {eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String)
            Me.GetTokenAsync(eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags, Nothing)
        End Sub

        ''' <summary>
        ''' Same pattern: create the callback once, then start the async call with it.
        ''' </summary>
        Public Overloads Sub GetTokenAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenNo As String, ByVal MerchantRef As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.GetTokenOperationCompleted Is Nothing) Then
                Me.GetTokenOperationCompleted = AddressOf Me.OnGetTokenOperationCompleted
            End If
            Me.InvokeAsync("GetToken", New Object() {eMerchantID, ValidationCode, TokenNo, MerchantRef, OptionFlags}, Me.GetTokenOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises GetTokenCompleted with the copied outcome when a handler is attached; otherwise
        ''' it does nothing.
        ''' </summary>
        Private Sub OnGetTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTokenCompleted(Me, New GetTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Builds a token from a card read. Track2 takes the place of the card number, expiry,
        ''' issue date and issue number fields that CreateToken sends, so this call has sixteen
        ''' arguments instead of nineteen.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://web2pay.com/5.0/2009/11/5.1.0/CreateTokenCardRead", RequestNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", ResponseNamespace:="http://web2pay.com/5.0/2009/11/5.1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateTokenCardRead(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String) As Web2PayResultToken
            ' Track2 is the fifth entry, right after TokenExpiryYYMM, matching the parameter
            ' order.
            Dim results() As Object = Me.Invoke("CreateTokenCardRead", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags})
            Return CType(results(0),Web2PayResultToken)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub CreateTokenCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String)
            Me.CreateTokenCardReadAsync(eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy-callback pattern, bound to the CreateTokenCardRead callback field.
        ''' </summary>
        Public Overloads Sub CreateTokenCardReadAsync(ByVal eMerchantID As String, ByVal ValidationCode As String, ByVal TokenSchemeID As String, ByVal TokenExpiryYYMM As String, ByVal Track2 As String, ByVal CardHolderAddress1 As String, ByVal CardHolderCity As String, ByVal CardHolderState As String, ByVal CardHolderPostalCode As String, ByVal CardHolderFirstName As String, ByVal CardHolderLastName As String, ByVal MerchantRef As String, ByVal UserData1 As String, ByVal UserData2 As String, ByVal Online As String, ByVal OptionFlags As String, ByVal userState As Object)
            If (Me.CreateTokenCardReadOperationCompleted Is Nothing) Then
                Me.CreateTokenCardReadOperationCompleted = AddressOf Me.OnCreateTokenCardReadOperationCompleted
            End If
            Me.InvokeAsync("CreateTokenCardRead", New Object() {eMerchantID, ValidationCode, TokenSchemeID, TokenExpiryYYMM, Track2, CardHolderAddress1, CardHolderCity, CardHolderState, CardHolderPostalCode, CardHolderFirstName, CardHolderLastName, MerchantRef, UserData1, UserData2, Online, OptionFlags}, Me.CreateTokenCardReadOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Hands the async CreateTokenCardRead outcome to CreateTokenCardReadCompleted when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnCreateTokenCardReadOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateTokenCardReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateTokenCardReadCompleted(Me, New CreateTokenCardReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base cancellation for the call started with this userState. A cancelled
        ''' call still completes, with Cancelled set, and reading Result then throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing address returns False before the Uri constructor is reached.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw, which also aborts
            ' the constructor or Url setter that called this function.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Reply object shared by all five operations. The XML serializer builds it with the
    ''' parameterless constructor and fills each public read/write property from the reply element
    ''' of the same name. Elements missing from a reply leave strings as Nothing, Active as False
    ''' and ReturnCode as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Public Class Web2PayResultToken

        ''' <summary>
        ''' Backing fields hold exactly what the serializer assigned. No property validates, trims
        ''' or converts its value.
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
        ''' Defaults to False, so a missing element and an explicit false look the same.
        ''' </summary>
        Private activeField As Boolean

        Private returnTextField As String

        ''' <summary>
        ''' Defaults to 0, so a reply without this element reads as code 0.
        ''' </summary>
        Private returnCodeField As Integer

        ''' <summary>
        ''' The token number the service returns. It is the kind of value the TokenNo parameter of
        ''' ManageToken, CheckToken and GetToken takes.
        ''' </summary>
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
        ''' Kept as text in the service's YYMM form; nothing here parses it or checks its range.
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
        ''' Plain string as received. Whether it is filled depends on the reply, since the
        ''' serializer only sets elements that are present.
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

        ''' <summary>
        ''' YYMM text as sent by the service, not converted to a date.
        ''' </summary>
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

        ''' <summary>
        ''' Filled from the UserRef element of the reply.
        ''' </summary>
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

        ''' <summary>
        ''' A reply value that is not a valid XML boolean makes deserialization fail before any
        ''' property can be read.
        ''' </summary>
        Public Property Active() As Boolean
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property

        ''' <summary>
        ''' Free text that goes with ReturnCode in the reply.
        ''' </summary>
        Public Property ReturnText() As String
            Get
                Return Me.returnTextField
            End Get
            Set
                Me.returnTextField = value
            End Set
        End Property

        ''' <summary>
        ''' Parsed as an Integer by the serializer. Non-numeric text in this element fails
        ''' deserialization of the whole reply.
        ''' </summary>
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
    ''' Typed completion data for CreateTokenAsync. The constructor is Friend, so outside code only
    ''' receives instances through the CreateTokenCompleted event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The results array from the base class, kept by reference. Element 0 holds the reply when
        ''' the call succeeded.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' RaiseExceptionIfNecessary throws InvalidOperationException if the call was cancelled, or
        ''' a TargetInvocationException wrapping Error if it failed. Only after those checks is
        ''' element 0 cast and returned.
        ''' </summary>
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same structure as CreateTokenCompletedEventArgs, delivered through ManageTokenCompleted.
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
                ' Rethrows a stored error or cancellation before touching the results array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same structure again, delivered through CheckTokenCompleted.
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
                ' Check Error or Cancelled before reading Result to avoid the exception this line
                ' raises.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class

End Namespace
