Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2pay
    
    ''' <summary>
    ''' Handler signatures for this namespace. They match the delegates in
    ''' ElriRia.com._dravolix.web2payuat name for name. Here, though, each parameter names the
    ''' EventArgs type resolved in this namespace. Classes with the same name in the two namespaces
    ''' are separate types. A handler written for one therefore cannot be attached to the other's
    ''' events, and results cannot be cast from one to the other. When moving code between the two,
    ''' change the namespace import, not just the endpoint.
    ''' </summary>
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
