' Defines the data carriers exchanged with a payment and ticket-conversion service.
' ProcessPaymentRequest bundles a parking transaction's identifiers and timestamps with its
' parking, extras, discount and surcharge amounts and their GST parts, plus customer, vehicle,
' tender-total and POS-reference data. The reply side is a small hierarchy: ValetBaseReturnValue
' holds the transaction ID, error code and timestamp common to both replies, and two derived
' classes reuse it, one adding nothing and the other adding entry, prebooking, customer and
' vehicle data. No member validates or computes anything; every property stores and returns
' exactly what it is given.
Namespace CVPS_Objects.DESIGNAHandler

    ''' <summary>
    ''' Uses auto-properties and, unlike the return classes below, carries no Serializable
    ''' attribute, so it is not marked for runtime binary serialization the way they are.
    ''' </summary>
    Public Class ProcessPaymentRequest
        Public Property ParkingTransID As String
        Public Property TicketNumber As String
        Public Property CPMSTicketID As String
        ''' <summary>
        ''' CurrentDateTime and RequestDateTime are independent values; nothing here sets either, so
        ''' an unassigned one reads as DateTime.MinValue.
        ''' </summary>
        Public Property CurrentDateTime As DateTime
        Public Property RequestDateTime As DateTime
        Public Property DeviceID As String
        Public Property LocationID As String
        Public Property ParkingPaidUntil As DateTime
        ''' <summary>
        ''' Holds the array reference exactly as assigned, with no copy, so later changes to that
        ''' array show through here; it stays Nothing until set.
        ''' </summary>
        Public Property Extras As PrebookingExtra()
        ''' <summary>
        ''' These prebooking amount names match properties of ValetTicketConversionReturnValue
        ''' below, but nothing in this class copies values between the two types.
        ''' </summary>
        Public Property CPMSPrebookingAmountParking As Double
        Public Property CPMSPrebookingAmountParkingGST As Double
        ''' <summary>
        ''' Every Double amount defaults to 0.0 when never assigned, so an amount that was left
        ''' unset reads the same as one set to zero.
        ''' </summary>
        Public Property ParkingFee As Double
        Public Property ParkingGST As Double
        Public Property ParkingFee2 As Double
        Public Property TotalServiceAmount As Double
        Public Property CPMSPrebookingAmountExtras As Double
        Public Property CPMSPrebookingAmountExtrasGST As Double
        Public Property AmountExtras As Double
        Public Property AmountExtrasGST As Double
        Public Property DiscountCode As String
        Public Property AmountDiscount As Double
        Public Property AmountDiscountGST As Double
        Public Property AmountSurcharge As Double
        Public Property AmountSurchargeGST As Double
        Public Property PaymentMethod As String
        Public Property PaymentMethod2 As String
        Public Property CustomerLastName As String
        Public Property CustomerFirstName As String
        Public Property VehicleRegistrationNo As String
        Public Property VehicleMake As String
        Public Property VehicleModel As String
        Public Property VehicleColor As String
        ''' <summary>
        ''' Plain flag that defaults to False; nothing in this class acts on it.
        ''' </summary>
        Public Property Commit As Boolean
        Public Property ValetPOSPaymentTransactionId As String
        Public Property ValetPOSPaymentMerchantId As String
        Public Property ValetPOSPaymentAuthorizeId As String
        ''' <summary>
        ''' Per-tender totals stored as given; nothing here checks that they add up to any of the
        ''' fee or amount fields above.
        ''' </summary>
        Public Property CashTotal As Double
        Public Property VISATotal As Double
        Public Property MCTotal As Double
        Public Property AMEXTotal As Double
        Public Property DinersClubTotal As Double
        Public Property DiscoverTotal As Double
    End Class

    ''' <summary>
    ''' Uses explicit private backing fields; because the class is Serializable, runtime binary
    ''' serialization records those private field names, so renaming them changes the serialized
    ''' form.
    ''' </summary>
    <Serializable()>
    Public Class ValetBaseReturnValue
        Private valetTransactionIDField As String
        Private cPMSErrorCodeField As Integer
        Private cPMSTimeStampField As DateTime

        Public Property ValetTransactionID As String
            Get
                Return valetTransactionIDField
            End Get
            Set(value As String)
                valetTransactionIDField = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 0 when never set; the class gives no meaning to any particular code.
        ''' </summary>
        Public Property CPMSErrorCode As Integer
            Get
                Return cPMSErrorCodeField
            End Get
            Set(value As Integer)
                cPMSErrorCodeField = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to DateTime.MinValue when the reply never sets it.
        ''' </summary>
        Public Property CPMSTimeStamp As DateTime
            Get
                Return cPMSTimeStampField
            End Get
            Set(value As DateTime)
                cPMSTimeStampField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no members, so an instance carries only the three values inherited from
    ''' ValetBaseReturnValue.
    ''' </summary>
    <Serializable()>
    Public Class ValetPaymentNotificationReturnValue
        Inherits ValetBaseReturnValue

    End Class

    ''' <summary>
    ''' SerializableAttribute is not inherited, which is why each derived class repeats it; a new
    ''' subclass without the attribute would not be serializable even though its base is.
    ''' </summary>
    <Serializable()>
    Public Class ValetTicketConversionReturnValue
        Inherits ValetBaseReturnValue

        Private cPMSEntryTimeField As DateTime
        Private cPMSEntryTerminalNumberField As Integer
        Private cPMSCardTypeField As Integer
        Private cPMSPrebookingReservationIDField As String
        Private cPMSPrebookingValidFromField As DateTime
        Private cPMSPrebookingValidToField As DateTime
        Private cPMSPrebookingAmountParkingField As Double
        Private cPMSPrebookingAmountParkingGSTField As Double
        Private cPMSPrebookingAmountExtrasField As Double
        Private cPMSPrebookingAmountExtrasGSTField As Double
        ''' <summary>
        ''' Stores the array reference as given, without copying; it is Nothing until assigned.
        ''' </summary>
        Private cPMSPrebookingExtrasField As PrebookingExtra()
        Private cPMSPrebookingCustomerLastNameField As String
        Private cPMSPrebookingCustomerFirstNameField As String
        Private cPMSPrebookingVehicleRegistrationNoField As String
        Private cPMSPrebookingVehicleMakeField As String
        Private cPMSPrebookingVehicleModelField As String
        Private cPMSPrebookingVehicleColorField As String
        ''' <summary>
        ''' Same name and type as ProcessPaymentRequest.CPMSTicketID; the two objects keep separate
        ''' values and nothing here links them.
        ''' </summary>
        Private cPMSTicketIDField As String

        Public Property CPMSEntryTime As DateTime
            Get
                Return cPMSEntryTimeField
            End Get
            Set(value As DateTime)
                cPMSEntryTimeField = value
            End Set
        End Property

        Public Property CPMSEntryTerminalNumber As Integer
            Get
                Return cPMSEntryTerminalNumberField
            End Get
            Set(value As Integer)
                cPMSEntryTerminalNumberField = value
            End Set
        End Property

        Public Property CPMSCardType As Integer
            Get
                Return cPMSCardTypeField
            End Get
            Set(value As Integer)
                cPMSCardTypeField = value
            End Set
        End Property

        Public Property CPMSPrebookingReservationID As String
            Get
                Return cPMSPrebookingReservationIDField
            End Get
            Set(value As String)
                cPMSPrebookingReservationIDField = value
            End Set
        End Property

        Public Property CPMSPrebookingValidFrom As DateTime
            Get
                Return cPMSPrebookingValidFromField
            End Get
            Set(value As DateTime)
                cPMSPrebookingValidFromField = value
            End Set
        End Property

        Public Property CPMSPrebookingValidTo As DateTime
            Get
                Return cPMSPrebookingValidToField
            End Get
            Set(value As DateTime)
                cPMSPrebookingValidToField = value
            End Set
        End Property

        Public Property CPMSPrebookingAmountParking As Double
            Get
                Return cPMSPrebookingAmountParkingField
            End Get
            Set(value As Double)
                cPMSPrebookingAmountParkingField = value
            End Set
        End Property

        Public Property CPMSPrebookingAmountParkingGST As Double
            Get
                Return cPMSPrebookingAmountParkingGSTField
            End Get
            Set(value As Double)
                cPMSPrebookingAmountParkingGSTField = value
            End Set
        End Property

        Public Property CPMSPrebookingAmountExtras As Double
            Get
                Return cPMSPrebookingAmountExtrasField
            End Get
            Set(value As Double)
                cPMSPrebookingAmountExtrasField = value
            End Set
        End Property

        Public Property CPMSPrebookingAmountExtrasGST As Double
            Get
                Return cPMSPrebookingAmountExtrasGSTField
            End Get
            Set(value As Double)
                cPMSPrebookingAmountExtrasGSTField = value
            End Set
        End Property

        Public Property CPMSPrebookingExtras As PrebookingExtra()
            Get
                Return cPMSPrebookingExtrasField
            End Get
            Set(value As PrebookingExtra())
                cPMSPrebookingExtrasField = value
            End Set
        End Property

        Public Property CPMSPrebookingCustomerLastName As String
            Get
                Return cPMSPrebookingCustomerLastNameField
            End Get
            Set(value As String)
                cPMSPrebookingCustomerLastNameField = value
            End Set
        End Property

        Public Property CPMSPrebookingCustomerFirstName As String
            Get
                Return cPMSPrebookingCustomerFirstNameField
            End Get
            Set(value As String)
                cPMSPrebookingCustomerFirstNameField = value
            End Set
        End Property

        Public Property CPMSPrebookingVehicleRegistrationNo As String
            Get
                Return cPMSPrebookingVehicleRegistrationNoField
            End Get
            Set(value As String)
                cPMSPrebookingVehicleRegistrationNoField = value
            End Set
        End Property

        Public Property CPMSPrebookingVehicleMake As String
            Get
                Return cPMSPrebookingVehicleMakeField
            End Get
            Set(value As String)
                cPMSPrebookingVehicleMakeField = value
            End Set
        End Property

        Public Property CPMSPrebookingVehicleModel As String
            Get
                Return cPMSPrebookingVehicleModelField
            End Get
            Set(value As String)
                cPMSPrebookingVehicleModelField = value
            End Set
        End Property

        Public Property CPMSPrebookingVehicleColor As String
            Get
                Return cPMSPrebookingVehicleColorField
            End Get
            Set(value As String)
                cPMSPrebookingVehicleColorField = value
            End Set
        End Property

        Public Property CPMSTicketID As String
            Get
                Return cPMSTicketIDField
            End Get
            Set(value As String)
                cPMSTicketIDField = value
            End Set
        End Property

    End Class

End Namespace
