' Holds the reply data of a card payment SOAP service, and the event arguments that pass those
' replies back from asynchronous calls. Web2PayResult carries the common transaction, amount and
' card fields. Web2PayResultEx adds BIN, CaptureCurrency, DccTxID and IsKeyed, and Web2PayResult3D
' adds ACSUrl, PAReq, TermUrl and MD on top of that. The XmlInclude attributes let XmlSerializer
' build a derived instance where the declared type is a base, so a reply read as Web2PayResult may
' really be a subclass. Each CompletedEventArgs class stores the results array it is given; its
' Result property first rethrows any stored error or cancellation, then casts element zero to the
' declared reply type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2pay
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Partial Public Class Web2PayResult3D
        Inherits Web2PayResultEx
        
        ''' <summary>
        ''' Web2PayResult3D is the deepest of the three reply types, so it holds every field of
        ''' Web2PayResultEx and Web2PayResult plus the four strings declared here. Each of the four
        ''' defaults to Nothing and stays Nothing when its XML element is missing from the reply.
        ''' </summary>
        Private aCSUrlField As String
        
        ''' <summary>
        ''' PAReq is kept exactly as received: nothing here decodes, trims or checks its length, so
        ''' any encoding a consumer needs must be handled outside this class.
        ''' </summary>
        Private pAReqField As String
        
        ''' <summary>
        ''' TermUrl and ACSUrl are plain strings rather than Uri objects, so a malformed address
        ''' only shows up when something later tries to use it.
        ''' </summary>
        Private termUrlField As String
        
        Private mdField As String
        
        '''<remarks/>
        Public Property ACSUrl() As String
            Get
                Return Me.aCSUrlField
            End Get
            Set
                ' These setters store the value with no validation. XmlSerializer fills the object
                ' through public settable properties while reading a reply, so making one
                ' read-only would leave that field unset after deserialization.
                Me.aCSUrlField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PAReq() As String
            Get
                Return Me.pAReqField
            End Get
            Set
                Me.pAReqField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TermUrl() As String
            Get
                Return Me.termUrlField
            End Get
            Set
                Me.termUrlField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MD() As String
            Get
                Return Me.mdField
            End Get
            Set
                Me.mdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResult3D)),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Partial Public Class Web2PayResultEx
        Inherits Web2PayResult
        
        ''' <summary>
        ''' Web2PayResultEx sits between the base reply and Web2PayResult3D. Its XmlInclude for
        ''' Web2PayResult3D lets the serializer return that subclass wherever this type is declared,
        ''' as in the Result of the Ex event-argument classes below.
        ''' </summary>
        Private bINField As String
        
        ''' <summary>
        ''' CaptureCurrency is stored separately from the inherited Currency field, so the two may
        ''' hold different values; neither is checked against the other here.
        ''' </summary>
        Private captureCurrencyField As String
        
        ''' <summary>
        ''' DccTxID is a second identifier held apart from the inherited TxID. Code that reads one
        ''' should not assume the other is filled.
        ''' </summary>
        Private dccTxIDField As String
        
        ''' <summary>
        ''' IsKeyed is a value type, so a reply that omits the element reads as False. That cannot
        ''' be told apart from an explicit False.
        ''' </summary>
        Private isKeyedField As Boolean
        
        '''<remarks/>
        Public Property BIN() As String
            Get
                Return Me.bINField
            End Get
            Set
                Me.bINField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CaptureCurrency() As String
            Get
                Return Me.captureCurrencyField
            End Get
            Set
                Me.captureCurrencyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DccTxID() As String
            Get
                Return Me.dccTxIDField
            End Get
            Set
                Me.dccTxIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsKeyed() As Boolean
            Get
                Return Me.isKeyedField
            End Get
            Set
                ' Setting IsKeyed, like any property in this document, only changes this object in
                ' memory; no property here talks to the service.
                Me.isKeyedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResultEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResult3D)),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Partial Public Class Web2PayResult
        
        ''' <summary>
        ''' Web2PayResult is the root reply type. Its two XmlInclude attributes let XmlSerializer
        ''' recognise both subclasses by their xsi:type and return them through members typed as
        ''' this class. Callers that need the extra fields can test with TypeOf or TryCast instead
        ''' of assuming the base type.
        ''' </summary>
        Private txIDField As String
        
        ''' <summary>
        ''' AuthorisationCode, like every member of this class except ReturnCode, is a String that
        ''' stays Nothing when the element is missing. Check for Nothing before calling string
        ''' methods on it.
        ''' </summary>
        Private authorisationCodeField As String
        
        Private redirectURLField As String
        
        ''' <summary>
        ''' Amounts are carried as text, so this class does no numeric parsing or rounding. Turning
        ''' AuthoriseAmount or CaptureAmount into a number is left to the caller and depends on the
        ''' format the service sends.
        ''' </summary>
        Private authoriseAmountField As String
        
        ''' <summary>
        ''' CaptureAmount is a separate field from AuthoriseAmount, so one reply can report both,
        ''' and nothing here requires them to be equal.
        ''' </summary>
        Private captureAmountField As String
        
        Private currencyField As String
        
        Private merchantRefField As String
        
        Private merchantCategoryField As String
        
        Private returnTextField As String
        
        ''' <summary>
        ''' TxState and TxStateText are independent strings; this class has no mapping between a
        ''' state value and its text.
        ''' </summary>
        Private txStateField As String
        
        Private txStateTextField As String
        
        Private cvv2ResultCodeField As String
        
        Private avsResultCodeField As String
        
        ''' <summary>
        ''' ReturnCode is the only Integer in the base reply, so a missing element reads as 0 rather
        ''' than Nothing. A caller that gives 0 a meaning cannot tell it apart from an absent value.
        ''' </summary>
        Private returnCodeField As Integer
        
        ''' <summary>
        ''' The base reply models only the last four card digits, the card type and the type name;
        ''' it has no field for a full card number.
        ''' </summary>
        Private cardNumberLast4Field As String
        
        Private cardTypeField As String
        
        Private cardTypeNameField As String
        
        ''' <summary>
        ''' CardExpiryYYMM and, below, TokenExpiryYYMM are plain strings. Nothing checks that they
        ''' have four digits or a valid month, so parse them defensively.
        ''' </summary>
        Private cardExpiryYYMMField As String
        
        Private tokenNoField As String
        
        Private tokenExpiryYYMMField As String
        
        '''<remarks/>
        Public Property TxID() As String
            Get
                Return Me.txIDField
            End Get
            Set
                Me.txIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthorisationCode() As String
            Get
                Return Me.authorisationCodeField
            End Get
            Set
                Me.authorisationCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RedirectURL() As String
            Get
                Return Me.redirectURLField
            End Get
            Set
                Me.redirectURLField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthoriseAmount() As String
            Get
                Return Me.authoriseAmountField
            End Get
            Set
                Me.authoriseAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CaptureAmount() As String
            Get
                Return Me.captureAmountField
            End Get
            Set
                Me.captureAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MerchantRef() As String
            Get
                Return Me.merchantRefField
            End Get
            Set
                Me.merchantRefField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MerchantCategory() As String
            Get
                Return Me.merchantCategoryField
            End Get
            Set
                Me.merchantCategoryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReturnText() As String
            Get
                Return Me.returnTextField
            End Get
            Set
                Me.returnTextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TxState() As String
            Get
                Return Me.txStateField
            End Get
            Set
                Me.txStateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TxStateText() As String
            Get
                Return Me.txStateTextField
            End Get
            Set
                Me.txStateTextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Cvv2ResultCode() As String
            Get
                Return Me.cvv2ResultCodeField
            End Get
            Set
                Me.cvv2ResultCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AvsResultCode() As String
            Get
                Return Me.avsResultCodeField
            End Get
            Set
                Me.avsResultCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReturnCode() As Integer
            Get
                Return Me.returnCodeField
            End Get
            Set
                Me.returnCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CardNumberLast4() As String
            Get
                Return Me.cardNumberLast4Field
            End Get
            Set
                Me.cardNumberLast4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CardType() As String
            Get
                Return Me.cardTypeField
            End Get
            Set
                Me.cardTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CardTypeName() As String
            Get
                Return Me.cardTypeNameField
            End Get
            Set
                Me.cardTypeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CardExpiryYYMM() As String
            Get
                Return Me.cardExpiryYYMMField
            End Get
            Set
                Me.cardExpiryYYMMField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TokenNo() As String
            Get
                Return Me.tokenNoField
            End Get
            Set
                Me.tokenNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TokenExpiryYYMM() As String
            Get
                Return Me.tokenExpiryYYMMField
            End Get
            Set
                Me.tokenExpiryYYMMField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Request3DsNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds whatever array the completed call handed over. Result reads only index 0, so the
        ''' array must have at least one element whenever the call finished without error or
        ''' cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to the declaring assembly. The exception, cancelled and
        ''' userState arguments go straight to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException that wraps Error
                ' when one was stored, and an InvalidOperationException when the call was
                ' cancelled. Result therefore never returns a value from a failed or cancelled
                ' call.
                Me.RaiseExceptionIfNecessary
                ' CType returns Nothing when the element is Nothing and throws
                ' InvalidCastException when the element is an unrelated type.
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestDcc3DsNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Has the same layout as Request3DsNoCardReadCompletedEventArgs, and Result is also
        ''' declared as Web2PayResult3D.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored, not copied, so later changes to the array by whoever
            ' passed it in show through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                ' Each read of Result repeats the error check and the cast; nothing is cached
                ' between reads.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CompletePay3DSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout again, with Result declared as Web2PayResult3D, the only reply type here
        ''' that carries the ACSUrl, PAReq, TermUrl and MD fields.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                ' In a Completed handler, test Error and Cancelled first; reading Result straight
                ' away turns a failed call into an exception thrown inside the handler.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestNoCardReadByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' From here on, Result is declared as the base Web2PayResult, which the XmlInclude
        ''' attributes allow to hold a subclass instance at run time.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Because the cast targets the base class, a reply built as Web2PayResultEx or
                ' Web2PayResult3D still passes, and it keeps its extra fields for a later TryCast.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Identical to RequestNoCardReadByTxIDCompletedEventArgs apart from the class name; both
        ''' expose a Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' If results(0) is Nothing, Result returns Nothing without throwing, so callers
                ' should check for Nothing before reading properties.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast fails with InvalidCastException only if element zero is not a
                ' Web2PayResult or one of its subclasses.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReverseByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned object is the same instance held in the array, so changes a handler
                ' makes to it are seen by any other reader of this Result.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CompleteReferralCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Unlike most classes here, Result is declared as Web2PayResultEx, so BIN,
        ''' CaptureCurrency, DccTxID and IsKeyed are available without a cast.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' A base-only Web2PayResult in element zero would fail this cast, because
                ' Web2PayResultEx is narrower than the root type; a Web2PayResult3D passes.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestDccNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Retrieving DccTxID or other Ex fields here needs a TryCast to Web2PayResultEx,
                ' since the declared type hides them.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestDccCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Element zero is the only element read; any further entries in the array are
                ' ignored.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetStatusByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast result is not stored, so each read of Result repeats the cast on the
                ' same array element.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetStatusByMerchantRefCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same pattern, with Result declared as the base Web2PayResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Cancellation is reported through the InvalidOperationException from the check
                ' above, not through a Nothing result.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetStatusByTxIDExCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Like CompleteReferralCompletedEventArgs, Result is declared as Web2PayResultEx rather
        ''' than the base type.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' A Web2PayResult3D in element zero passes this cast and keeps its four extra
                ' fields.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetStatusByMerchantRefExCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as GetStatusByTxIDExCompletedEventArgs, with Result declared as
        ''' Web2PayResultEx.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' A plain Web2PayResult in element zero fails this cast with InvalidCastException.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
End Namespace
