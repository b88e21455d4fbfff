''' <summary>
''' Data actions of the data-access members (the numbers of CommonUtilities.Enums.Actions).
''' </summary>
Public Enum DataOperations
    Add = CommonUtilities.Enums.Actions.Insert
    Update = CommonUtilities.Enums.Actions.Update
End Enum

''' <summary>
''' The caller and module id of this back office on the central API services (the literal 8 the
''' other event publishers send).
''' </summary>
Public Enum CVPSServicesCallerIds
    OnlineDispatching = 8
End Enum

''' <summary>
''' How a request was paid, stored as the ticket's PaymentMethodID (the numbers of
''' CommonUtilities.Enums.PaymentMethods): one card, a card for part and cash for the rest,
''' several cards, room charge, player card, mobile payment, EFTPOS, or none of them (cash).
''' </summary>
Public Enum CVPSServicesPayMethodIds
    TransNoService = CommonUtilities.Enums.PaymentMethods.Cash
    TransCrdCard = CommonUtilities.Enums.PaymentMethods.Credit
    TransTypePartial = CommonUtilities.Enums.PaymentMethods.CashCredit
    TransMulti = CommonUtilities.Enums.PaymentMethods.CreditCredit
    RoomCharge = CommonUtilities.Enums.PaymentMethods.RoomCharge
    PlayerCard = CommonUtilities.Enums.PaymentMethods.PlayerCard
    TransMobile = CommonUtilities.Enums.PaymentMethods.MobilePayment
    TransEftpos = CommonUtilities.Enums.PaymentMethods.EFTPOS
End Enum

''' <summary>
''' Status of a frequent parker's points: applied to the account, or their reversal sent.
''' </summary>
Public Enum FrequentParkerStatus
    Volidate = 1
    VoidPosted = 2
End Enum

''' <summary>
''' Manager log events (the numbers of CommonUtilities.Enums.ManagersLogEventType).
''' </summary>
Public Enum ManagerEventTypes
    VoidCashCredit = CommonUtilities.Enums.ManagersLogEventType.VoidTransaction
End Enum

''' <summary>
''' Guest is the transient valet guest (system guest type 1).
''' </summary>
Public Enum GuestTypesRef
    Guest = CommonUtilities.Enums.SystemGuestType.ValetTransient
End Enum

''' <summary>
''' Company-specific settings are stored under the device id of their company type.
''' </summary>
Public Enum CompanyTypeRef
    Designa = 1
End Enum

Public Class Constants
    ''' <summary>
    ''' VIPProgram: the hotel guests, whose stay is paid at check-out.
    ''' </summary>
    Public Enum SystemGuestTypeID
        VIPProgram = CommonUtilities.Enums.SystemGuestType.HotelAccess
    End Enum
End Class

Public Class Utils
    ''' <summary>
    ''' Data actions (the numbers of CommonUtilities.Enums.Actions).
    ''' </summary>
    Public Enum DatabaseTransactionModes
        Update = CommonUtilities.Enums.Actions.Update
    End Enum
End Class
