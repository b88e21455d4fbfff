''' <summary>
''' Groups the numeric codes shared across the application as nested enumerations, so each member's
''' integer value, not its name, is what gets stored, compared or sent. Several enums declare alias
''' members that reuse another member's value. Some sets leave gaps or list values out of order, but
''' explicit assignments keep each number fixed regardless of its position. Where zero is a member,
''' it is also the value of any unassigned variable of that type.
''' </summary>
Public Class Enums

#Region "Generic Enums"

    ''' <summary>
    ''' Add and Create equal Insert, and Modify equals Update, so they compare equal and Enum.Parse
    ''' accepts any of these names; ToString on a shared value may return either name, so compare
    ''' values rather than text.
    ''' </summary>
    Public Enum Actions
        Insert = 1
        Update = 2
        Delete = 3
        UpdateList = 4
        PermanentDelete = 5
        Add = Insert
        Create = Insert
        Modify = Update
    End Enum

    Public Enum ValidationType
        Service = 1
        Discount = 2
    End Enum

    ''' <summary>
    ''' Values come in start/end pairs, odd for start and even for end, through EndedBreak3 = 8; the
    ''' vehicle and exit events continue the numbering from 9.
    ''' </summary>
    Public Enum ActionType
        ClockedIn = 1
        ClockedOut = 2
        StartedBreak1 = 3
        EndedBreak1 = 4
        StartedBreak2 = 5
        EndedBreak2 = 6
        StartedBreak3 = 7
        EndedBreak3 = 8
        VehicleParked = 9
        VehicleDelivered = 10
        VehicleRetrieved = 11
        GarageExit = 12
    End Enum

    ''' <summary>
    ''' None = 0 is the default, so a variable that is never assigned reads as having no board.
    ''' </summary>
    Public Enum IOBoardType
        None = 0
        SeaDACLite = 1
    End Enum

    Public Enum SeaDACLitePortType
        None = 0
        FullSign = 1
        ExternalGateOrDoor = 2
    End Enum

    ''' <summary>
    ''' Numbering skips 16 through 20 between FrequentParker (15) and the member valued 21; casting
    ''' one of those integers still succeeds and yields a value that matches no member.
    ''' </summary>
    Public Enum GateVendType
        Ticket = 1
        CreditCard = 2
        Monthly = 3
        CallCenter = 4
        Unknown = 5
        Employee = 6
        FreeOut = 7
        Player = 8
        SwitchUp = 9
        SwitchDown = 10
        SwitchNeutral = 11
        GateAlreadyUp = 12
        RoomKey = 13
        External = 14
        FrequentParker = 15
        ParkWhiz = 21
        SpotHero = 22
        ParkMobile = 23
        CVPSAPI = 24
    End Enum

    Public Enum DeviceType
        iValetParcWorkstation = 1
        ValetApp = 2
        Kiosk = 3
        Lane = 4
    End Enum

    ''' <summary>
    ''' Success is 0, so a result variable that is never assigned reads as Success; every failure
    ''' has a nonzero value.
    ''' </summary>
    Public Enum Authentication
        Success = 0
        InvalidUsername = 1
        InvalidPassword = 2
        InternalException = 3
        NeedActivateAccount = 4
        InactiveAccount = 5
        NeedPasswordChange = 6
    End Enum

    ''' <summary>
    ''' Built from Actions values, so casting an AddUpdateUserAction to Actions gives Insert or
    ''' Update, and casting back works without any lookup.
    ''' </summary>
    Public Enum AddUpdateUserAction
        Insert = Actions.Insert
        UpdateInfo = Actions.Update
    End Enum

    ''' <summary>
    ''' Caller ids sent to the central API services: 8 is this back office (the id its API
    ''' sign-in and events use), 300 a call made on behalf of a web service.
    ''' </summary>
    Public Enum ServiceCallers
        TiqueteCVPSVB = 8
    End Enum

    Public Enum ServiceCallerEnum
        WebService = 300
    End Enum

    ''' <summary>
    ''' AccessDenied is the zero default, so an unassigned level denies access.
    ''' </summary>
    Public Enum AccessLevel
        AccessDenied = 0
        AccessGranted = 1
        ViewOnlyAccessGranted = 2
    End Enum

#End Region

#Region "Error Enums"
    Public Enum ErrorType
        Information = 1
        ErrorMessage = 2
        ServiceEvent = 3
    End Enum

    ''' <summary>
    ''' All codes are negative, so they never coincide with a zero or positive value of the same
    ''' integer.
    ''' </summary>
    Public Enum ErrorCode
        GeneralException = -1
        InvalidParameterValue = -2
        MissingRequiredField = -3
    End Enum
#End Region


