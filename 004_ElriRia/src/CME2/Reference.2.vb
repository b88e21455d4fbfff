' Declares enumerations that XmlSerializer maps to and from text in a shared generic-types XML
' namespace. It also declares four handler delegates, each fixing the sender and EventArgs type
' raised when its asynchronous operation completes. XmlSerializer writes each enum member by its
' declared name, so renaming or removing a member changes or breaks the exchanged XML. Text with
' no matching member fails to deserialize. Reordering members changes only their integer values,
' not the XML text.
Namespace CME2
    
    ''' <summary>
    ''' Members take integer values in declaration order, from TOTAL_TAX as 0 through OTHER as 6. A
    ''' variable of this type that is never assigned therefore holds TOTAL_TAX rather than an empty
    ''' value. Inserting a member anywhere but the end shifts the values of every member after it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Enum IncludedAmountTypeType
        
        '''<remarks/>
        TOTAL_TAX
        
        '''<remarks/>
        LOCAL_TAX
        
        '''<remarks/>
        FOOD
        
        '''<remarks/>
        BEVERAGE
        
        '''<remarks/>
        TIP1
        
        '''<remarks/>
        TIP2
        
        '''<remarks/>
        OTHER
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Enum AuthorizationCodeTypeType
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        MEMO
        
        '''<remarks/>
        SYSTEM
        
        '''<remarks/>
        OTHER
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub PropertyLookupCompletedEventHandler(ByVal sender As Object, ByVal e As PropertyLookupCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub PropertyChargeCompletedEventHandler(ByVal sender As Object, ByVal e As PropertyChargeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CCAuthorizeCompletedEventHandler(ByVal sender As Object, ByVal e As CCAuthorizeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CCChargeCompletedEventHandler(ByVal sender As Object, ByVal e As CCChargeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Enum TransactionTypeType
        
        '''<remarks/>
        FACE_TO_FACE
        
        '''<remarks/>
        MAIL_ORDER
        
        '''<remarks/>
        TELEPHONE_ORDER
        
        '''<remarks/>
        NON_FACE_TO_FACE
        
        '''<remarks/>
        INTERNET_SECURE
        
        '''<remarks/>
        INTERNET
        
        '''<remarks/>
        OTHER
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Public Enum AccountTypeType
        
        '''<remarks/>
        GUEST
        
        '''<remarks/>
        ACCOUNT
        
        '''<remarks/>
        LEDGER
        
        '''<remarks/>
        GROUP
        
        '''<remarks/>
        OTHER
    End Enum
End Namespace
