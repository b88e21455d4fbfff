Imports System.Xml.Serialization

Namespace WebServiceV1


#Region "Transaction"

    ''' <summary>
    ''' XmlInclude registers the four derived types, so a member typed as Base is written with an
    ''' xsi:type naming the real subclass and read back as that subclass. A new subclass missing
    ''' from this list makes XmlSerializer reject it as an unexpected type.
    ''' </summary>
    <Serializable()>
    <XmlInclude(GetType(ParkingCustom))>
    <XmlInclude(GetType(ParkingDamage))>
    <XmlInclude(GetType(Posting))>
    <XmlInclude(GetType(ParkingServiceCustom))>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public MustInherit Class Base
        ''' <summary>
        ''' The constructor is protected, so Base is never built on its own. Each derived class's
        ''' implicit public parameterless constructor, which XmlSerializer requires, chains to it.
        ''' </summary>
        Protected Sub New()

        End Sub
        Public Property CreatedBy As String
        ''' <summary>
        ''' CreateDate and LastUpdateDate are value-type Dates, so an object that never set them
        ''' sends Date.MinValue instead of leaving them out.
        ''' </summary>
        Public Property CreateDate As Date
        Public Property LastUpdateBy As String
        Public Property LastUpdateDate As Date
    End Class

    ''' <summary>
    ''' Holds one tax line of a ticket. ApplyOrder is only an Integer here, and nothing in this type
    ''' sorts by it or checks that its values are unique.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class TicketTaxesInformation
        Public Property TaxID As Integer
        Public Property TaxDesc As String
        Public Property Amount As Decimal
        Public Property ApplyOrder As Integer
    End Class

    ''' <summary>
    ''' Records one credit card tender against a parking transaction. No field holds a full card
    ''' number, only CardLast4Numbers and a CardToken string, and ExpirationDate stays an unparsed
    ''' string.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class CreditCardTransaction
        Public Property TransactionID As Integer
        Public Property TransactionType As String
        Public Property UserID As Integer
        Public Property Comment As String
        Public Property CardLast4Numbers As String
        Public Property ExpirationDate As String
        Public Property Amount As Decimal
        Public Property Approval As String
        Public Property ZipCode As String
        Public Property Address As String
        Public Property StatusCode As String
        Public Property TransactionDateTime As Date
        Public Property BatchDateTime As Date
        Public Property ParkingTransID As Long
        Public Property CardTypeID As Integer
        Public Property CardToken As String
        Public Property CustomerName As String
        Public Property TicketNumber As String
        Public Property TransactionNumber As String
        Public Property LocationID As Integer
        Public Property CardTypeDesc As String
        Public Property CardTypeImage As String
        Public Property TipAmount As Decimal
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
        Public Property IsExternal As Boolean
    End Class

    ''' <summary>
    ''' Records one mobile payment tender and, unlike the other tenders, has no RateID.
    ''' ConvenienceFee and TipAmount are Double, written as xs:double, while Amount is Decimal, so
    ''' adding them to Amount in VB gives a Double unless it is converted back.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class MobilePaymentTransaction
        Public Property TransactionID As Integer
        Public Property TransactionType As String
        Public Property UserID As Integer
        Public Property Comment As String
        Public Property Amount As Decimal
        Public Property Approval As String
        Public Property StatusCode As String
        Public Property TransactionDateTime As Date
        Public Property ParkingTransID As Long
        Public Property MobilePaymentTypeID As Integer
        Public Property CustomerName As String
        Public Property TicketNumber As String
        Public Property TransactionNumber As String
        Public Property MobilePaymentTypeDesc As String
        Public Property MobilePaymentTypeImage As String
        Public Property CardType As String
        Public Property ExpirationDate As String
        Public Property CardLast4Numbers As String
        Public Property ConvenienceFee As Double
        Public Property ReferenceNumber As String
        Public Property TipAmount As Double
        Public Property LocationID As Integer
    End Class

    ''' <summary>
    ''' Records a player card tender with the points redeemed and the discount ID applied. It has no
    ''' StatusCode, so nothing in this type marks it as approved or declined.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class PlayerCardTransaction
        Public Property TransactionID As Integer
        Public Property UserID As Integer
        Public Property Notes As String
        Public Property PlayerCard As String
        Public Property PlayerCardLevel As String
        Public Property DiscountID As Integer
        Public Property Amount As Decimal
        Public Property ParkingTransID As Long
        Public Property CustomerName As String
        Public Property TicketNumber As String
        Public Property TransactionDateTime As Date
        Public Property PointsRedeemed As Integer
        Public Property LocationID As Integer
        Public Property TipAmount As Decimal
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
    End Class

    ''' <summary>
    ''' Repeats CreditCardTransaction's card fields for an EFTPOS tender, but it has no card type,
    ''' batch time or IsExternal fields, so those values cannot travel with it.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class EftposTransaction
        Public Property TransactionID As Integer
        Public Property TransactionType As String
        Public Property UserID As Integer
        Public Property Comment As String
        Public Property CardLast4Numbers As String
        Public Property ExpirationDate As String
        Public Property Amount As Decimal
        Public Property Approval As String
        Public Property ZipCode As String
        Public Property Address As String
        Public Property StatusCode As String
        Public Property TransactionDateTime As Date
        Public Property ParkingTransID As Long
        Public Property CardToken As String
        Public Property CustomerName As String
        Public Property TicketNumber As String
        Public Property TransactionNumber As String
        Public Property LocationID As Integer
        Public Property TipAmount As Decimal
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
    End Class

    ''' <summary>
    ''' Records a comp tender. It carries a PlayerCard string but, unlike the credit card, EFTPOS
    ''' and cash types, it has no TipAmount.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class CompTransaction
        Public Property TransactionID As Integer
        Public Property UserID As Integer
        Public Property Amount As Decimal
        Public Property StatusCode As String
        Public Property TransactionDateTime As Date
        Public Property ParkingTransID As Long
        Public Property TicketNumber As String
        Public Property LocationID As Integer
        Public Property PlayerCard As String
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
    End Class

    ''' <summary>
    ''' Records a cash tender. No field holds the change, so it must be derived from AmountTendered
    ''' and Amount; for example, 20.00 tendered against 12.50 leaves 7.50.
    ''' </summary>
    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategory("code")>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class CashTransaction
        Public Property TransactionID As Integer
        Public Property UserID As Integer
        Public Property Amount As Decimal
        Public Property StatusCode As String
        Public Property TransactionDateTime As Date
        Public Property ParkingTransID As Long
        Public Property TicketNumber As String
        Public Property LocationID As Integer
        Public Property TipAmount As Decimal
        Public Property AmountTendered As Decimal
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
        Public Property CashTypeID As Integer
    End Class
#End Region

End Namespace