#Region "UI Enums"

    Public Enum ProfileType
        Administrators = 1
    End Enum

    ''' <summary>
    ''' NotDisplayed = 0 is the default for an unset option.
    ''' </summary>
    Public Enum UIConfigOption
        NotDisplayed = 0
        NotRequired = 1
        Required = 2
        NotEditable = 3
    End Enum

    Public Enum EmployeeSearchStatus
        All = 0
        Active = 1
        Deleted = 2
    End Enum

#End Region

#Region "Variables"

    ''' <summary>
    ''' Values are 1, 2 and 4, with 3 unused. The enum has no Flags attribute, so ToString prints a
    ''' number rather than names for a combined value such as 3.
    ''' </summary>
    Public Enum SystemGuestType
        ValetTransient = 1
        HotelAccess = 2
        ContractParker = 4
    End Enum

    ''' <summary>
    ''' FlatFeeTimelimit, FlatFee and SetStartOfDay alias values 1, 2 and 6, so nine names cover
    ''' only six distinct values.
    ''' </summary>
    Public Enum RateScheduleType
        FlatFeePerVisit = 1
        FlatFeePerDay = 2
        Variable = 3
        EarlyBird = 4
        Overnight = 5
        DelayedStart = 6
        FlatFeeTimelimit = FlatFeePerVisit
        FlatFee = FlatFeePerDay
        SetStartOfDay = DelayedStart
    End Enum

    ''' <summary>
    ''' Variable aliases VariableTimeFromPark (3). Initial and HourEnd keep 4 and 5 because each
    ''' value is set explicitly, not taken from its position.
    ''' </summary>
    Public Enum RateScheduleTimeframeType
        FlatFee = 1
        VariableTimeOfDay = 2
        VariableTimeFromPark = 3
        Variable = VariableTimeFromPark
        Initial = 4
        HourEnd = 5
    End Enum

    Public Enum RateDayOfWeek
        Monday = 1
        Tuesday = 2
        Wednesday = 3
        Thursday = 4
        Friday = 5
        Saturday = 6
        Sunday = 7
    End Enum

    ''' <summary>
    ''' Value 3 is skipped between Credit and CashCredit.
    ''' </summary>
    Public Enum PaymentMethods
        Cash = 1
        Credit = 2
        CashCredit = 4
        CreditCredit = 5
        RoomCharge = 6
        PlayerCard = 7
        MobilePayment = 8
        EFTPOS = 9
        Comp = 10
    End Enum

    ''' <summary>
    ''' This enum and the two below give the same card the same value from 1 to 5, so casting a
    ''' value from one to another keeps the card. JCB = 6 exists only in CreditCardTypePARCSText,
    ''' and casting 6 into either of the other enums yields an unnamed value.
    ''' </summary>
    Public Enum CreditCardTypeShortText
        VISA = 1
        MC = 2
        DINE = 3
        AMEX = 4
        DISC = 5
    End Enum
    Public Enum CreditCardTypeAbbrevText
        VS = 1
        MC = 2
        DC = 3
        AX = 4
        NS = 5
    End Enum

    Public Enum CreditCardTypePARCSText
        Visa = 1
        MasterCard = 2
        Diners = 3
        Amex = 4
        Discover = 5
        JCB = 6
    End Enum

    Public Enum CashMachineActivityType
        DrawerRemoved = 1
        DrawerReplaced = 2
        EmptyContents = 3
        CashCountRequested = 4
        ResetCompleted = 5
        BillInserted = 6
        TransactionCancelled = 7
        ChangeDispensed = 8
    End Enum

    Public Enum MessageBoxCustomType
        YesNoButtons = 0
        OKButton = 1
    End Enum

    ''' <summary>
    ''' No = 0 is the default, so an unset result reads as No.
    ''' </summary>
    Public Enum MessageBoxCustomResult
        No = 0
        Yes = 1
        OK = 2
    End Enum

