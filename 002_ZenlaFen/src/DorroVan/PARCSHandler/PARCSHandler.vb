' Defines the XML message shapes exchanged with PARCS: valet transactions and requests, ticket
' matches and ticket information, tariff and payment requests, and the status-only responses and
' confirmations that answer them. Each class carries attributes for both DataContractSerializer
' and XmlSerializer, so either serializer can write the same object. DataMember Order fixes
' element order for the first; XmlElement and XmlArray name elements for the second. Empty
' namespaces keep every element unqualified. Most wrappers create their child objects in a
' constructor, so a freshly built message holds real child objects rather than null ones.
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace CVPS_Objects.PARCSHandler


    ''' <summary>
    ''' XmlRoot without a name makes the root element ValetTransaction. There is no constructor, so
    ''' ValetInformation is Nothing until assigned. XmlSerializer leaves a null element out, and
    ''' DataContractSerializer writes it as nil.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class ValetTransaction

        Private _ValetInformation As ValetInformation

        ''' <summary>
        ''' Valet Information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property ValetInformation() As ValetInformation
            Get
                Return _ValetInformation
            End Get
            Set(ByVal value As ValetInformation)
                _ValetInformation = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The valet record reused by ValetTransaction, ValetRequest, PaymentInformation and
    ''' TicketInformation. Orders 1 to 5 make DataContractSerializer write TransactionType,
    ''' TransactionTime, Facility, Device and IdentifierList in that sequence. A document that lists
    ''' them in another order may leave members unset when read. With no XmlRoot, XmlSerializer
    ''' names the element after the property that holds it.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class ValetInformation

        ''' <summary>
        ''' Integer code with no range check; an unset value serializes as 0.
        ''' </summary>
        Private _TransactionType As Integer
        ''' <summary>
        ''' Plain string; no date or time format is applied or checked here.
        ''' </summary>
        Private _TransactionTime As String
        Private _Facility As String
        Private _Device As String
        ''' <summary>
        ''' The XmlArray and XmlArrayItem attributes on the property make XmlSerializer write an
        ''' IdentifierList element with one Identifier child per string. These match the names the
        ''' CollectionDataContract gives DataContractSerializer.
        ''' </summary>
        Private _IdentifierList As IdentifierList(Of String)

        ''' <summary>
        ''' Transaction type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property TransactionType() As Integer
            Get
                Return _TransactionType
            End Get
            Set(ByVal value As Integer)
                _TransactionType = value
            End Set
        End Property

        ''' <summary>
        ''' Transaction time
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property TransactionTime() As String
            Get
                Return _TransactionTime
            End Get
            Set(ByVal value As String)
                _TransactionTime = value
            End Set
        End Property

        ''' <summary>
        ''' Facility
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property Facility() As String
            Get
                Return _Facility
            End Get
            Set(ByVal value As String)
                _Facility = value
            End Set
        End Property

        ''' <summary>
        ''' Device
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=4)>
        <XmlElement()>
        Public Property Device() As String
            Get
                Return _Device
            End Get
            Set(ByVal value As String)
                _Device = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Only XmlSerializer runs this constructor when reading. DataContractSerializer builds
            ' instances without calling constructors, so an object read from XML that lacks the
            ' IdentifierList element keeps it as Nothing.
            Me.IdentifierList = New IdentifierList(Of String)
        End Sub

        ''' <summary>
        ''' IdentifierList
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=5)>
        <XmlArray("IdentifierList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, [Namespace]:="")>
        <XmlArrayItem(ElementName:="Identifier", [Namespace]:="")>
        Public Property IdentifierList() As IdentifierList(Of String)
            Get
                ' Returns the live list, so callers add identifiers to it directly.
                Return _IdentifierList
            End Get
            Set(ByVal value As IdentifierList(Of String))
                _IdentifierList = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Serialized by DataContractSerializer as an IdentifierList element with one Identifier child
    ''' per item. It inherits List(Of String), so the items are String whatever type argument is
    ''' given.
    ''' </summary>
    <CollectionDataContract(Name:="IdentifierList", ItemName:="Identifier", [Namespace]:="")>
    Public Class IdentifierList(Of T)

        Inherits List(Of String)

    End Class

    ''' <summary>
    ''' Request wrapper whose root element is ValetRequest.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class ValetRequest

        Private _ValetInformation As ValetInformation

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' The nested ValetInformation constructor also runs, so a new request starts with an
            ' empty IdentifierList ready to fill.
            _ValetInformation = New ValetInformation
        End Sub

        ''' <summary>
        ''' Valet Information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property ValetInformation() As ValetInformation
            Get
                Return _ValetInformation
            End Get
            Set(ByVal value As ValetInformation)
                _ValetInformation = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' ValetConfirmation, ValetResponse, PaymentResponse and PaymentConfirmation share one shape: a
    ''' single StatusObject created in the constructor. Only the root element name, taken from the
    ''' class name, tells them apart.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class ValetConfirmation

        Private _StatusObject As StatusObject

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Created here so callers can set Status and Reason without a null check. A
            ' DataContractSerializer read whose XML lacks the element still leaves it Nothing,
            ' because that serializer skips this constructor.
            _StatusObject = New StatusObject
        End Sub

        ''' <summary>
        ''' Status object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

    End Class

    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class ValetResponse

        Private _StatusObject As StatusObject

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _StatusObject = New StatusObject
        End Sub

        ''' <summary>
        ''' Status object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the valet record together with its tariffs and payments. Orders 1 to 3 fix that
    ''' element sequence for DataContractSerializer.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class PaymentInformation

        Private _ValetInformation As ValetInformation
        ''' <summary>
        ''' With no XmlArrayItem attribute, XmlSerializer names each child after its item type. The
        ''' output is a TariffList element holding Tariff elements, the same names the
        ''' CollectionDataContract declares.
        ''' </summary>
        Private _TariffList As TariffList(Of Tariff)
        Private _PaymentList As PaymentList(Of Payment)

        ''' <summary>
        ''' Valet information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property ValetInformation() As ValetInformation
            Get
                Return _ValetInformation
            End Get
            Set(ByVal value As ValetInformation)
                _ValetInformation = value
            End Set
        End Property

        ''' <summary>
        ''' Tariff list
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlArray("TariffList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, [Namespace]:="")>
        Public Property TariffList() As TariffList(Of Tariff)
            Get
                Return _TariffList
            End Get
            Set(ByVal value As TariffList(Of Tariff))
                _TariffList = value
            End Set
        End Property

        ''' <summary>
        ''' Build payment list
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlArray("PaymentList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, [Namespace]:="")>
        Public Property PaymentList() As PaymentList(Of Payment)
            Get
                Return _PaymentList
            End Get
            Set(ByVal value As PaymentList(Of Payment))
                _PaymentList = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' All three children are created here so a caller can add tariffs and payments at
            ' once. The ValetInformation created here brings its own empty IdentifierList.
            _ValetInformation = New ValetInformation
            _TariffList = New TariffList(Of Tariff)
            _PaymentList = New PaymentList(Of Payment)
        End Sub

    End Class

    ''' <summary>
    ''' Inherits List(Of Tariff), so the type argument does not change what it holds.
    ''' DataContractSerializer writes it as TariffList with Tariff items.
    ''' </summary>
    <CollectionDataContract(Name:="TariffList", ItemName:="Tariff", [Namespace]:="")>
    Public Class TariffList(Of T)

        Inherits List(Of Tariff)

    End Class

    ''' <summary>
    ''' Same pattern for payments: a PaymentList element with Payment items, whatever type argument
    ''' is used.
    ''' </summary>
    <CollectionDataContract(Name:="PaymentList", ItemName:="Payment", [Namespace]:="")>
    Public Class PaymentList(Of T)

        Inherits List(Of Payment)

    End Class

    ''' <summary>
    ''' Neither member sets an Order, so DataContractSerializer sorts them alphabetically and writes
    ''' StatusObject before TariffList.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class TariffResponse

        Private _StatusObject As StatusObject
        ''' <summary>
        ''' As in PaymentInformation, XmlArray names this TariffList and its children default to
        ''' Tariff elements.
        ''' </summary>
        Private _TariffList As TariffList(Of Tariff)

        ''' <summary>
        ''' Status object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

        ''' <summary>
        ''' Build tariffs
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlArray("TariffList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, [Namespace]:="")>
        Public Property TariffList() As TariffList(Of Tariff)
            Get
                Return _TariffList
            End Get
            Set(ByVal value As TariffList(Of Tariff))
                _TariffList = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Both children are created so a response built in code has a status to set and an
            ' empty tariff list to fill.
            _StatusObject = New StatusObject
            _TariffList = New TariffList(Of Tariff)
        End Sub

    End Class

    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class PaymentResponse

        Private _StatusObject As StatusObject

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _StatusObject = New StatusObject
        End Sub

        ''' <summary>
        ''' Status object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

    End Class

    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class PaymentConfirmation

        Private _StatusObject As StatusObject

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _StatusObject = New StatusObject
        End Sub

        ''' <summary>
        ''' Status object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' One charge line. Type and Amount are plain Integers, with no conversion or range check
    ''' applied here.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class Tariff

        Private _Type As Integer
        Private _ServiceID As Integer
        Private _Name As String
        ''' <summary>
        ''' Integer, so it holds no fractional part.
        ''' </summary>
        Private _Amount As Integer

        ''' <summary>
        ''' Tariff type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property Type() As Integer
            Get
                Return _Type
            End Get
            Set(ByVal value As Integer)
                _Type = value
            End Set
        End Property

        ''' <summary>
        ''' Service ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property ServiceID() As Integer
            Get
                Return _ServiceID
            End Get
            Set(ByVal value As Integer)
                _ServiceID = value
            End Set
        End Property

        ''' <summary>
        ''' Tariff Name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' Amoount
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=4)>
        <XmlElement()>
        Public Property Amount() As Integer
            Get
                Return _Amount
            End Get
            Set(ByVal value As Integer)
                _Amount = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' One payment line; DataContractSerializer writes PaymentType, CreditCardType, Amount and
    ''' ApprovalCode in that order.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class Payment

        Private _PaymentType As Integer
        Private _CreditCardType As String
        ''' <summary>
        ''' Integer like Tariff.Amount, so it holds no fractional part either.
        ''' </summary>
        Private _Amount As Integer
        Private _ApprovalCode As String

        ''' <summary>
        ''' Payment type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property PaymentType() As Integer
            Get
                Return _PaymentType
            End Get
            Set(ByVal value As Integer)
                _PaymentType = value
            End Set
        End Property

        ''' <summary>
        ''' Credit card type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property CreditCardType() As String
            Get
                Return _CreditCardType
            End Get
            Set(ByVal value As String)
                _CreditCardType = value
            End Set
        End Property

        ''' <summary>
        ''' Amount
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property Amount() As Integer
            Get
                Return _Amount
            End Get
            Set(ByVal value As Integer)
                _Amount = value
            End Set
        End Property

        ''' <summary>
        ''' Approval code
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=4)>
        <XmlElement()>
        Public Property ApprovalCode() As String
            Get
                Return _ApprovalCode
            End Get
            Set(ByVal value As String)
                _ApprovalCode = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Shared outcome block for each response and confirmation, and for TicketInformation. Orders 0
    ''' to 2 write Status, Reason and ReasonDescription in that sequence.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class StatusObject

        Private _Status As Integer
        ''' <summary>
        ''' Both Status and Reason start at 0 on a new object, so a reader cannot tell an unset code
        ''' from one explicitly sent as 0.
        ''' </summary>
        Private _Reason As Integer
        Private _ReasonDescription As String

        ''' <summary>
        ''' Status Flag
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=0)>
        <XmlElement()>
        Public Property Status() As Integer
            Get
                Return _Status
            End Get
            Set(ByVal value As Integer)
                _Status = value
            End Set
        End Property

        ''' <summary>
        ''' Reason Flag; Generic code for detailing errors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property Reason() As Integer
            Get
                Return _Reason
            End Get
            Set(ByVal value As Integer)
                _Reason = value
            End Set
        End Property

        ''' <summary>
        ''' Additional information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property ReasonDescription() As String
            Get
                Return _ReasonDescription
            End Get
            Set(ByVal value As String)
                _ReasonDescription = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Wraps a PaymentInformation. Creating it also creates a ValetInformation with an empty
    ''' IdentifierList, an empty TariffList and an empty PaymentList, so a new request is ready to
    ''' fill at every level.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class PaymentRequest

        Private _PaymentInformation As PaymentInformation

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _PaymentInformation = New PaymentInformation
        End Sub

        ''' <summary>
        ''' Payment information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property PaymentInformation() As PaymentInformation
            Get
                Return _PaymentInformation
            End Get
            Set(ByVal value As PaymentInformation)
                _PaymentInformation = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Wraps one TicketData; the root element is TicketMatch.
    ''' </summary>
    <DataContract([Namespace]:="")>
    <XmlRoot()>
    Public Class TicketMatch

        Private _TicketData As TicketData

        ''' <summary>
        ''' Ticket Data
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember()>
        <XmlElement()>
        Public Property TicketData() As TicketData
            Get
                Return _TicketData
            End Get
            Set(ByVal value As TicketData)
                _TicketData = value
            End Set
        End Property

        Public Sub New()
            ' Without this line, TicketData would be Nothing and a new TicketMatch would have no
            ' ticket fields to set.
            _TicketData = New TicketData
        End Sub

    End Class

    ''' <summary>
    ''' Orders 1, 3 and 4 are used, with both TicketId and Time at 4. DataContractSerializer sorts
    ''' tied members alphabetically, so the sequence is ValetId, TicketType, TicketId, Time. Gaps in
    ''' the numbers have no effect.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class TicketData

        Private _ValetId As String
        Private _TicketType As Integer
        Private _TicketId As String
        Private _Time As String

        ''' <summary>
        ''' Valet Id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property ValetId() As String
            Get
                Return _ValetId
            End Get
            Set(ByVal value As String)
                _ValetId = value
            End Set
        End Property


        ''' <summary>
        ''' Ticket type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property TicketType() As Integer
            Get
                Return _TicketType
            End Get
            Set(ByVal value As Integer)
                _TicketType = value
            End Set
        End Property

        ''' <summary>
        ''' Ticket Id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=4)>
        <XmlElement()>
        Public Property TicketId() As String
            Get
                Return _TicketId
            End Get
            Set(ByVal value As String)
                _TicketId = value
            End Set
        End Property

        ''' <summary>
        ''' Time
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=4)>
        <XmlElement()>
        Public Property Time() As String
            Get
                Return _Time
            End Get
            Set(ByVal value As String)
                _Time = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' No ItemName is given, so DataContractSerializer names each item after its data contract,
    ''' TicketInformation.
    ''' </summary>
    <CollectionDataContract(Name:="TicketInformationList", [Namespace]:="")>
    Public Class TicketInformationList

        Inherits List(Of TicketInformation)

    End Class

    ''' <summary>
    ''' Bundles a status with a valet record and user details, written in Order 1 to 3 as
    ''' StatusObject, ValetInformation, UserInfo. The constructor creates all three, so a new object
    ''' holds no null children.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class TicketInformation

        Private _StatusObject As StatusObject
        Private _ValetInformation As ValetInformation
        Private _UserInfo As UserInfo

        ''' <summary>
        ''' Status Object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property StatusObject() As StatusObject
            Get
                Return _StatusObject
            End Get
            Set(ByVal value As StatusObject)
                _StatusObject = value
            End Set
        End Property

        ''' <summary>
        ''' Valet Information
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property ValetInformation() As ValetInformation
            Get
                Return _ValetInformation
            End Get
            Set(ByVal value As ValetInformation)
                _ValetInformation = value
            End Set
        End Property

        ''' <summary>
        ''' User Info
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property UserInfo() As UserInfo
            Get
                Return _UserInfo
            End Get
            Set(ByVal value As UserInfo)
                _UserInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _StatusObject = New StatusObject
            _ValetInformation = New ValetInformation
            _UserInfo = New UserInfo
        End Sub

    End Class

    ''' <summary>
    ''' Three strings, Lpn, ValetId and Epan, written in that order; none is validated or formatted
    ''' here.
    ''' </summary>
    <DataContract([Namespace]:="")>
    Public Class UserInfo

        Private _Lpn As String
        Private _ValetId As String
        Private _Epan As String

        ''' <summary>
        ''' Lpn
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=1)>
        <XmlElement()>
        Public Property Lpn() As String
            Get
                Return _Lpn
            End Get
            Set(ByVal value As String)
                _Lpn = value
            End Set
        End Property

        ''' <summary>
        ''' Valet Id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=2)>
        <XmlElement()>
        Public Property ValetId() As String
            Get
                Return _ValetId
            End Get
            Set(ByVal value As String)
                _ValetId = value
            End Set
        End Property

        ''' <summary>
        ''' Epan
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        <DataMember(Order:=3)>
        <XmlElement()>
        Public Property Epan() As String
            Get
                Return _Epan
            End Get
            Set(ByVal value As String)
                _Epan = value
            End Set
        End Property

    End Class

End Namespace
