Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkWhizWS
    
    ''' <summary>
    ''' Online reservation record in the tempuri namespace. None of its members has a Specified flag
    ''' or IsNullable, so every value-type field is always sent, and a string or ParkonectFee left
    ''' as Nothing is omitted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Reservation
        
        ''' <summary>
        ''' Each private field here is read and written only by its matching property. The
        ''' serializer works on the public properties, not on these fields, so renaming a field
        ''' leaves the XML unchanged, while renaming a property renames its element.
        ''' </summary>
        Private reservationIDField As Long
        
        ''' <summary>
        ''' Strings in this class are stored exactly as assigned. No setter trims, checks or limits
        ''' length, so the serializer writes whatever text a caller puts here, escaping XML
        ''' characters such as &amp; and &lt;.
        ''' </summary>
        Private reservationNumberField As String
        
        ''' <summary>
        ''' Dates without a Specified flag are always written. An unset one goes out as
        ''' DateTime.MinValue, 0001-01-01T00:00:00, not as a missing value.
        ''' </summary>
        Private reservationDateField As Date
        
        ''' <summary>
        ''' Each Date is written as an xs:dateTime whose offset depends on the value's Kind. Utc
        ''' gets a trailing Z, Local gets the machine's offset, and Unspecified gets none, so two
        ''' equal clock times can reach the receiver with different meanings.
        ''' </summary>
        Private bookedDateTimeField As Date
        
        ''' <summary>
        ''' An empty string and Nothing differ on the wire. Setting "" produces an empty element
        ''' such as &lt;CustomerFirstName /&gt;, while Nothing leaves the element out entirely.
        ''' </summary>
        Private customerFirstNameField As String
        
        Private customerLastNameField As String
        
        Private customerTitleField As String
        
        Private licenseField As String
        
        ''' <summary>
        ''' Stored as any text. No length or casing rule is kept here, so a lowercase or full state
        ''' name is sent as given.
        ''' </summary>
        Private licenseStateAbbrevField As String
        
        ''' <summary>
        ''' Unset integer IDs go out as 0, and the receiver cannot tell that apart from a real value
        ''' of 0.
        ''' </summary>
        Private makeIDField As Integer
        
        ''' <summary>
        ''' An Integer holds -2,147,483,648 to 2,147,483,647. An incoming document with a larger
        ''' number here does not wrap around; it makes deserialization fail.
        ''' </summary>
        Private modelIDField As Integer
        
        Private colorIDField As Integer
        
        Private returnDateField As Date
        
        ''' <summary>
        ''' Written as the literal true or false. When reading, XmlSerializer also accepts 1 and 0
        ''' for this element.
        ''' </summary>
        Private isPrePaidField As Boolean
        
        ''' <summary>
        ''' Written even when IsPrePaid is False, so an unset amount is sent as 0.
        ''' </summary>
        Private prePaidAmountField As Decimal
        
        ''' <summary>
        ''' Card number, expiry date and token are plain strings here, and any format checks on them
        ''' are applied outside this class.
        ''' </summary>
        Private cCNumberField As String
        
        Private cCExpDateField As String
        
        Private customerEmailAddressField As String
        
        Private airlineField As String
        
        Private flightNumberField As String
        
        ''' <summary>
        ''' Long values range up to 9,223,372,036,854,775,807 and are written as bare digits with no
        ''' grouping. For example, 1234567 is sent as 1234567, never as 1,234,567.
        ''' </summary>
        Private companyIDField As Long
        
        Private arrivalDateTimeField As Date
        
        ''' <summary>
        ''' The class keeps no rule about whether CCToken or CCNumber must be set, so a reservation
        ''' may carry both, either one or neither.
        ''' </summary>
        Private cCTokenField As String
        
        Private companyNameField As String
        
        Private frequentFlyerNumberField As String
        
        Private frequentFlyerFirstNameField As String
        
        Private frequentFlyerLastNameField As String
        
        ''' <summary>
        ''' This is an Integer while most other IDs here are Long. Copying a Long ID into it needs
        ''' an explicit conversion, and that conversion throws for anything beyond the Integer
        ''' range.
        ''' </summary>
        Private specialRateIDField As Integer
        
        ''' <summary>
        ''' LotID is text, while the other identifiers in this class are numeric.
        ''' </summary>
        Private lotIDField As String
        
        ''' <summary>
        ''' The Master IDs and the plain DriverID and VehicleID are independent values. Nothing in
        ''' this class links a master ID to its counterpart or checks that they agree.
        ''' </summary>
        Private masterReservationIDField As Long
        
        Private masterCompanyIDField As Long
        
        Private masterDriverIDField As Long
        
        Private masterVehicleIDField As Long
        
        Private driverIDField As Long
        
        Private vehicleIDField As Long
        
        ''' <summary>
        ''' Reservation.BarCode and ParkonectFee.Barcode differ in casing. Because element names
        ''' follow property names and XML names are case-sensitive, the document carries BarCode in
        ''' one place and Barcode in the other.
        ''' </summary>
        Private barCodeField As String
        
        ''' <summary>
        ''' Free text. This class defines no allowed set of status values and does not check the one
        ''' assigned.
        ''' </summary>
        Private statusField As String
        
        Private createdByField As String
        
        ''' <summary>
        ''' Nested fee details. Nothing omits the whole element, so readers must allow a reservation
        ''' that has no fee block.
        ''' </summary>
        Private parkonectFeeField As ParkonectFee
        
        Private parkingTransIDField As Long
        
        ''' <summary>
        ''' The departure airline and flight fields sit beside Airline and FlightNumber, but no rule
        ''' here requires them to be set together.
        ''' </summary>
        Private airlineDepartureField As String
        
        Private flightNumberDepartureField As String
        
        ''' <summary>
        ''' Element order follows the order in which the properties are declared. Reordering them
        ''' changes the XML that is sent.
        ''' </summary>
        Public Property ReservationID() As Long
            Get
                ' Every getter in this class returns its field unchanged, and every setter stores
                ' the value unchanged. A read therefore gives the last value written, or the
                ' type's default if none was written.
                Return Me.reservationIDField
            End Get
            Set
                Me.reservationIDField = value
            End Set
        End Property
        
        Public Property ReservationNumber() As String
            Get
                Return Me.reservationNumberField
            End Get
            Set
                Me.reservationNumberField = value
            End Set
        End Property
        
        Public Property ReservationDate() As Date
            Get
                Return Me.reservationDateField
            End Get
            Set
                Me.reservationDateField = value
            End Set
        End Property
        
        Public Property BookedDateTime() As Date
            Get
                Return Me.bookedDateTimeField
            End Get
            Set
                Me.bookedDateTimeField = value
            End Set
        End Property
        
        Public Property CustomerFirstName() As String
            Get
                Return Me.customerFirstNameField
            End Get
            Set
                Me.customerFirstNameField = value
            End Set
        End Property
        
        Public Property CustomerLastName() As String
            Get
                Return Me.customerLastNameField
            End Get
            Set
                Me.customerLastNameField = value
            End Set
        End Property
        
        Public Property CustomerTitle() As String
            Get
                Return Me.customerTitleField
            End Get
            Set
                Me.customerTitleField = value
            End Set
        End Property
        
        Public Property License() As String
            Get
                Return Me.licenseField
            End Get
            Set
                Me.licenseField = value
            End Set
        End Property
        
        Public Property LicenseStateAbbrev() As String
            Get
                Return Me.licenseStateAbbrevField
            End Get
            Set
                Me.licenseStateAbbrevField = value
            End Set
        End Property
        
        Public Property MakeID() As Integer
            Get
                Return Me.makeIDField
            End Get
            Set
                Me.makeIDField = value
            End Set
        End Property
        
        Public Property ModelID() As Integer
            Get
                Return Me.modelIDField
            End Get
            Set
                Me.modelIDField = value
            End Set
        End Property
        
        Public Property ColorID() As Integer
            Get
                Return Me.colorIDField
            End Get
            Set
                Me.colorIDField = value
            End Set
        End Property
        
        Public Property ReturnDate() As Date
            Get
                Return Me.returnDateField
            End Get
            Set
                Me.returnDateField = value
            End Set
        End Property
        
        Public Property IsPrePaid() As Boolean
            Get
                Return Me.isPrePaidField
            End Get
            Set
                Me.isPrePaidField = value
            End Set
        End Property
        
        Public Property PrePaidAmount() As Decimal
            Get
                Return Me.prePaidAmountField
            End Get
            Set
                Me.prePaidAmountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A plain auto-style accessor. It does no masking, so reading this property returns the
        ''' full stored text.
        ''' </summary>
        Public Property CCNumber() As String
            Get
                Return Me.cCNumberField
            End Get
            Set
                Me.cCNumberField = value
            End Set
        End Property
        
        Public Property CCExpDate() As String
            Get
                Return Me.cCExpDateField
            End Get
            Set
                Me.cCExpDateField = value
            End Set
        End Property
        
        Public Property CustomerEmailAddress() As String
            Get
                Return Me.customerEmailAddressField
            End Get
            Set
                Me.customerEmailAddressField = value
            End Set
        End Property
        
        Public Property Airline() As String
            Get
                Return Me.airlineField
            End Get
            Set
                Me.airlineField = value
            End Set
        End Property
        
        Public Property FlightNumber() As String
            Get
                Return Me.flightNumberField
            End Get
            Set
                Me.flightNumberField = value
            End Set
        End Property
        
        Public Property CompanyID() As Long
            Get
                Return Me.companyIDField
            End Get
            Set
                Me.companyIDField = value
            End Set
        End Property
        
        Public Property ArrivalDateTime() As Date
            Get
                Return Me.arrivalDateTimeField
            End Get
            Set
                Me.arrivalDateTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with the other strings, Nothing omits the element. A token cleared to Nothing is
        ''' therefore not sent at all, rather than being sent as empty.
        ''' </summary>
        Public Property CCToken() As String
            Get
                Return Me.cCTokenField
            End Get
            Set
                Me.cCTokenField = value
            End Set
        End Property
        
        Public Property CompanyName() As String
            Get
                Return Me.companyNameField
            End Get
            Set
                Me.companyNameField = value
            End Set
        End Property
        
        Public Property FrequentFlyerNumber() As String
            Get
                Return Me.frequentFlyerNumberField
            End Get
            Set
                Me.frequentFlyerNumberField = value
            End Set
        End Property
        
        Public Property FrequentFlyerFirstName() As String
            Get
                Return Me.frequentFlyerFirstNameField
            End Get
            Set
                Me.frequentFlyerFirstNameField = value
            End Set
        End Property
        
        Public Property FrequentFlyerLastName() As String
            Get
                Return Me.frequentFlyerLastNameField
            End Get
            Set
                Me.frequentFlyerLastNameField = value
            End Set
        End Property
        
        Public Property SpecialRateID() As Integer
            Get
                Return Me.specialRateIDField
            End Get
            Set
                Me.specialRateIDField = value
            End Set
        End Property
        
        Public Property LotID() As String
            Get
                Return Me.lotIDField
            End Get
            Set
                Me.lotIDField = value
            End Set
        End Property
        
        Public Property MasterReservationID() As Long
            Get
                Return Me.masterReservationIDField
            End Get
            Set
                Me.masterReservationIDField = value
            End Set
        End Property
        
        Public Property MasterCompanyID() As Long
            Get
                Return Me.masterCompanyIDField
            End Get
            Set
                Me.masterCompanyIDField = value
            End Set
        End Property
        
        Public Property MasterDriverID() As Long
            Get
                Return Me.masterDriverIDField
            End Get
            Set
                Me.masterDriverIDField = value
            End Set
        End Property
        
        Public Property MasterVehicleID() As Long
            Get
                Return Me.masterVehicleIDField
            End Get
            Set
                Me.masterVehicleIDField = value
            End Set
        End Property
        
        Public Property DriverID() As Long
            Get
                Return Me.driverIDField
            End Get
            Set
                Me.driverIDField = value
            End Set
        End Property
        
        Public Property VehicleID() As Long
            Get
                Return Me.vehicleIDField
            End Get
            Set
                Me.vehicleIDField = value
            End Set
        End Property
        
        Public Property BarCode() As String
            Get
                Return Me.barCodeField
            End Get
            Set
                Me.barCodeField = value
            End Set
        End Property
        
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property CreatedBy() As String
            Get
                Return Me.createdByField
            End Get
            Set
                Me.createdByField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Named the same as its type. VB resolves the name, but references inside this class to
        ''' the type and to the property can look alike.
        ''' </summary>
        Public Property ParkonectFee() As ParkonectFee
            Get
                ' Returns the held reference itself. Changes made through the returned
                ' ParkonectFee show up in this Reservation without assigning it back.
                Return Me.parkonectFeeField
            End Get
            Set
                ' Stores the reference, not a copy. One ParkonectFee assigned to two reservations
                ' is shared between them, and the serializer writes it out under each.
                Me.parkonectFeeField = value
            End Set
        End Property
        
        Public Property ParkingTransID() As Long
            Get
                Return Me.parkingTransIDField
            End Get
            Set
                Me.parkingTransIDField = value
            End Set
        End Property
        
        Public Property AirlineDeparture() As String
            Get
                Return Me.airlineDepartureField
            End Get
            Set
                Me.airlineDepartureField = value
            End Set
        End Property
        
        Public Property FlightNumberDeparture() As String
            Get
                Return Me.flightNumberDepartureField
            End Get
            Set
                Me.flightNumberDepartureField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Fee breakdown attached to a Reservation. The amounts are Decimal and always serialized, so a
    ''' missing fee reads back as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ParkonectFee
        
        ''' <summary>
        ''' Stored as any text, exactly as received. Nothing in this class checks it against the
        ''' owning Reservation's BarCode.
        ''' </summary>
        Private barcodeField As String
        
        ''' <summary>
        ''' Durations are kept as text exactly as they arrive. This class does not parse or validate
        ''' them.
        ''' </summary>
        Private earlyDurationField As String
        
        ''' <summary>
        ''' Decimal keeps exact base-10 amounts, so 0.10 plus 0.20 gives exactly 0.30, without the
        ''' drift a Double would show. Values are written in invariant culture, with a period as the
        ''' decimal separator.
        ''' </summary>
        Private earlyEntryFeeField As Decimal
        
        Private folioNumberField As String
        
        ''' <summary>
        ''' No rule here ties GrossTicketAmount to EarlyEntryFee, OverageFee or RebillValue. Each
        ''' one is carried exactly as received.
        ''' </summary>
        Private grossTicketAmountField As Decimal
        
        Private groupNameField As String
        
        Private overageDurationField As String
        
        ''' <summary>
        ''' Carried independently of OverageDuration. A fee can be set with no duration, or a
        ''' duration with no fee.
        ''' </summary>
        Private overageFeeField As Decimal
        
        ''' <summary>
        ''' Like the other amounts, this is not checked for sign, so a negative value is kept and
        ''' sent as written.
        ''' </summary>
        Private rebillValueField As Decimal
        
        ''' <summary>
        ''' A string, unlike the Long ReservationID on Reservation, so matching the two requires a
        ''' conversion.
        ''' </summary>
        Private reservationIDField As String
        
        ''' <summary>
        ''' Free text, separate from Reservation.Status. The two may hold different values for the
        ''' same booking.
        ''' </summary>
        Private statusField As String
        
        Public Property Barcode() As String
            Get
                Return Me.barcodeField
            End Get
            Set
                Me.barcodeField = value
            End Set
        End Property
        
        Public Property EarlyDuration() As String
            Get
                Return Me.earlyDurationField
            End Get
            Set
                Me.earlyDurationField = value
            End Set
        End Property
        
        Public Property EarlyEntryFee() As Decimal
            Get
                Return Me.earlyEntryFeeField
            End Get
            Set
                Me.earlyEntryFeeField = value
            End Set
        End Property
        
        Public Property FolioNumber() As String
            Get
                Return Me.folioNumberField
            End Get
            Set
                Me.folioNumberField = value
            End Set
        End Property
        
        Public Property GrossTicketAmount() As Decimal
            Get
                Return Me.grossTicketAmountField
            End Get
            Set
                Me.grossTicketAmountField = value
            End Set
        End Property
        
        Public Property GroupName() As String
            Get
                Return Me.groupNameField
            End Get
            Set
                Me.groupNameField = value
            End Set
        End Property
        
        Public Property OverageDuration() As String
            Get
                Return Me.overageDurationField
            End Get
            Set
                Me.overageDurationField = value
            End Set
        End Property
        
        Public Property OverageFee() As Decimal
            Get
                Return Me.overageFeeField
            End Get
            Set
                Me.overageFeeField = value
            End Set
        End Property
        
        Public Property RebillValue() As Decimal
            Get
                Return Me.rebillValueField
            End Get
            Set
                Me.rebillValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this does not touch any Reservation. To match the Long ReservationID, for
        ''' example 42, this must hold the text "42".
        ''' </summary>
        Public Property ReservationID() As String
            Get
                Return Me.reservationIDField
            End Get
            Set
                Me.reservationIDField = value
            End Set
        End Property
        
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the outcome of an asynchronous DoReservation call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DoReservationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The results array holds what the call returned. Result reads only element 0, so anything
        ''' at a later index is never exposed by this class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in the same assembly can construct this. The base class keeps the
        ''' exception, cancel flag and user state, and the array is kept as the same reference that
        ''' was passed in.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passing exception and cancelled to the base is what lets RaiseExceptionIfNecessary
            ' throw from Result. userState comes back unchanged through UserState, so a caller can
            ' match this completion to its own request.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Each read repeats the error check and the cast, because no result is cached. Reading it
        ''' twice after a failed call throws twice.
        ''' </summary>
        Public ReadOnly Property Result() As Reservation
            Get
                ' Throws if the call failed or was cancelled. Error and Cancelled should be
                ' checked first.
                Me.RaiseExceptionIfNecessary
                ' The returned reservation may be Nothing if the response element was empty.
                Return CType(Me.results(0),Reservation)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the outcome of an asynchronous CheckIn call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as DoReservationCompletedEventArgs. The base keeps the error state,
        ''' and this class keeps only the results array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns a Boolean rather than an object, so the boxed value in results(0) is unboxed on
        ''' every read.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled. Only when neither applies does
                ' it return, letting results(0) be read.
                Me.RaiseExceptionIfNecessary
                ' A Boolean result. When the call fails, the line above throws before this is
                ' reached, so False here is a value returned by the service.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
End Namespace
