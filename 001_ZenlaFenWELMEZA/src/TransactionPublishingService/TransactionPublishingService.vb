' Describes, as classes the XmlSerializer reads and writes, the transaction payload sent for
' publishing, the request to void a transaction, the two replies, and the argument objects that
' hand a finished asynchronous call's reply to its handler. TransactionContract is the root: it
' holds two LocationContract references, an EmployeeContract, a GuestTypeContract, a RateContract
' and an array of TransactionDetailContract. Each detail may hold a DiscountContract, which in
' turn may hold a DiscountGroupContract. Value-typed members follow the serializer's Specified
' pattern, so a value reaches the XML only when its companion flag is True, and the flag comes
' back True on read when the element was present. Both replies inherit BaseResponse's success flag
' and error message.
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace TransactionPublishingService
    ''' <summary>
    ''' Root payload for one transaction. Each member is a private field behind a pass-through
    ''' property, and the serializer reads and writes through the public properties. It creates
    ''' instances with the implicit parameterless constructor, so adding a constructor with
    ''' parameters must keep a parameterless one. DebuggerStepThrough makes the debugger step over
    ''' these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class TransactionContract

        ''' <summary>
        ''' Starts at Date.MinValue. If ArrivalDateTimeSpecified is set True without a date ever
        ''' being assigned, that minimum date is what gets written.
        ''' </summary>
        Private arrivalDateTimeField As Date

        ''' <summary>
        ''' Companion flag of the kind that follows every value-typed member in these classes. While
        ''' it is False, the value is left out of the XML even when it holds real data; when
        ''' reading, the serializer sets it True only if the element was present.
        ''' </summary>
        Private arrivalDateTimeFieldSpecified As Boolean

        Private arrivalLocationField As LocationContract

        ''' <summary>
        ''' Nullable and flagged at once, so writing has three outcomes: flag False omits the
        ''' element, flag True with Nothing writes an element marked xsi:nil, and flag True with 4
        ''' writes 4.
        ''' </summary>
        Private cardTypeIdField As System.Nullable(Of Integer)

        Private cardTypeIdFieldSpecified As Boolean

        ''' <summary>
        ''' No flag here because an array is a reference; see Details for how Nothing and an empty
        ''' array differ on the wire.
        ''' </summary>
        Private detailsField() As TransactionDetailContract

        Private employeeField As EmployeeContract

        ''' <summary>
        ''' ExternalTransactionId, ParkingTransId and TransactionId are three separate identifiers,
        ''' and assigning one leaves the others at their defaults. The first two are plain Long,
        ''' while the third can be Nothing.
        ''' </summary>
        Private externalTransactionIdField As Long

        Private externalTransactionIdFieldSpecified As Boolean

        ''' <summary>
        ''' A count of 0 is a legitimate value to send. With FreeDaysSpecified True it is written as
        ''' 0; with the flag False no element appears, and a reader sees only the default.
        ''' </summary>
        Private freeDaysField As Integer

        Private freeDaysFieldSpecified As Boolean

        Private guestTypeField As GuestTypeContract

        ''' <summary>
        ''' Strings carry no Specified flag; the IsNullable setting on the property decides how
        ''' Nothing is written.
        ''' </summary>
        Private licenseField As String

        ''' <summary>
        ''' Nullable date with a flag. The three write outcomes described for cardTypeIdField apply
        ''' here and to the other nullable members as well.
        ''' </summary>
        Private paidDateTimeField As System.Nullable(Of Date)

        Private paidDateTimeFieldSpecified As Boolean

        Private paidDaysField As Integer

        Private paidDaysFieldSpecified As Boolean

        Private parkingTransIdField As Long

        Private parkingTransIdFieldSpecified As Boolean

        ''' <summary>
        ''' Plain Integer with a flag. After a round trip, an id of 0 left unflagged and an id never
        ''' set look the same: value 0, flag False.
        ''' </summary>
        Private paymentMethodIdField As Integer

        Private paymentMethodIdFieldSpecified As Boolean

        Private playerCardField As String

        Private postedDateTimeField As System.Nullable(Of Date)

        Private postedDateTimeFieldSpecified As Boolean

        Private rateField As RateContract

        Private referenceNumberField As String

        ''' <summary>
        ''' The request, paid, posted and transaction times are independent fields, and none is
        ''' computed from another, so each must be filled and flagged on its own.
        ''' </summary>
        Private requestDateTimeField As System.Nullable(Of Date)

        Private requestDateTimeFieldSpecified As Boolean

        Private requestLocationField As LocationContract

        Private ticketNumberField As String

        ''' <summary>
        ''' Non-nullable Date, so unlike RequestDateTime it cannot be sent as nil; it is either
        ''' omitted or written with its value.
        ''' </summary>
        Private transactionDateTimeField As Date

        Private transactionDateTimeFieldSpecified As Boolean

        Private transactionIdField As System.Nullable(Of Long)

        Private transactionIdFieldSpecified As Boolean

        ''' <summary>
        ''' Has no XmlElement attribute, so it maps to an element of the same name with default
        ''' settings. The value is written only when ArrivalDateTimeSpecified is True.
        ''' </summary>
        Public Property ArrivalDateTime() As Date
            Get
                Return Me.arrivalDateTimeField
            End Get
            Set(ByVal value As Date)
                Me.arrivalDateTimeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while the serializer still finds it by
        ''' the member name plus the Specified suffix. Renaming ArrivalDateTime without renaming
        ''' this property quietly breaks the pairing, and the date is then always written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ArrivalDateTimeSpecified() As Boolean
            Get
                Return Me.arrivalDateTimeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.arrivalDateTimeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' IsNullable makes a Nothing location be written as an element marked xsi:nil rather than
        ''' dropped, and a nil element reads back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property ArrivalLocation() As LocationContract
            Get
                Return Me.arrivalLocationField
            End Get
            Set(ByVal value As LocationContract)
                Me.arrivalLocationField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is written as nil only while CardTypeIdSpecified is True; with the flag False
        ''' the element is absent whatever the value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property CardTypeId() As System.Nullable(Of Integer)
            Get
                Return Me.cardTypeIdField
            End Get
            Set(ByVal value As System.Nullable(Of Integer))
                Me.cardTypeIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CardTypeIdSpecified() As Boolean
            Get
                Return Me.cardTypeIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cardTypeIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written as a wrapper element with one child per detail, in array order. Nothing gives a
        ''' nil wrapper, an empty array gives an empty wrapper, and a two-item array gives two
        ''' children. The getter hands back the stored array itself, so changing its items from
        ''' outside changes this contract.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True)> _
        Public Property Details() As TransactionDetailContract()
            Get
                Return Me.detailsField
            End Get
            Set(ByVal value As TransactionDetailContract())
                Me.detailsField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is written as a nil element; a set employee is nested in full, including its own
        ''' flagged members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Employee() As EmployeeContract
            Get
                Return Me.employeeField
            End Get
            Set(ByVal value As EmployeeContract)
                Me.employeeField = value
            End Set
        End Property

        ''' <summary>
        ''' Sending this takes both the value and ExternalTransactionIdSpecified = True; a value of
        ''' 12345 with the flag left False produces no element.
        ''' </summary>
        Public Property ExternalTransactionId() As Long
            Get
                Return Me.externalTransactionIdField
            End Get
            Set(ByVal value As Long)
                Me.externalTransactionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalTransactionIdSpecified() As Boolean
            Get
                Return Me.externalTransactionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalTransactionIdFieldSpecified = value
            End Set
        End Property

        Public Property FreeDays() As Integer
            Get
                Return Me.freeDaysField
            End Get
            Set(ByVal value As Integer)
                Me.freeDaysField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FreeDaysSpecified() As Boolean
            Get
                Return Me.freeDaysFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.freeDaysFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property GuestType() As GuestTypeContract
            Get
                Return Me.guestTypeField
            End Get
            Set(ByVal value As GuestTypeContract)
                Me.guestTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is written as a nil element, so readers see an explicit nil rather than a
        ''' missing element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property License() As String
            Get
                Return Me.licenseField
            End Get
            Set(ByVal value As String)
                Me.licenseField = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the day counts, this member can carry nil as well as a date, and only while
        ''' PaidDateTimeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property PaidDateTime() As System.Nullable(Of Date)
            Get
                Return Me.paidDateTimeField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.paidDateTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PaidDateTimeSpecified() As Boolean
            Get
                Return Me.paidDateTimeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paidDateTimeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Paid and free day counts are separate integers with separate flags; nothing here checks
        ''' them against each other or against the dates.
        ''' </summary>
        Public Property PaidDays() As Integer
            Get
                Return Me.paidDaysField
            End Get
            Set(ByVal value As Integer)
                Me.paidDaysField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PaidDaysSpecified() As Boolean
            Get
                Return Me.paidDaysFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paidDaysFieldSpecified = value
            End Set
        End Property

        Public Property ParkingTransId() As Long
            Get
                Return Me.parkingTransIdField
            End Get
            Set(ByVal value As Long)
                Me.parkingTransIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ParkingTransIdSpecified() As Boolean
            Get
                Return Me.parkingTransIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.parkingTransIdFieldSpecified = value
            End Set
        End Property

        Public Property PaymentMethodId() As Integer
            Get
                Return Me.paymentMethodIdField
            End Get
            Set(ByVal value As Integer)
                Me.paymentMethodIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PaymentMethodIdSpecified() As Boolean
            Get
                Return Me.paymentMethodIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paymentMethodIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same nil rule as License: Nothing becomes an explicit nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property PlayerCard() As String
            Get
                Return Me.playerCardField
            End Get
            Set(ByVal value As String)
                Me.playerCardField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property PostedDateTime() As System.Nullable(Of Date)
            Get
                Return Me.postedDateTimeField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.postedDateTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PostedDateTimeSpecified() As Boolean
            Get
                Return Me.postedDateTimeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.postedDateTimeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Nested rate. When present, its own ExternalRateId still needs its flag set to appear
        ''' inside the rate element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Rate() As RateContract
            Get
                Return Me.rateField
            End Get
            Set(ByVal value As RateContract)
                Me.rateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property ReferenceNumber() As String
            Get
                Return Me.referenceNumberField
            End Get
            Set(ByVal value As String)
                Me.referenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property RequestDateTime() As System.Nullable(Of Date)
            Get
                Return Me.requestDateTimeField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.requestDateTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property RequestDateTimeSpecified() As Boolean
            Get
                Return Me.requestDateTimeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.requestDateTimeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same type as ArrivalLocation but a separate reference. Assigning one instance to both
        ''' makes them share it, so a later change through either shows in both.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property RequestLocation() As LocationContract
            Get
                Return Me.requestLocationField
            End Get
            Set(ByVal value As LocationContract)
                Me.requestLocationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property TicketNumber() As String
            Get
                Return Me.ticketNumberField
            End Get
            Set(ByVal value As String)
                Me.ticketNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' Reaches the XML only with TransactionDateTimeSpecified True, even though a Date has no
        ''' empty value of its own.
        ''' </summary>
        Public Property TransactionDateTime() As Date
            Get
                Return Me.transactionDateTimeField
            End Get
            Set(ByVal value As Date)
                Me.transactionDateTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TransactionDateTimeSpecified() As Boolean
            Get
                Return Me.transactionDateTimeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transactionDateTimeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable Long with IsNullable, unlike the plain Long ExternalTransactionId, so this id
        ''' alone among the three can be sent as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property TransactionId() As System.Nullable(Of Long)
            Get
                Return Me.transactionIdField
            End Get
            Set(ByVal value As System.Nullable(Of Long))
                Me.transactionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TransactionIdSpecified() As Boolean
            Get
                Return Me.transactionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transactionIdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Location reference used by both ArrivalLocation and RequestLocation: an integer id that
    ''' appears only with its flag, and a name written as nil when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class LocationContract

        Private externalLocationIdField As Integer

        Private externalLocationIdFieldSpecified As Boolean

        Private nameField As String

        ''' <summary>
        ''' Written only when ExternalLocationIdSpecified is True; otherwise a location carries just
        ''' its name.
        ''' </summary>
        Public Property ExternalLocationId() As Integer
            Get
                Return Me.externalLocationIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalLocationIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalLocationIdSpecified() As Boolean
            Get
                Return Me.externalLocationIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalLocationIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Names the transaction to void by property and transaction id. Both are value types, so a
    ''' request built with only TransactionId = 77 and no flags set is written with neither element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class VoidTransactionRequest

        Private propertyIdField As Integer

        Private propertyIdFieldSpecified As Boolean

        Private transactionIdField As Long

        Private transactionIdFieldSpecified As Boolean

        Public Property PropertyId() As Integer
            Get
                Return Me.propertyIdField
            End Get
            Set(ByVal value As Integer)
                Me.propertyIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PropertyIdSpecified() As Boolean
            Get
                Return Me.propertyIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.propertyIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Long here, while TransactionContract's TransactionId is Nullable(Of Long), so a value
        ''' copied from there has to be checked for Nothing first.
        ''' </summary>
        Public Property TransactionId() As Long
            Get
                Return Me.transactionIdField
            End Get
            Set(ByVal value As Long)
                Me.transactionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TransactionIdSpecified() As Boolean
            Get
                Return Me.transactionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transactionIdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shared reply shape. XmlInclude registers both derived replies, so a member typed as
    ''' BaseResponse can carry either one, marked in the XML by xsi:type. A further subclass would
    ''' need its own XmlInclude here to be read or written that way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VoidTransactionResponse)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PublishTransactionResponse)), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s")> _
    Public Class BaseResponse

        ''' <summary>
        ''' Nothing is written as nil; on read, an absent element also leaves it Nothing.
        ''' </summary>
        Private errorMessageField As String

        Private isSuccessField As Boolean

        Private isSuccessFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        ''' <summary>
        ''' After reading, False with IsSuccessSpecified False means the element was absent, while
        ''' False with the flag True means the reply stated false. IsSuccess alone cannot tell the
        ''' two apart.
        ''' </summary>
        Public Property IsSuccess() As Boolean
            Get
                Return Me.isSuccessField
            End Get
            Set(ByVal value As Boolean)
                Me.isSuccessField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IsSuccessSpecified() As Boolean
            Get
                Return Me.isSuccessFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isSuccessFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no members: its XML is BaseResponse's ErrorMessage and IsSuccess, and it is the type
    ''' VoidTransactionCompletedEventArgs.Result returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class VoidTransactionResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' Adds a transaction id to the base reply; it is the type
    ''' PublishTransactionCompletedEventArgs.Result returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class PublishTransactionResponse
        Inherits BaseResponse

        Private transactionIdField As Long

        Private transactionIdFieldSpecified As Boolean

        ''' <summary>
        ''' Holds 0 unless the reply carried the element, so check TransactionIdSpecified before
        ''' reading a 0 as a real id.
        ''' </summary>
        Public Property TransactionId() As Long
            Get
                Return Me.transactionIdField
            End Get
            Set(ByVal value As Long)
                Me.transactionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TransactionIdSpecified() As Boolean
            Get
                Return Me.transactionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transactionIdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rate reference: an integer id that appears only with its flag, and a name written as nil
    ''' when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class RateContract

        Private externalRateIdField As Integer

        Private externalRateIdFieldSpecified As Boolean

        Private nameField As String

        Public Property ExternalRateId() As Integer
            Get
                Return Me.externalRateIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalRateIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalRateIdSpecified() As Boolean
            Get
                Return Me.externalRateIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalRateIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries two separate integer ids, external and system, each with its own flag. Setting one
    ''' and its flag leaves the other absent from the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class GuestTypeContract

        Private externalGuestTypeIdField As Integer

        Private externalGuestTypeIdFieldSpecified As Boolean

        Private nameField As String

        Private systemGuestTypeIdField As Integer

        Private systemGuestTypeIdFieldSpecified As Boolean

        Public Property ExternalGuestTypeId() As Integer
            Get
                Return Me.externalGuestTypeIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalGuestTypeIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalGuestTypeIdSpecified() As Boolean
            Get
                Return Me.externalGuestTypeIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalGuestTypeIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        Public Property SystemGuestTypeId() As Integer
            Get
                Return Me.systemGuestTypeIdField
            End Get
            Set(ByVal value As Integer)
                Me.systemGuestTypeIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SystemGuestTypeIdSpecified() As Boolean
            Get
                Return Me.systemGuestTypeIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.systemGuestTypeIdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Employee reference: EmployeeNumber is a string and ExternalEmployeeId an integer, set
    ''' independently. IsDeleted behaves like every flagged value: False is sent only with its flag
    ''' True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class EmployeeContract

        Private employeeNumberField As String

        Private externalEmployeeIdField As Integer

        Private externalEmployeeIdFieldSpecified As Boolean

        Private firstNameField As String

        Private isDeletedField As Boolean

        Private isDeletedFieldSpecified As Boolean

        Private lastNameField As String

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property EmployeeNumber() As String
            Get
                Return Me.employeeNumberField
            End Get
            Set(ByVal value As String)
                Me.employeeNumberField = value
            End Set
        End Property

        Public Property ExternalEmployeeId() As Integer
            Get
                Return Me.externalEmployeeIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalEmployeeIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalEmployeeIdSpecified() As Boolean
            Get
                Return Me.externalEmployeeIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalEmployeeIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set(ByVal value As String)
                Me.firstNameField = value
            End Set
        End Property

        ''' <summary>
        ''' After a read, check IsDeletedSpecified, since False here may mean either that the
        ''' element said false or that it was missing.
        ''' </summary>
        Public Property IsDeleted() As Boolean
            Get
                Return Me.isDeletedField
            End Get
            Set(ByVal value As Boolean)
                Me.isDeletedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IsDeletedSpecified() As Boolean
            Get
                Return Me.isDeletedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isDeletedFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set(ByVal value As String)
                Me.lastNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Outermost link of the chain detail, discount, group; it is reached only through
    ''' DiscountContract.DiscountGroup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class DiscountGroupContract

        Private externalDiscountGroupIdField As Integer

        Private externalDiscountGroupIdFieldSpecified As Boolean

        Private nameField As String

        Public Property ExternalDiscountGroupId() As Integer
            Get
                Return Me.externalDiscountGroupIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalDiscountGroupIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalDiscountGroupIdSpecified() As Boolean
            Get
                Return Me.externalDiscountGroupIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalDiscountGroupIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Discount applied to one detail line. Its DiscountGroup may be Nothing and is then written as
    ''' nil, so readers cannot assume a discount always has a group.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class DiscountContract

        Private discountGroupField As DiscountGroupContract

        Private externalDiscountIdField As Integer

        Private externalDiscountIdFieldSpecified As Boolean

        Private nameField As String

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property DiscountGroup() As DiscountGroupContract
            Get
                Return Me.discountGroupField
            End Get
            Set(ByVal value As DiscountGroupContract)
                Me.discountGroupField = value
            End Set
        End Property

        Public Property ExternalDiscountId() As Integer
            Get
                Return Me.externalDiscountIdField
            End Get
            Set(ByVal value As Integer)
                Me.externalDiscountIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ExternalDiscountIdSpecified() As Boolean
            Get
                Return Me.externalDiscountIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.externalDiscountIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One line of a transaction's Details. Amount is a Decimal, so a zero amount is a real value:
    ''' 0 with AmountSpecified True writes 0, while the same 0 with the flag False writes no Amount
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contract" & _
        "s.TransactionPublishing")> _
    Public Class TransactionDetailContract

        Private amountField As Decimal

        Private amountFieldSpecified As Boolean

        Private detailTypeField As DetailTypeEnum

        Private detailTypeFieldSpecified As Boolean

        Private discountField As DiscountContract

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set(ByVal value As Decimal)
                Me.amountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AmountSpecified() As Boolean
            Get
                Return Me.amountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.amountFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at the enum's zero value and is written only with DetailTypeSpecified True.
        ''' </summary>
        Public Property DetailType() As DetailTypeEnum
            Get
                Return Me.detailTypeField
            End Get
            Set(ByVal value As DetailTypeEnum)
                Me.detailTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DetailTypeSpecified() As Boolean
            Get
                Return Me.detailTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.detailTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is written as a nil element; a set discount is nested with its group.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property Discount() As DiscountContract
            Get
                Return Me.discountField
            End Get
            Set(ByVal value As DiscountContract)
                Me.discountField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries the outcome of one asynchronous publish call to its completed handler: the reply, or
    ''' the error or cancellation that replaced it, plus the caller's state object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class PublishTransactionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw results of the call, with the reply in slot 0. It stays private, so it is reached
        ''' only through Result.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments. The base constructor
        ''' stores the exception, the cancelled flag and the caller's state object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As PublishTransactionResponse
            Get
                ' Throws before the cast if the call failed (a TargetInvocationException wrapping
                ' Error) or was cancelled (an InvalidOperationException), so a handler reads
                ' Result only after checking Error and Cancelled.
                Me.RaiseExceptionIfNecessary
                ' CType throws InvalidCastException if slot 0 holds another type, and returns
                ' Nothing when slot 0 is Nothing.
                Return CType(Me.results(0),PublishTransactionResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same pattern as PublishTransactionCompletedEventArgs, for a void call; Result returns
    ''' VoidTransactionResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class VoidTransactionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend constructor, so instances come only from code in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As VoidTransactionResponse
            Get
                ' Throws for an errored or cancelled call, as in the publish arguments, so the
                ' cast below runs only for a completed one.
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing if slot 0 is Nothing; another type there throws
                ' InvalidCastException.
                Return CType(Me.results(0),VoidTransactionResponse)
            End Get
        End Property
    End Class
End Namespace
