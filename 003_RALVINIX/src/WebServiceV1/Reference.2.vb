Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebServiceV1
    
    ''' <summary>
    ''' Carries one parking ticket between this client and the web service as XML. XmlSerializer
    ''' maps each public read/write property to a child element named exactly as the property, such
    ''' as Chasier or GarageExit_EmployeeID, under the namespace given here. Properties are written
    ''' in the order they are declared. Renaming, reordering or retyping a property therefore
    ''' changes the message, and the service will no longer match it. SerializableAttribute also
    ''' lets runtime serializers copy the private fields by name, so renaming a field breaks data
    ''' stored that way. No member validates input or keeps one value in step with another, so
    ''' totals, counts, flags and IDs are carried exactly as set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class TicketInformation
        Inherits Object
        
        ''' <summary>
        ''' Boolean, Integer, Long, Decimal and Date fields cannot hold Nothing, so XmlSerializer
        ''' always writes them. An unset one goes out as its default: False, 0, 0D, or
        ''' 0001-01-01T00:00:00 for a Date. The service cannot tell "not set" from a real zero or
        ''' False. On receipt, a missing element leaves that same default in place.
        ''' </summary>
        Private isNewTicketField As Boolean
        
        ''' <summary>
        ''' String fields start as Nothing. A Nothing string is left out of the XML, while an empty
        ''' string is written as an empty element, so the service sees the two differently. On
        ''' receipt, an absent element leaves Nothing and an empty element gives "".
        ''' </summary>
        Private ticketNumberField As String
        
        ''' <summary>
        ''' OriginalTicketNumber is a separate string from TicketNumber. Setting one never copies
        ''' into or checks the other. Both can hold the same text, different text, or Nothing, and
        ''' each is written only when it is not Nothing.
        ''' </summary>
        Private originalTicketNumberField As String
        
        ''' <summary>
        ''' GuestTypeDesc is stored apart from GuestTypeID and from SystemGuestTypeDesc. Changing
        ''' the ID leaves this text as it was, so a caller that changes one has to set the matching
        ''' description itself.
        ''' </summary>
        Private guestTypeDescField As String
        
        ''' <summary>
        ''' GuestName is not built from GuestFirstName and GuestLastName, and it is not split into
        ''' them. With both parts set and GuestName never assigned, the message carries the two
        ''' parts and no GuestName element at all.
        ''' </summary>
        Private guestNameField As String
        
        ''' <summary>
        ''' GuestFirstName and GuestLastName are separate elements. Nothing trims, joins or changes
        ''' the case of either, so a value with leading spaces or in lower case goes out exactly
        ''' that way.
        ''' </summary>
        Private guestFirstNameField As String
        
        Private guestLastNameField As String
        
        ''' <summary>
        ''' HotelRoomNumber is a String. Text such as "0412" keeps its leading zero and a room such
        ''' as "12A" is accepted, since nothing here parses it as a number.
        ''' </summary>
        Private hotelRoomNumberField As String
        
        ''' <summary>
        ''' Money fields are Decimal, so base-ten amounts such as 0.10 stay exact; a Double here
        ''' would round them.
        ''' </summary>
        Private roomChargeTotalField As Decimal
        
        ''' <summary>
        ''' No Date field here is nullable. Compare against Date.MinValue before treating one as a
        ''' real time. Each Date's Kind decides how XmlSerializer writes it: Utc gets a Z, Local
        ''' gets the local offset, and Unspecified gets no offset at all.
        ''' </summary>
        Private lastPostedDateTimeField As Date
        
        ''' <summary>
        ''' HotelRegistrationNumber has no format check. Any text, including an empty string, is
        ''' written as given, and an empty string still produces an element.
        ''' </summary>
        Private hotelRegistrationNumberField As String
        
        ''' <summary>
        ''' HotelGroupCode is independent of HotelID. Setting HotelID neither looks up nor changes
        ''' this code.
        ''' </summary>
        Private hotelGroupCodeField As String
        
        ''' <summary>
        ''' HotelID is an Integer, so a ticket that never sets it sends 0. A value received from the
        ''' service outside the Int32 range cannot be read into it, and deserializing the reply then
        ''' fails.
        ''' </summary>
        Private hotelIDField As Integer
        
        ''' <summary>
        ''' License, LicenseNormalized and LicenseNumber are three separate strings. Nothing here
        ''' derives LicenseNormalized from License, so setting License to "ab 123" leaves
        ''' LicenseNormalized at Nothing or at its previous value.
        ''' </summary>
        Private licenseField As String
        
        ''' <summary>
        ''' LicenseStateAbbrev and StateDescription are stored apart, and neither is looked up from
        ''' the other.
        ''' </summary>
        Private licenseStateAbbrevField As String
        
        ''' <summary>
        ''' MakeDesc, NewMakeDesc, TicketMakeDesc and MakeDescFreeTyping each map to their own
        ''' element, and MakeID and TicketMakeID are separate Integers. Changing MakeID updates none
        ''' of the description strings, so the caller keeps them in step.
        ''' </summary>
        Private makeDescField As String
        
        ''' <summary>
        ''' The model group is separated the same way: ModelDesc, NewModelDesc, TicketModelDesc,
        ''' ModelDescFreeTyping, ModelID and TicketModelID do not update one another.
        ''' </summary>
        Private modelDescField As String
        
        ''' <summary>
        ''' The colour group follows the same rule: ColorDesc, NewColorDesc, TicketColorDesc,
        ''' ColorDescFreeTyping, ColorID and TicketColorID are all independent.
        ''' </summary>
        Private colorDescField As String
        
        ''' <summary>
        ''' While NewMakeDesc is Nothing the ticket sends no NewMakeDesc element at all, which the
        ''' service sees differently from an empty one.
        ''' </summary>
        Private newMakeDescField As String
        
        Private newModelDescField As String
        
        Private newColorDescField As String
        
        ''' <summary>
        ''' TicketMakeDesc sits beside TicketMakeID. Nothing here checks that the text names the
        ''' same make as the ID.
        ''' </summary>
        Private ticketMakeDescField As String
        
        Private ticketModelDescField As String
        
        Private ticketColorDescField As String
        
        ''' <summary>
        ''' RetrievalByEmployeeFullName, RetrievalByEmployeeName, RetrievalByEmployeeNumber and
        ''' RetrievalByEmployeeID are four independent members. Setting the ID fills in none of the
        ''' names.
        ''' </summary>
        Private retrievalByEmployeeFullNameField As String
        
        ''' <summary>
        ''' RetrievalByEmployeeNumber is a String while RetrievalByEmployeeID is an Integer. An
        ''' employee number such as "007" keeps its leading zeros here, but copying it into an ID
        ''' under Option Strict Off converts it to 7.
        ''' </summary>
        Private retrievalByEmployeeNumberField As String
        
        ''' <summary>
        ''' RetrievalDateTime is not checked against RequestDateTime or ParkedDateTime. A retrieval
        ''' earlier than the request is stored and sent as set.
        ''' </summary>
        Private retrievalDateTimeField As Date
        
        ''' <summary>
        ''' ParkedByEmployeeFullName and ParkedByEmployeeName are separate elements. Giving one a
        ''' value leaves the other Nothing, so the other is absent from the XML.
        ''' </summary>
        Private parkedByEmployeeFullNameField As String
        
        ''' <summary>
        ''' No stay length is stored. It has to be found by subtracting ParkedDateTime from
        ''' ReturnDateTime, and if ParkedDateTime is still Date.MinValue the result counts from year
        ''' 1 rather than from a real parking time.
        ''' </summary>
        Private parkedDateTimeField As Date
        
        ''' <summary>
        ''' ReturnDateTime may be earlier than ParkedDateTime, because no order is enforced between
        ''' them.
        ''' </summary>
        Private returnDateTimeField As Date
        
        ''' <summary>
        ''' ReparkDateTime is independent of ParkedDateTime and ParkedSpace. Setting it moves
        ''' neither of them.
        ''' </summary>
        Private reparkDateTimeField As Date
        
        ''' <summary>
        ''' ArrivalDateTime and CheckInDateTime are separate Dates, and neither is copied from the
        ''' other.
        ''' </summary>
        Private arrivalDateTimeField As Date
        
        ''' <summary>
        ''' ArrivalByEmployeeID and ArrivalByEmployeeFullName are not linked. An ID of 0 with a name
        ''' set is sent as is.
        ''' </summary>
        Private arrivalByEmployeeIDField As Integer
        
        Private arrivalByEmployeeFullNameField As String
        
        ''' <summary>
        ''' RequestDateTime is independent of IsCallInRequest and RequestPriority. Setting the time
        ''' neither raises the flag nor changes the priority.
        ''' </summary>
        Private requestDateTimeField As Date
        
        ''' <summary>
        ''' AreaDesc goes with AreaID, and ParkedSpace is a third separate string. None of the three
        ''' updates the others.
        ''' </summary>
        Private areaDescField As String
        
        ''' <summary>
        ''' ParkedSpace is a String, so values such as "B-12" or "007" are carried exactly, with no
        ''' numeric parsing.
        ''' </summary>
        Private parkedSpaceField As String
        
        ''' <summary>
        ''' RequestLocationDesc and RequestLocationID form an ID and description pair that nothing
        ''' here keeps consistent. The arrival, retrieval and delivery location pairs work the same
        ''' way.
        ''' </summary>
        Private requestLocationDescField As String
        
        ''' <summary>
        ''' Chasier is its own element, separate from CashierFullName and CashierEmployeeID. Nothing
        ''' here keeps the three consistent.
        ''' </summary>
        Private chasierField As String
        
        Private cashierFullNameField As String
        
        ''' <summary>
        ''' CashierEmployeeID is an Integer. Under Option Strict Off a Long can be assigned to it
        ''' without a cast, and a value above 2147483647, such as 3000000000, then throws
        ''' OverflowException at the assignment.
        ''' </summary>
        Private cashierEmployeeIDField As Integer
        
        ''' <summary>
        ''' RateDesc and RateID are separate, and neither one sets ParkingFee. Changing the rate
        ''' leaves the fee as it was.
        ''' </summary>
        Private rateDescField As String
        
        ''' <summary>
        ''' ParkingFee is written in invariant form with a period before the fraction, whatever the
        ''' machine's culture. A fee of 12.5 therefore goes out as 12.5 on any locale, and the
        ''' service reads it the same way.
        ''' </summary>
        Private parkingFeeField As Decimal
        
        ''' <summary>
        ''' HotelIsCheckedOut is a plain flag. It is not derived from any Date here, such as
        ''' ReturnDateTime.
        ''' </summary>
        Private hotelIsCheckedOutField As Boolean
        
        ''' <summary>
        ''' ParkingTransID is a 64-bit Long. Copying it into an Integer member under Option Strict
        ''' Off compiles, but throws OverflowException once the value exceeds 2147483647.
        ''' </summary>
        Private parkingTransIDField As Long
        
        ''' <summary>
        ''' ReservationID, a Long, and ReservationNumber, a String, are independent. Setting the
        ''' number does not parse it into the ID.
        ''' </summary>
        Private reservationIDField As Long
        
        Private reservationNumberField As String
        
        ''' <summary>
        ''' ReservationDate is a Date with no date-only mapping, so XmlSerializer writes it as a
        ''' full date and time. A value with a time part sends that time too.
        ''' </summary>
        Private reservationDateField As Date
        
        ''' <summary>
        ''' GuestTypeID and SystemGuestTypeID are two separate Integers, and neither is mapped from
        ''' the other here.
        ''' </summary>
        Private guestTypeIDField As Integer
        
        Private systemGuestTypeIDField As Integer
        
        Private systemGuestTypeDescField As String
        
        ''' <summary>
        ''' VehicleID is a Long. An unset ticket sends 0, the same as a real ID of 0.
        ''' </summary>
        Private vehicleIDField As Long
        
        ''' <summary>
        ''' VehicleDamage is one free-text string, stored apart from the Damages array. Adding a
        ''' ParkingDamage entry leaves this text unchanged.
        ''' </summary>
        Private vehicleDamageField As String
        
        ''' <summary>
        ''' VehicleNote and DriverNote are separate strings. XmlSerializer escapes characters such
        ''' as "&amp;" and "&lt;" when writing, so text containing them arrives unchanged rather
        ''' than breaking the message.
        ''' </summary>
        Private vehicleNoteField As String
        
        Private makeIDField As Integer
        
        Private modelIDField As Integer
        
        Private colorIDField As Integer
        
        Private ticketMakeIDField As Integer
        
        Private ticketModelIDField As Integer
        
        Private ticketColorIDField As Integer
        
        Private licenseNormalizedField As String
        
        ''' <summary>
        ''' VIN is kept as given. Nothing here checks its length or characters or changes its case.
        ''' </summary>
        Private vINField As String
        
        Private isRentalField As Boolean
        
        Private stateDescriptionField As String
        
        ''' <summary>
        ''' DriverID is a Long, held apart from the text in DriverNote. IncrementDriverVisitCount is
        ''' only a flag carried in the message; nothing in this class counts visits.
        ''' </summary>
        Private driverIDField As Long
        
        Private driverNoteField As String
        
        ''' <summary>
        ''' FrequentFlyer, FrequentFlyerAirline, FFFirstName and FFLastName are independent strings.
        ''' FFFirstName and FFLastName are not copied from GuestFirstName and GuestLastName.
        ''' </summary>
        Private frequentFlyerField As String
        
        Private frequentFlyerAirlineField As String
        
        ''' <summary>
        ''' PlayerCard, TicketPlayerCard and PlayerCardLevel are separate strings. PlayerCardAmount
        ''' and PlayerCardTransactions are held apart from all three.
        ''' </summary>
        Private playerCardField As String
        
        Private playerCardLevelField As String
        
        Private arrivalLocationIDField As Integer
        
        Private arrivalLocationDescField As String
        
        ''' <summary>
        ''' ParkedByEmployeeID, an Integer, and ParkedByEmployeeNumber, a String, are separate.
        ''' Nothing converts one to the other.
        ''' </summary>
        Private parkedByEmployeeIDField As Integer
        
        Private parkedByEmployeeNumberField As String
        
        Private areaIDField As Integer
        
        Private requestLocationIDField As Integer
        
        ''' <summary>
        ''' RequestByEmployeeFullName, RequestByEmployeeID and RequestByEmployeeNumber are three
        ''' members with no link between them.
        ''' </summary>
        Private requestByEmployeeFullNameField As String
        
        Private requestByEmployeeIDField As Integer
        
        Private requestByEmployeeNumberField As String
        
        ''' <summary>
        ''' RequestTypeID and RequestTypeDesc are another unlinked pair. Setting the ID leaves the
        ''' description Nothing until it is set too.
        ''' </summary>
        Private requestTypeIDField As Integer
        
        Private requestTypeDescField As String
        
        Private retrievalLocationIDField As Integer
        
        Private retrievalLocationDescField As String
        
        Private retrievalByEmployeeIDField As Integer
        
        ''' <summary>
        ''' RateID, RateOverrideUserID and RateOverrideReason are independent. An override reason
        ''' can be sent while RateOverrideUserID is still 0, since nothing here requires both.
        ''' </summary>
        Private rateIDField As Integer
        
        Private rateOverrideUserIDField As Integer
        
        Private rateOverrideReasonField As String
        
        ''' <summary>
        ''' PartyID and PartyDesc are separate from HostedPartyAmount. Setting the party does not
        ''' change the amount.
        ''' </summary>
        Private partyIDField As Integer
        
        Private partyDescField As String
        
        ''' <summary>
        ''' TotalServiceCount and TotalDiscountCount are stored apart from the Services and
        ''' Discounts arrays. Setting or changing those arrays does not update the counts.
        ''' </summary>
        Private totalServiceCountField As Integer
        
        ''' <summary>
        ''' TotalServiceAmount is not summed from Services. With two services worth 5.00 and 7.50 in
        ''' the array, it stays at whatever was last set, 0 if never set, until the caller stores
        ''' 12.50.
        ''' </summary>
        Private totalServiceAmountField As Decimal
        
        ''' <summary>
        ''' A TotalDiscountCount of 3 can go out next to a Discounts array of length 0 or Nothing;
        ''' the service receives both as they stand.
        ''' </summary>
        Private totalDiscountCountField As Integer
        
        ''' <summary>
        ''' TotalDiscountAmount is not summed either. Discounts of 1.00 and 2.50 leave it at 0
        ''' unless the caller sets 3.50, and nothing here fixes its sign, so it may be stored as
        ''' positive or negative.
        ''' </summary>
        Private totalDiscountAmountField As Decimal
        
        Private hostedPartyAmountField As Decimal
        
        ''' <summary>
        ''' PlayerCardAmount is not summed from PlayerCardTransactions. Both are sent as set even
        ''' when they disagree.
        ''' </summary>
        Private playerCardAmountField As Decimal
        
        ''' <summary>
        ''' TaxAmount is not summed from the Taxes array. Both go out as set, so a TaxAmount of 0
        ''' can travel with non-empty Taxes.
        ''' </summary>
        Private taxAmountField As Decimal
        
        ''' <summary>
        ''' TotalFee and TotalBilled are not derived from ParkingFee, services, discounts, taxes or
        ''' TipAmount anywhere here. Changing any of those parts leaves both totals as they were.
        ''' </summary>
        Private totalFeeField As Decimal
        
        Private totalBilledField As Decimal
        
        ''' <summary>
        ''' PaidDateTime and IsPaid are independent. IsPaid can be True while PaidDateTime is still
        ''' Date.MinValue.
        ''' </summary>
        Private paidDateTimeField As Date
        
        Private freeDaysField As Integer
        
        ''' <summary>
        ''' PaidDays is carried as set. FreeDays 1 and PaidDays 3 are sent as 1 and 3 even when
        ''' ParkingFee was worked out from another count.
        ''' </summary>
        Private paidDaysField As Integer
        
        ''' <summary>
        ''' PaymentMethodID and PaymentMethodDesc are an unlinked pair. Neither is checked against
        ''' which transaction arrays hold entries.
        ''' </summary>
        Private paymentMethodIDField As Integer
        
        Private paymentMethodDescField As String
        
        ''' <summary>
        ''' TipAmount is separate from AmountTendered and from every transaction array, so a tip
        ''' paid by card appears nowhere else unless the caller puts it there.
        ''' </summary>
        Private tipAmountField As Decimal
        
        Private isPaidField As Boolean
        
        Private isCallInRequestField As Boolean
        
        ''' <summary>
        ''' RequestPriority is an Integer with no range. Zero and negative values are sent as given,
        ''' and nothing here orders requests by it.
        ''' </summary>
        Private requestPriorityField As Integer
        
        Private deliveryDateTimeField As Date
        
        ''' <summary>
        ''' DeliveryByEmployeeID, DeliveryByEmployeeFullName, DeliveryByEmployeeName and
        ''' DeliveryByEmployeeNumber are four separate members, and setting one fills none of the
        ''' others.
        ''' </summary>
        Private deliveryByEmployeeIDField As Integer
        
        Private deliveryByEmployeeFullNameField As String
        
        Private deliveryLocationIDField As Integer
        
        Private deliveryLocationDescField As String
        
        Private deliveryByEmployeeNumberField As String
        
        Private checkInDateTimeField As Date
        
        Private isPrePaidField As Boolean
        
        Private collectPaymentField As Boolean
        
        ''' <summary>
        ''' Every array field starts as Nothing. A Nothing array is left out of the XML, and a
        ''' zero-length array is written as an empty element. On receipt, an absent element leaves
        ''' Nothing, so a loop over any of these arrays has to allow for Nothing.
        ''' </summary>
        Private discountsField() As TicketDiscountInformation
        
        ''' <summary>
        ''' XmlSerializer writes each array as a wrapper element named after the property, with one
        ''' child per entry named after the entry's type. For Services that is a Services element
        ''' holding TicketServiceInformation elements.
        ''' </summary>
        Private servicesField() As TicketServiceInformation
        
        ''' <summary>
        ''' CreditCardTransactions is independent of the CreditCard string and of PaymentMethodID.
        ''' </summary>
        Private creditCardTransactionsField() As CreditCardTransaction
        
        Private mobilePaymentTransactionsField() As MobilePaymentTransaction
        
        ''' <summary>
        ''' The entries in Taxes are not added into TaxAmount or TotalBilled here.
        ''' </summary>
        Private taxesField() As TicketTaxesInformation
        
        ''' <summary>
        ''' ExpiredDate is written with its time part, like every Date here. This class makes no
        ''' comparison with the current time, so an expired ticket is not marked by anything in it.
        ''' </summary>
        Private expiredDateField As Date
        
        ''' <summary>
        ''' Notes is one free-text string. Line breaks and markup characters inside it are written
        ''' as text content of the Notes element.
        ''' </summary>
        Private notesField As String
        
        ''' <summary>
        ''' GarageExitDateTime, GarageExit_EmployeeID and GarageExitLocationID are three separate
        ''' members. Setting the exit time fills in neither ID.
        ''' </summary>
        Private garageExitDateTimeField As Date
        
        Private garageExit_EmployeeIDField As Integer
        
        Private garageExitLocationIDField As Integer
        
        Private timestampField As Long
        
        Private makeDescFreeTypingField As String
        
        Private modelDescFreeTypingField As String
        
        Private colorDescFreeTypingField As String
        
        ''' <summary>
        ''' VIPNumber is a String, not a flag. An unset one is left out of the XML rather than sent
        ''' as False or 0.
        ''' </summary>
        Private vIPNumberField As String
        
        ''' <summary>
        ''' Starts as Nothing and is left out of the XML while Nothing.
        ''' </summary>
        Private parkingCustomField As ParkingCustom
        
        ''' <summary>
        ''' PostingGuestName is separate from GuestName and from the PostingTransactions array.
        ''' Nothing copies a name between them.
        ''' </summary>
        Private postingGuestNameField As String
        
        ''' <summary>
        ''' LicenseNumber is not copied from License or LicenseNormalized; all three are sent as
        ''' individually set.
        ''' </summary>
        Private licenseNumberField As String
        
        ''' <summary>
        ''' PassportNumber is a plain string with no format check. Any text is stored and written as
        ''' given.
        ''' </summary>
        Private passportNumberField As String
        
        ''' <summary>
        ''' The CreditCard string is separate from the CreditCardTransactions array. Setting one
        ''' changes nothing in the other.
        ''' </summary>
        Private creditCardField As String
        
        ''' <summary>
        ''' SecurityRequirementID, a Long, and SecurityRequirementType and SecurityRequirementValue,
        ''' both strings, are unlinked. Nothing here checks the value against the type.
        ''' </summary>
        Private securityRequirementIDField As Long
        
        Private securityRequirementTypeField As String
        
        Private securityRequirementValueField As String
        
        ''' <summary>
        ''' KeyDropDateTime and KeyPullDateTime have no order enforced. A pull time earlier than the
        ''' drop time is sent as set.
        ''' </summary>
        Private keyDropDateTimeField As Date
        
        Private keyPullDateTimeField As Date
        
        ''' <summary>
        ''' FlightNumber, AirlineCode and AirportCode keep their case and spacing as given. Nothing
        ''' here looks them up or checks their length.
        ''' </summary>
        Private flightNumberField As String
        
        Private airlineCodeField As String
        
        Private airportCodeField As String
        
        ''' <summary>
        ''' Phone and Email have no format check. Any string, including an email without "@", is
        ''' stored and sent.
        ''' </summary>
        Private phoneField As String
        
        Private fFFirstNameField As String
        
        Private fFLastNameField As String
        
        ''' <summary>
        ''' WillCallName is independent of GuestName and of the guest first and last names.
        ''' </summary>
        Private willCallNameField As String
        
        ''' <summary>
        ''' VehicleMileage is a String, so "12,500" and "12500 km" are both accepted as text.
        ''' Nothing converts it to a number.
        ''' </summary>
        Private vehicleMileageField As String
        
        ''' <summary>
        ''' Damages holds ParkingDamage entries. It is written as a Damages element with one
        ''' ParkingDamage child per entry, and VehicleDamage is unaffected by it.
        ''' </summary>
        Private damagesField() As ParkingDamage
        
        ''' <summary>
        ''' GreeterEmployeeFullName, GreeterEmployeeID and GreeterEmployeeNumber are three unlinked
        ''' members, in the same pattern as the other employee groups.
        ''' </summary>
        Private greeterEmployeeFullNameField As String
        
        Private greeterEmployeeIDField As Integer
        
        Private greeterEmployeeNumberField As String
        
        ''' <summary>
        ''' BlockedBy and BlockedByTicketList are single strings. Any list inside
        ''' BlockedByTicketList is whatever the caller wrote, and nothing here splits it or checks
        ''' it against TicketNumber.
        ''' </summary>
        Private blockedByField As String
        
        Private ticketPlayerCardField As String
        
        Private emailField As String
        
        ''' <summary>
        ''' FPP_Number is written under exactly that element name, underscore included.
        ''' </summary>
        Private fPP_NumberField As String
        
        ''' <summary>
        ''' MetaToken is carried as an opaque string and is neither changed nor read by anything in
        ''' this class.
        ''' </summary>
        Private metaTokenField As String
        
        Private blockedByTicketListField As String
        
        ''' <summary>
        ''' ParkedByEmployeeName, RetrievalByEmployeeName and DeliveryByEmployeeName are declared
        ''' late, so they are written near the end of the ticket element, well after the matching
        ''' FullName members.
        ''' </summary>
        Private parkedByEmployeeNameField As String
        
        Private retrievalByEmployeeNameField As String
        
        Private deliveryByEmployeeNameField As String
        
        Private incrementDriverVisitCountField As Boolean
        
        Private amountTenderedField As Decimal
        
        ''' <summary>
        ''' CashTransactions and the four transaction arrays after it are not summed into
        ''' TotalBilled, AmountTendered or any other amount here.
        ''' </summary>
        Private cashTransactionsField() As CashTransaction
        
        Private playerCardTransactionsField() As PlayerCardTransaction
        
        ''' <summary>
        ''' PostingTransactions holds Posting entries. Its wrapper element is PostingTransactions,
        ''' and each child is named Posting.
        ''' </summary>
        Private postingTransactionsField() As Posting
        
        Private eftposTransactionsField() As EftposTransaction
        
        Private compTransactionsField() As CompTransaction
        
        '''<remarks/>
        Public Property IsNewTicket() As Boolean
            Get
                ' Each accessor only reads or writes its backing field, with no checks, conversion
                ' or change events. DebuggerStepThroughAttribute on the class makes the debugger
                ' step over all of them.
                Return Me.isNewTicketField
            End Get
            Set
                ' Any value is stored as given, including Nothing for strings and zero or negative
                ' numbers.
                Me.isNewTicketField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketNumber() As String
            Get
                Return Me.ticketNumberField
            End Get
            Set
                Me.ticketNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OriginalTicketNumber() As String
            Get
                Return Me.originalTicketNumberField
            End Get
            Set
                Me.originalTicketNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GuestTypeDesc() As String
            Get
                Return Me.guestTypeDescField
            End Get
            Set
                Me.guestTypeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GuestName() As String
            Get
                Return Me.guestNameField
            End Get
            Set
                Me.guestNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GuestFirstName() As String
            Get
                Return Me.guestFirstNameField
            End Get
            Set
                Me.guestFirstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GuestLastName() As String
            Get
                Return Me.guestLastNameField
            End Get
            Set
                Me.guestLastNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HotelRoomNumber() As String
            Get
                Return Me.hotelRoomNumberField
            End Get
            Set
                Me.hotelRoomNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RoomChargeTotal() As Decimal
            Get
                Return Me.roomChargeTotalField
            End Get
            Set
                ' Under Option Strict Off a String assigned here is converted with the current
                ' culture, so the same text can give different amounts on machines with different
                ' culture settings.
                Me.roomChargeTotalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastPostedDateTime() As Date
            Get
                Return Me.lastPostedDateTimeField
            End Get
            Set
                Me.lastPostedDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HotelRegistrationNumber() As String
            Get
                Return Me.hotelRegistrationNumberField
            End Get
            Set
                Me.hotelRegistrationNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HotelGroupCode() As String
            Get
                Return Me.hotelGroupCodeField
            End Get
            Set
                Me.hotelGroupCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HotelID() As Integer
            Get
                Return Me.hotelIDField
            End Get
            Set
                ' Under Option Strict Off a String can be assigned here. "12" converts to 12,
                ' while "12a" throws InvalidCastException at the assignment.
                Me.hotelIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property License() As String
            Get
                Return Me.licenseField
            End Get
            Set
                Me.licenseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LicenseStateAbbrev() As String
            Get
                Return Me.licenseStateAbbrevField
            End Get
            Set
                Me.licenseStateAbbrevField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MakeDesc() As String
            Get
                Return Me.makeDescField
            End Get
            Set
                Me.makeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelDesc() As String
            Get
                Return Me.modelDescField
            End Get
            Set
                Me.modelDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorDesc() As String
            Get
                Return Me.colorDescField
            End Get
            Set
                Me.colorDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NewMakeDesc() As String
            Get
                Return Me.newMakeDescField
            End Get
            Set
                Me.newMakeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NewModelDesc() As String
            Get
                Return Me.newModelDescField
            End Get
            Set
                Me.newModelDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NewColorDesc() As String
            Get
                Return Me.newColorDescField
            End Get
            Set
                Me.newColorDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketMakeDesc() As String
            Get
                Return Me.ticketMakeDescField
            End Get
            Set
                Me.ticketMakeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketModelDesc() As String
            Get
                Return Me.ticketModelDescField
            End Get
            Set
                Me.ticketModelDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketColorDesc() As String
            Get
                Return Me.ticketColorDescField
            End Get
            Set
                Me.ticketColorDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalByEmployeeFullName() As String
            Get
                Return Me.retrievalByEmployeeFullNameField
            End Get
            Set
                Me.retrievalByEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalByEmployeeNumber() As String
            Get
                Return Me.retrievalByEmployeeNumberField
            End Get
            Set
                Me.retrievalByEmployeeNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalDateTime() As Date
            Get
                Return Me.retrievalDateTimeField
            End Get
            Set
                Me.retrievalDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedByEmployeeFullName() As String
            Get
                Return Me.parkedByEmployeeFullNameField
            End Get
            Set
                Me.parkedByEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedDateTime() As Date
            Get
                Return Me.parkedDateTimeField
            End Get
            Set
                Me.parkedDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReturnDateTime() As Date
            Get
                Return Me.returnDateTimeField
            End Get
            Set
                Me.returnDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReparkDateTime() As Date
            Get
                Return Me.reparkDateTimeField
            End Get
            Set
                Me.reparkDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ArrivalDateTime() As Date
            Get
                Return Me.arrivalDateTimeField
            End Get
            Set
                Me.arrivalDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ArrivalByEmployeeID() As Integer
            Get
                Return Me.arrivalByEmployeeIDField
            End Get
            Set
                Me.arrivalByEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ArrivalByEmployeeFullName() As String
            Get
                Return Me.arrivalByEmployeeFullNameField
            End Get
            Set
                Me.arrivalByEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestDateTime() As Date
            Get
                Return Me.requestDateTimeField
            End Get
            Set
                Me.requestDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AreaDesc() As String
            Get
                Return Me.areaDescField
            End Get
            Set
                Me.areaDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedSpace() As String
            Get
                Return Me.parkedSpaceField
            End Get
            Set
                Me.parkedSpaceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestLocationDesc() As String
            Get
                Return Me.requestLocationDescField
            End Get
            Set
                Me.requestLocationDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Chasier() As String
            Get
                Return Me.chasierField
            End Get
            Set
                Me.chasierField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CashierFullName() As String
            Get
                Return Me.cashierFullNameField
            End Get
            Set
                Me.cashierFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CashierEmployeeID() As Integer
            Get
                Return Me.cashierEmployeeIDField
            End Get
            Set
                Me.cashierEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RateDesc() As String
            Get
                Return Me.rateDescField
            End Get
            Set
                Me.rateDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkingFee() As Decimal
            Get
                Return Me.parkingFeeField
            End Get
            Set
                ' Any Decimal is accepted and nothing rounds it to cents. A fee set to 12.345
                ' stays 12.345 and is sent that way.
                Me.parkingFeeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HotelIsCheckedOut() As Boolean
            Get
                Return Me.hotelIsCheckedOutField
            End Get
            Set
                Me.hotelIsCheckedOutField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkingTransID() As Long
            Get
                Return Me.parkingTransIDField
            End Get
            Set
                Me.parkingTransIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReservationID() As Long
            Get
                Return Me.reservationIDField
            End Get
            Set
                Me.reservationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReservationNumber() As String
            Get
                Return Me.reservationNumberField
            End Get
            Set
                Me.reservationNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReservationDate() As Date
            Get
                Return Me.reservationDateField
            End Get
            Set
                Me.reservationDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GuestTypeID() As Integer
            Get
                Return Me.guestTypeIDField
            End Get
            Set
                Me.guestTypeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemGuestTypeID() As Integer
            Get
                Return Me.systemGuestTypeIDField
            End Get
            Set
                Me.systemGuestTypeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemGuestTypeDesc() As String
            Get
                Return Me.systemGuestTypeDescField
            End Get
            Set
                Me.systemGuestTypeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleID() As Long
            Get
                Return Me.vehicleIDField
            End Get
            Set
                Me.vehicleIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleDamage() As String
            Get
                Return Me.vehicleDamageField
            End Get
            Set
                Me.vehicleDamageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleNote() As String
            Get
                Return Me.vehicleNoteField
            End Get
            Set
                Me.vehicleNoteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MakeID() As Integer
            Get
                Return Me.makeIDField
            End Get
            Set
                Me.makeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelID() As Integer
            Get
                Return Me.modelIDField
            End Get
            Set
                Me.modelIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorID() As Integer
            Get
                Return Me.colorIDField
            End Get
            Set
                Me.colorIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketMakeID() As Integer
            Get
                Return Me.ticketMakeIDField
            End Get
            Set
                Me.ticketMakeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketModelID() As Integer
            Get
                Return Me.ticketModelIDField
            End Get
            Set
                Me.ticketModelIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketColorID() As Integer
            Get
                Return Me.ticketColorIDField
            End Get
            Set
                Me.ticketColorIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LicenseNormalized() As String
            Get
                Return Me.licenseNormalizedField
            End Get
            Set
                Me.licenseNormalizedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VIN() As String
            Get
                Return Me.vINField
            End Get
            Set
                Me.vINField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsRental() As Boolean
            Get
                Return Me.isRentalField
            End Get
            Set
                Me.isRentalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StateDescription() As String
            Get
                Return Me.stateDescriptionField
            End Get
            Set
                Me.stateDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DriverID() As Long
            Get
                Return Me.driverIDField
            End Get
            Set
                Me.driverIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DriverNote() As String
            Get
                Return Me.driverNoteField
            End Get
            Set
                Me.driverNoteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FrequentFlyer() As String
            Get
                Return Me.frequentFlyerField
            End Get
            Set
                Me.frequentFlyerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FrequentFlyerAirline() As String
            Get
                Return Me.frequentFlyerAirlineField
            End Get
            Set
                Me.frequentFlyerAirlineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PlayerCard() As String
            Get
                Return Me.playerCardField
            End Get
            Set
                Me.playerCardField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PlayerCardLevel() As String
            Get
                Return Me.playerCardLevelField
            End Get
            Set
                Me.playerCardLevelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ArrivalLocationID() As Integer
            Get
                Return Me.arrivalLocationIDField
            End Get
            Set
                Me.arrivalLocationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ArrivalLocationDesc() As String
            Get
                Return Me.arrivalLocationDescField
            End Get
            Set
                Me.arrivalLocationDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedByEmployeeID() As Integer
            Get
                Return Me.parkedByEmployeeIDField
            End Get
            Set
                Me.parkedByEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedByEmployeeNumber() As String
            Get
                Return Me.parkedByEmployeeNumberField
            End Get
            Set
                Me.parkedByEmployeeNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AreaID() As Integer
            Get
                Return Me.areaIDField
            End Get
            Set
                Me.areaIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestLocationID() As Integer
            Get
                Return Me.requestLocationIDField
            End Get
            Set
                Me.requestLocationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestByEmployeeFullName() As String
            Get
                Return Me.requestByEmployeeFullNameField
            End Get
            Set
                Me.requestByEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestByEmployeeID() As Integer
            Get
                Return Me.requestByEmployeeIDField
            End Get
            Set
                Me.requestByEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestByEmployeeNumber() As String
            Get
                Return Me.requestByEmployeeNumberField
            End Get
            Set
                Me.requestByEmployeeNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestTypeID() As Integer
            Get
                Return Me.requestTypeIDField
            End Get
            Set
                Me.requestTypeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestTypeDesc() As String
            Get
                Return Me.requestTypeDescField
            End Get
            Set
                Me.requestTypeDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalLocationID() As Integer
            Get
                Return Me.retrievalLocationIDField
            End Get
            Set
                Me.retrievalLocationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalLocationDesc() As String
            Get
                Return Me.retrievalLocationDescField
            End Get
            Set
                Me.retrievalLocationDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalByEmployeeID() As Integer
            Get
                Return Me.retrievalByEmployeeIDField
            End Get
            Set
                Me.retrievalByEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RateID() As Integer
            Get
                Return Me.rateIDField
            End Get
            Set
                Me.rateIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RateOverrideUserID() As Integer
            Get
                Return Me.rateOverrideUserIDField
            End Get
            Set
                Me.rateOverrideUserIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RateOverrideReason() As String
            Get
                Return Me.rateOverrideReasonField
            End Get
            Set
                Me.rateOverrideReasonField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PartyID() As Integer
            Get
                Return Me.partyIDField
            End Get
            Set
                Me.partyIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PartyDesc() As String
            Get
                Return Me.partyDescField
            End Get
            Set
                Me.partyDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalServiceCount() As Integer
            Get
                Return Me.totalServiceCountField
            End Get
            Set
                ' Negative counts are accepted too; a TotalServiceCount of -1 is stored and sent
                ' as -1.
                Me.totalServiceCountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalServiceAmount() As Decimal
            Get
                Return Me.totalServiceAmountField
            End Get
            Set
                Me.totalServiceAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalDiscountCount() As Integer
            Get
                Return Me.totalDiscountCountField
            End Get
            Set
                Me.totalDiscountCountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalDiscountAmount() As Decimal
            Get
                Return Me.totalDiscountAmountField
            End Get
            Set
                Me.totalDiscountAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HostedPartyAmount() As Decimal
            Get
                Return Me.hostedPartyAmountField
            End Get
            Set
                Me.hostedPartyAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PlayerCardAmount() As Decimal
            Get
                Return Me.playerCardAmountField
            End Get
            Set
                Me.playerCardAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TaxAmount() As Decimal
            Get
                Return Me.taxAmountField
            End Get
            Set
                Me.taxAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalFee() As Decimal
            Get
                Return Me.totalFeeField
            End Get
            Set
                Me.totalFeeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalBilled() As Decimal
            Get
                Return Me.totalBilledField
            End Get
            Set
                Me.totalBilledField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PaidDateTime() As Date
            Get
                Return Me.paidDateTimeField
            End Get
            Set
                Me.paidDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FreeDays() As Integer
            Get
                ' FreeDays and PaidDays have no range check. Nothing here ties their sum to the
                ' time between ParkedDateTime and ReturnDateTime.
                Return Me.freeDaysField
            End Get
            Set
                Me.freeDaysField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PaidDays() As Integer
            Get
                Return Me.paidDaysField
            End Get
            Set
                Me.paidDaysField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PaymentMethodID() As Integer
            Get
                Return Me.paymentMethodIDField
            End Get
            Set
                Me.paymentMethodIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PaymentMethodDesc() As String
            Get
                Return Me.paymentMethodDescField
            End Get
            Set
                Me.paymentMethodDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TipAmount() As Decimal
            Get
                Return Me.tipAmountField
            End Get
            Set
                ' Negative tips are accepted; nothing here rejects a value below zero.
                Me.tipAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsPaid() As Boolean
            Get
                ' IsPaid, IsPrePaid and CollectPayment are independent Booleans; setting one never
                ' changes another. A ticket can carry IsPaid and CollectPayment both True, and the
                ' service receives both as set.
                Return Me.isPaidField
            End Get
            Set
                Me.isPaidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsCallInRequest() As Boolean
            Get
                Return Me.isCallInRequestField
            End Get
            Set
                Me.isCallInRequestField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestPriority() As Integer
            Get
                Return Me.requestPriorityField
            End Get
            Set
                ' Any Integer is stored, so two tickets can share a priority and nothing breaks
                ' the tie.
                Me.requestPriorityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryDateTime() As Date
            Get
                Return Me.deliveryDateTimeField
            End Get
            Set
                Me.deliveryDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryByEmployeeID() As Integer
            Get
                Return Me.deliveryByEmployeeIDField
            End Get
            Set
                Me.deliveryByEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryByEmployeeFullName() As String
            Get
                Return Me.deliveryByEmployeeFullNameField
            End Get
            Set
                Me.deliveryByEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryLocationID() As Integer
            Get
                Return Me.deliveryLocationIDField
            End Get
            Set
                Me.deliveryLocationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryLocationDesc() As String
            Get
                Return Me.deliveryLocationDescField
            End Get
            Set
                Me.deliveryLocationDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryByEmployeeNumber() As String
            Get
                Return Me.deliveryByEmployeeNumberField
            End Get
            Set
                Me.deliveryByEmployeeNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CheckInDateTime() As Date
            Get
                Return Me.checkInDateTimeField
            End Get
            Set
                Me.checkInDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsPrePaid() As Boolean
            Get
                Return Me.isPrePaidField
            End Get
            Set
                Me.isPrePaidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CollectPayment() As Boolean
            Get
                Return Me.collectPaymentField
            End Get
            Set
                Me.collectPaymentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Discounts() As TicketDiscountInformation()
            Get
                ' Returns the array the field holds, not a copy. Changing an element through this
                ' getter changes this ticket and what is later serialized.
                Return Me.discountsField
            End Get
            Set
                ' Stores the caller's array reference. Later edits the caller makes to that array
                ' show up in this ticket.
                Me.discountsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Services() As TicketServiceInformation()
            Get
                Return Me.servicesField
            End Get
            Set
                ' Assigning an array replaces the reference. ReDim Preserve on the caller's
                ' variable creates a new array, which this ticket does not see until it is
                ' assigned again.
                Me.servicesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CreditCardTransactions() As CreditCardTransaction()
            Get
                Return Me.creditCardTransactionsField
            End Get
            Set
                Me.creditCardTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MobilePaymentTransactions() As MobilePaymentTransaction()
            Get
                Return Me.mobilePaymentTransactionsField
            End Get
            Set
                Me.mobilePaymentTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Taxes() As TicketTaxesInformation()
            Get
                Return Me.taxesField
            End Get
            Set
                Me.taxesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExpiredDate() As Date
            Get
                Return Me.expiredDateField
            End Get
            Set
                Me.expiredDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Notes() As String
            Get
                Return Me.notesField
            End Get
            Set
                Me.notesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GarageExitDateTime() As Date
            Get
                Return Me.garageExitDateTimeField
            End Get
            Set
                Me.garageExitDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GarageExit_EmployeeID() As Integer
            Get
                Return Me.garageExit_EmployeeIDField
            End Get
            Set
                Me.garageExit_EmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GarageExitLocationID() As Integer
            Get
                Return Me.garageExitLocationIDField
            End Get
            Set
                Me.garageExitLocationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Timestamp() As Long
            Get
                ' Timestamp is a plain Long with no link to any Date field here. It is carried
                ' exactly as set or received.
                Return Me.timestampField
            End Get
            Set
                Me.timestampField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MakeDescFreeTyping() As String
            Get
                Return Me.makeDescFreeTypingField
            End Get
            Set
                Me.makeDescFreeTypingField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelDescFreeTyping() As String
            Get
                Return Me.modelDescFreeTypingField
            End Get
            Set
                Me.modelDescFreeTypingField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorDescFreeTyping() As String
            Get
                Return Me.colorDescFreeTypingField
            End Get
            Set
                Me.colorDescFreeTypingField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VIPNumber() As String
            Get
                Return Me.vIPNumberField
            End Get
            Set
                Me.vIPNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkingCustom() As ParkingCustom
            Get
                ' Returns the held object itself, so changes made through it change this ticket.
                Return Me.parkingCustomField
            End Get
            Set
                ' The reference is stored as given. Setting Nothing drops the ParkingCustom
                ' element from the next message.
                Me.parkingCustomField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostingGuestName() As String
            Get
                Return Me.postingGuestNameField
            End Get
            Set
                Me.postingGuestNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LicenseNumber() As String
            Get
                Return Me.licenseNumberField
            End Get
            Set
                Me.licenseNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PassportNumber() As String
            Get
                Return Me.passportNumberField
            End Get
            Set
                Me.passportNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CreditCard() As String
            Get
                Return Me.creditCardField
            End Get
            Set
                Me.creditCardField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SecurityRequirementID() As Long
            Get
                Return Me.securityRequirementIDField
            End Get
            Set
                Me.securityRequirementIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SecurityRequirementType() As String
            Get
                Return Me.securityRequirementTypeField
            End Get
            Set
                Me.securityRequirementTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SecurityRequirementValue() As String
            Get
                Return Me.securityRequirementValueField
            End Get
            Set
                Me.securityRequirementValueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property KeyDropDateTime() As Date
            Get
                Return Me.keyDropDateTimeField
            End Get
            Set
                Me.keyDropDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property KeyPullDateTime() As Date
            Get
                Return Me.keyPullDateTimeField
            End Get
            Set
                Me.keyPullDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FlightNumber() As String
            Get
                Return Me.flightNumberField
            End Get
            Set
                Me.flightNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AirlineCode() As String
            Get
                Return Me.airlineCodeField
            End Get
            Set
                Me.airlineCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AirportCode() As String
            Get
                Return Me.airportCodeField
            End Get
            Set
                Me.airportCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FFFirstName() As String
            Get
                Return Me.fFFirstNameField
            End Get
            Set
                Me.fFFirstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FFLastName() As String
            Get
                Return Me.fFLastNameField
            End Get
            Set
                Me.fFLastNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WillCallName() As String
            Get
                Return Me.willCallNameField
            End Get
            Set
                Me.willCallNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleMileage() As String
            Get
                Return Me.vehicleMileageField
            End Get
            Set
                Me.vehicleMileageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Damages() As ParkingDamage()
            Get
                Return Me.damagesField
            End Get
            Set
                ' Arrays have a fixed length. To add a damage entry, build a longer array and
                ' assign it here; the old array stays with any other holder of it.
                Me.damagesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GreeterEmployeeFullName() As String
            Get
                Return Me.greeterEmployeeFullNameField
            End Get
            Set
                Me.greeterEmployeeFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GreeterEmployeeID() As Integer
            Get
                Return Me.greeterEmployeeIDField
            End Get
            Set
                Me.greeterEmployeeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GreeterEmployeeNumber() As String
            Get
                Return Me.greeterEmployeeNumberField
            End Get
            Set
                Me.greeterEmployeeNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockedBy() As String
            Get
                Return Me.blockedByField
            End Get
            Set
                Me.blockedByField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TicketPlayerCard() As String
            Get
                Return Me.ticketPlayerCardField
            End Get
            Set
                Me.ticketPlayerCardField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FPP_Number() As String
            Get
                Return Me.fPP_NumberField
            End Get
            Set
                Me.fPP_NumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MetaToken() As String
            Get
                Return Me.metaTokenField
            End Get
            Set
                Me.metaTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockedByTicketList() As String
            Get
                Return Me.blockedByTicketListField
            End Get
            Set
                Me.blockedByTicketListField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParkedByEmployeeName() As String
            Get
                Return Me.parkedByEmployeeNameField
            End Get
            Set
                Me.parkedByEmployeeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RetrievalByEmployeeName() As String
            Get
                Return Me.retrievalByEmployeeNameField
            End Get
            Set
                Me.retrievalByEmployeeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryByEmployeeName() As String
            Get
                Return Me.deliveryByEmployeeNameField
            End Get
            Set
                Me.deliveryByEmployeeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IncrementDriverVisitCount() As Boolean
            Get
                Return Me.incrementDriverVisitCountField
            End Get
            Set
                Me.incrementDriverVisitCountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AmountTendered() As Decimal
            Get
                Return Me.amountTenderedField
            End Get
            Set
                ' AmountTendered is stored apart from TotalBilled, and nothing here works out
                ' change due. For example, 20.00 tendered against 17.50 billed leaves the 2.50 for
                ' the caller to compute.
                Me.amountTenderedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CashTransactions() As CashTransaction()
            Get
                Return Me.cashTransactionsField
            End Get
            Set
                Me.cashTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PlayerCardTransactions() As PlayerCardTransaction()
            Get
                Return Me.playerCardTransactionsField
            End Get
            Set
                Me.playerCardTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostingTransactions() As Posting()
            Get
                Return Me.postingTransactionsField
            End Get
            Set
                Me.postingTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EftposTransactions() As EftposTransaction()
            Get
                Return Me.eftposTransactionsField
            End Get
            Set
                Me.eftposTransactionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CompTransactions() As CompTransaction()
            Get
                Return Me.compTransactionsField
            End Get
            Set
                Me.compTransactionsField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TicketRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values handed over when an asynchronous TicketRequest call finishes. Result
        ''' reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend means only code in this assembly can create these. The results array is stored by
        ''' reference, not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' AsyncCompletedEventArgs exposes these as Error, Cancelled and UserState. Result
            ' relies on Error and Cancelled being set here.
            MyBase.New(exception, cancelled, userState)
            ' Me is needed because the parameter has the same name as the field. A bare "results =
            ' results" would assign the parameter to itself and leave the field Nothing.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws before results is touched if the call failed or was cancelled. A failure
                ' throws TargetInvocationException wrapping Error, and a cancel throws
                ' InvalidOperationException. To avoid the throw, a completion handler should check
                ' Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off, CType on an Object follows the VB conversion rules. A
                ' Nothing entry gives Nothing, a String comes back as is, and a value with no
                ' conversion to String throws InvalidCastException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TicketRequestv2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as TicketRequestCompletedEventArgs, used when a TicketRequestv2 call
        ''' finishes. Result reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits creation to this assembly. The results array is stored by reference, not
        ''' copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor runs first, so Error, Cancelled and UserState are in place
            ' before Result can be read.
            MyBase.New(exception, cancelled, userState)
            ' If results is Nothing, Result throws NullReferenceException after a successful call.
            ' An empty array throws IndexOutOfRangeException instead.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' A failed or cancelled call throws here before results is read, so check Error
                ' and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' A Nothing entry gives Nothing. An entry with no conversion to String throws
                ' InvalidCastException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CalculateFeeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values handed over when an asynchronous CalculateFee call finishes. Result
        ''' reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits creation to this assembly. The results array is stored by reference, not
        ''' copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' An exception of Nothing with cancelled False marks a successful call; only then does
            ' Result reach the array.
            MyBase.New(exception, cancelled, userState)
            ' The base class never sees this array, so RaiseExceptionIfNecessary depends only on
            ' the exception and cancelled values, never on what results holds.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                ' A failed or cancelled call throws here, TargetInvocationException or
                ' InvalidOperationException, before results is read.
                Me.RaiseExceptionIfNecessary
                ' Returns the entry as a bare Object with no conversion. The caller has to cast it
                ' to the type it expects, and a Nothing entry comes back as Nothing.
                Return Me.results(0)
            End Get
        End Property
    End Class

End Namespace