#End Region

    ''' <summary>
    ''' Each member carries a DescriptionAttribute that is read through reflection for display;
    ''' ToString still returns the member name, such as RateChange rather than Rate Change.
    ''' </summary>
    Public Enum ManagersLogEventType
        <ComponentModel.Description("Rate Change")> RateChange = 1
        <ComponentModel.Description("Remote Open Gate")> RemoteOpenGate = 2
        <ComponentModel.Description("Repark")> Repark = 3
        <ComponentModel.Description("Manual Post")> ManualPost = 4
        <ComponentModel.Description("Discount Override")> DiscountOverride = 5
        <ComponentModel.Description("Void Transaction")> VoidTransaction = 6
        <ComponentModel.Description("Canceled Request")> CanceledRequest = 7
        <ComponentModel.Description("Guest Type Change")> GuestTypeChange = 8
        <ComponentModel.Description("Scrub Ticket")> ScrubTicket = 9
        <ComponentModel.Description("Archive")> Archive = 10
        <ComponentModel.Description("Reactivated Ticket")> ReactivatedTicket = 11
        <ComponentModel.Description("Back Date Arrival")> BackDateArrival = 12
        <ComponentModel.Description("Hotels Ticket Matched Up")> HotelsTicketMatchedUp = 13
        <ComponentModel.Description("SMS Overdue")> SMSOverdue = 14
        <ComponentModel.Description("Override Room Key")> OverrideRoomKey = 15
        <ComponentModel.Description("Player Card at Arrival")> PlayercardAtArrival = 16
        <ComponentModel.Description("Player Card at Request")> PlayercardAtRequest = 17
        <ComponentModel.Description("Add Profile Permissions")> AddProfilePermissions = 18
        <ComponentModel.Description("Remove Profile Permissions")> RemoveProfilePermissions = 19
        <ComponentModel.Description("Keyed Ticket Number on Request")> KeyedTicketNumberOnRequest = 20
        <ComponentModel.Description("Override Gate")> OverrideGate = 21
        <ComponentModel.Description("Ticket Less Sent")> TicketLessSent = 22
        <ComponentModel.Description("Scrub Removed")> ScrubRemoved = 23
        <ComponentModel.Description("Mobile Key Action")> MobileKeyAction = 24
        <ComponentModel.Description("Reprint Receipt")> ReprintReceipt = 25
    End Enum

    ''' <summary>
    ''' None = 0 means no exception and is also the default.
    ''' </summary>
    Public Enum MonthlyActivityExceptionType
        None = 0
        AlreadyIn = 1
        AlreadyOut = 2
        BadRead = 3
        Expired = 4
        NotActive = 5
        AccountVehilcesMaximum = 6
        OutsideTimeZone = 7
        NoAccess = 8
    End Enum

    ''' <summary>
    ''' Values are explicit and sparse. Numbers such as 5 to 7 are absent, and AllowTimeEdit = 105
    ''' is declared after 119, so a member's position in the list says nothing about its value or
    ''' order.
    ''' </summary>
    Public Enum Permissions
        Parking = 1
        Arrival = 2
        TurboArrival = 3
        RequestOnly = 4
        Retrieval = 8
        PayRequest = 9
        Delivery = 10
        Relocate = 11
        ParkedVehicles = 12
        RequestMonitor = 13
        Manage = 14
        ICDataFlow = 15
        IncidentForm = 20
        CheckList = 21
        Users = 22
        Profiles = 23
        Permissions = 25
        ChangePassword = 27
        SoftwareRenewal = 28
        Revenue = 29
        DiscountCompanies = 30
        DiscountGroups = 31
        DiscountNoSequencial = 32
        Rates = 33
        Taxes = 34
        VIPTicketCharge = 35
        DiscountDefaults = 36
        CreditCardDefaults = 38
        VoidTransaction = 39
        RateChangeLog = 40
        MonthlyPayments = 41
        CreditCardBrowse = 43
        CreditCardSettlement = 45
        Employees = 46
        Scheduling = 47
        EmployeesManagement = 50
        Shifts = 51
        Types = 52
        TimeInOut = 53
        Customer = 54
        Parties = 55
        Companies = 56
        Reservations = 58
        Drivers = 59
        CardAccessList = 60
        System = 61
        GuestTypes = 62
        States = 63
        Locations = 64
        VehiclesManagement = 66
        Makes = 67
        Models = 68
        Colors = 69
        Services = 70
        ServiceGroups = 71
        IncidentLocations = 72
        IncidentTypeManage = 73
        ComputerDefaults = 74
        KioskDefaults = 75
        SystemDefaults = 76
        ExpirationDefaults = 77
        ClearKioskRetrievalTimes = 78
        FontEdit = 79
        ReportOptions = 80
        CallInRequest = 81
        ParkingAreas = 82
        ParkingAreaSpots = 83
        PlugIns = 84
        ValetScanningStation = 85
        Reports = 86
        AllTimeVehicles = 87
        GetCar = 89
        IntertiveParkingMap = 90
        CancelRequest = 91
        OverrideRequest = 92
        GenerateTicket = 93
        LoopArrival = 94
        LoopRequest = 95
        RePark = 96
        OverrideArrival = 97
        HotelTickets = 100
        AllowChangeSettingsRM = 111
        AllowOpenCashDrawer = 112
        AllowManualPosting = 119
        AllowTimeEdit = 105
        AllowBackdateArrivaltime = 142
        AllowReactivateTicket = 143
        HotelInterfaceButtons = 149
        ManualCreditCard = 150
        AllowSendSMSOverdueMessage = 151
        AllowOverrideRoomKey = 154
        AllowArchiveRevert = 155

    End Enum

    ''' <summary>
    ''' No values are assigned, so members number from 0 in order: All = 0, NotProcessed = 1,
    ''' NotResponded = 2. Reordering them changes their values.
    ''' </summary>
    Public Enum HotelInterfaceBatchRetrievalType
        All
        NotProcessed
        NotResponded
    End Enum

    ''' <summary>
    ''' Self kinds take 1 to 4 and valet kinds take 5 to 7.
    ''' </summary>
    Public Enum AreaCountType
        SelfMonthly = 1
        SelfHotel = 2
        SelfTransient = 3
        SelfOther = 4
        ValetMonthly = 5
        ValetHotel = 6
        ValetTransient = 7
    End Enum
End Class
