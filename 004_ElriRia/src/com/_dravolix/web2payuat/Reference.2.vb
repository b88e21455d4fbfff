' Holds the data and callback types for a payment service's asynchronous results, built on three
' XML-serializable result classes, each adding fields to the one it inherits from: Web2PayResult,
' then Web2PayResultEx, then Web2PayResult3D. Each operation also has a completed-event argument
' class and a handler delegate. When a call finishes, code in this assembly builds the event
' argument from the raw results array, any exception, the cancellation flag and the caller's
' state, then raises the event through the matching delegate. A handler reads Result, which first
' rethrows a failure or cancellation and only then casts the first array element to the
' operation's result type. The result classes are property bags with no validation, so values are
' stored exactly as received.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2payuat
    
    ''' <summary>
    ''' Carries everything Web2PayResultEx does plus four string values. Both base classes name this
    ''' type in XmlInclude, so XmlSerializer can read or write it where a Web2PayResult or
    ''' Web2PayResultEx is declared, marking the element with xsi:type. A new subclass would need
    ''' the same attribute on its bases, or serializing it through a base-typed member fails.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Public Class Web2PayResult3D
        Inherits Web2PayResultEx
        
        ''' <summary>
        ''' These backing fields are private, so XmlSerializer reaches them only through the public
        ''' properties below. No XmlElement attribute renames those properties, so it uses their
        ''' names as element names: renaming a property, not its field, changes the XML.
        ''' </summary>
        Private aCSUrlField As String
        
        Private pAReqField As String
        
        Private termUrlField As String
        
        Private mdField As String
        
        '''<remarks/>
        Public Property ACSUrl() As String
            Get
                ' The getter returns the field directly, so a read before any assignment or
                ' deserialization yields Nothing.
                Return Me.aCSUrlField
            End Get
            Set
                ' A missing element leaves the field Nothing, while an empty element stores an
                ' empty string, so callers must tell those two cases apart themselves.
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResult3D)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Public Class Web2PayResultEx
        Inherits Web2PayResult
        
        ''' <summary>
        ''' Web2PayResultEx inherits all the base fields and adds these four; its XmlInclude names
        ''' Web2PayResult3D, the one class in this file derived from it.
        ''' </summary>
        Private bINField As String
        
        Private captureCurrencyField As String
        
        Private dccTxIDField As String
        
        ''' <summary>
        ''' Boolean rather than String, so it can never be Nothing. A response that omits it and one
        ''' that sends false both read back as False.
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
                ' DccTxID is stored independently of the inherited TxID, and nothing here keeps
                ' the two in step.
                Me.dccTxIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsKeyed() As Boolean
            Get
                Return Me.isKeyedField
            End Get
            Set
                Me.isKeyedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResultEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Web2PayResult3D)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>  _
    Public Class Web2PayResult
        
        ''' <summary>
        ''' Web2PayResult is the root of the hierarchy and names both subclasses in XmlInclude.
        ''' Deserializing into this declared type can therefore still yield a Web2PayResultEx or
        ''' Web2PayResult3D instance. Apart from ReturnCode, every field is a String, so numeric and
        ''' date-like values arrive as unparsed text.
        ''' </summary>
        Private txIDField As String
        
        Private authorisationCodeField As String
        
        Private redirectURLField As String
        
        ''' <summary>
        ''' Amounts are kept as text, and nothing here parses them. If a caller converts one with
        ''' Decimal.Parse and no explicit culture, the current culture decides whether dot or comma
        ''' is the decimal separator, so the same text can give different numbers on different
        ''' machines.
        ''' </summary>
        Private authoriseAmountField As String
        
        Private captureAmountField As String
        
        Private currencyField As String
        
        Private merchantRefField As String
        
        Private merchantCategoryField As String
        
        Private returnTextField As String
        
        Private txStateField As String
        
        Private txStateTextField As String
        
        Private cvv2ResultCodeField As String
        
        Private avsResultCodeField As String
        
        ''' <summary>
        ''' An Integer, so an absent value reads as 0, the same as an explicit 0; the string TxState
        ''' and ReturnText fields can instead be Nothing when omitted.
        ''' </summary>
        Private returnCodeField As Integer
        
        Private cardNumberLast4Field As String
        
        Private cardTypeField As String
        
        Private cardTypeNameField As String
        
        ''' <summary>
        ''' Held as text, so leading zeros survive: a value such as "0901" stays four characters,
        ''' while converting it with CInt would give 901.
        ''' </summary>
        Private cardExpiryYYMMField As String
        
        Private tokenNoField As String
        
        ''' <summary>
        ''' Like CardExpiryYYMM, this is plain text with no format check, so a malformed value is
        ''' stored without error and fails only where a caller parses it.
        ''' </summary>
        Private tokenExpiryYYMMField As String
        
        '''<remarks/>
        Public Property TxID() As String
            Get
                Return Me.txIDField
            End Get
            Set
                ' No setter in these classes validates, trims or normalises, so each property
                ' returns exactly the last value assigned.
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
                ' Stored as received, with no length or digit check made here.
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
    Public Class Request3DsNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw output of the asynchronous call, of which only element 0 is ever read. The
        ''' constructor keeps the passed array by reference.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can construct it. The completion path passes the
        ''' results array together with the outcome of the call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the exception, cancelled flag and user state, exposes them as
            ' Error, Cancelled and UserState, and RaiseExceptionIfNecessary consults the first
            ' two.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled, before the results array is
                ' touched. Handlers that must not throw should check Error and Cancelled first and
                ' read Result only on success.
                Me.RaiseExceptionIfNecessary
                ' The cast succeeds only when element 0 is a Web2PayResult3D or Nothing. A plain
                ' Web2PayResult or Web2PayResultEx would throw InvalidCastException, and a Nothing
                ' element means a successful call can still yield no result.
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestDcc3DsNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same shape as the other completed-event classes: one results array, assigned once in the
        ''' constructor and never changed afterwards.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                ' Result is evaluated on every access, repeating the error check and the cast each
                ' time; keep it in a local if a handler reads it repeatedly.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CompletePay3DSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult3D
            Get
                Me.RaiseExceptionIfNecessary
                ' Typed as Web2PayResult3D like Request3DsNoCardRead and RequestDcc3DsNoCardRead,
                ' so the four extra string properties are available without another cast.
                Return CType(Me.results(0),Web2PayResult3D)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestNoCardReadByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Declared as the base type, so the cast succeeds for any of the three result
                ' classes. If the service sent a derived one, TryCast(e.Result, Web2PayResultEx)
                ' recovers its extra fields; for a plain Web2PayResult it returns Nothing.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: if element 0 holds a Web2PayResult3D, this returns it typed as
                ' Web2PayResult, and its ACSUrl is still present but reachable only after casting
                ' back down.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The constructor body is identical across these classes; only the declared type of
            ' Result differs.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReverseByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading Result after a failed ReverseByTxID call throws rather than returning
                ' Nothing, so code that only logs the outcome should check e.Error instead.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CompleteReferralCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Narrower than the base-typed results: a plain Web2PayResult in element 0 throws
                ' InvalidCastException here, while a Web2PayResultEx or Web2PayResult3D converts.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestDccNoCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Although the operation name includes Dcc, Result is typed as the base class, so
                ' DccTxID and CaptureCurrency from Web2PayResultEx need a TryCast to reach.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestDccCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' As with RequestDccNoCardRead, the Dcc-related properties on a derived instance
                ' are hidden behind the base-typed Result until cast.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStatusByTxIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Exposes only base fields. Its Ex counterpart below casts to Web2PayResultEx
                ' instead and fails when the service returns a plain Web2PayResult.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStatusByMerchantRefCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the same base-typed result as GetStatusByTxID; the two classes differ
                ' only in the operation they belong to.
                Return CType(Me.results(0),Web2PayResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStatusByTxIDExCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to Web2PayResultEx; a Web2PayResult3D element also succeeds and is returned
                ' typed as its parent.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStatusByMerchantRefExCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Web2PayResultEx
            Get
                Me.RaiseExceptionIfNecessary
                ' As with GetStatusByTxIDEx, IsKeyed on the returned value reads False both when
                ' the service sent false and when it omitted the element.
                Return CType(Me.results(0),Web2PayResultEx)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CompletePay3DSCompletedEventHandler(ByVal sender As Object, ByVal e As CompletePay3DSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CompleteReferralCompletedEventHandler(ByVal sender As Object, ByVal e As CompleteReferralCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetStatusByMerchantRefCompletedEventHandler(ByVal sender As Object, ByVal e As GetStatusByMerchantRefCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetStatusByMerchantRefExCompletedEventHandler(ByVal sender As Object, ByVal e As GetStatusByMerchantRefExCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetStatusByTxIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetStatusByTxIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetStatusByTxIDExCompletedEventHandler(ByVal sender As Object, ByVal e As GetStatusByTxIDExCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub Request3DsNoCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As Request3DsNoCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As RequestCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestDcc3DsNoCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As RequestDcc3DsNoCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestDccCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As RequestDccCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestDccNoCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As RequestDccNoCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestNoCardReadByTxIDCompletedEventHandler(ByVal sender As Object, ByVal e As RequestNoCardReadByTxIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub RequestNoCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As RequestNoCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub ReverseByTxIDCompletedEventHandler(ByVal sender As Object, ByVal e As ReverseByTxIDCompletedEventArgs)
End Namespace
