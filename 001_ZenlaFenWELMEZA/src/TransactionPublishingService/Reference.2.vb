Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TransactionPublishingService

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contracts.Transa"& _
        "ctionPublishing")>
    Public Enum DetailTypeEnum

        '''<remarks/>
        ParkingFee

        '''<remarks/>
        TotalBilled

        '''<remarks/>
        TotalDiscounts

        '''<remarks/>
        TotalServices

        '''<remarks/>
        Tax1Amount

        '''<remarks/>
        Tax2Amount

        '''<remarks/>
        Tax3Amount

        '''<remarks/>
        Tax4Amount

        '''<remarks/>
        PrepaidParking

        '''<remarks/>
        PrepaidServices

        '''<remarks/>
        Surcharge

        '''<remarks/>
        TipAmount

        '''<remarks/>
        TotalFee
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub PublishTransactionCompletedEventHandler(ByVal sender As Object, ByVal e As PublishTransactionCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>
    Public Delegate Sub VoidTransactionCompletedEventHandler(ByVal sender As Object, ByVal e As VoidTransactionCompletedEventArgs)


End Namespace
