' Declares plain public-field shapes for charges, discounts, a status result and a payment lookup,
' with no behaviour. ExtraCharges.charges is an array that stays Nothing until assigned, and
' [error] is bracketed because Error is a Visual Basic keyword.
Option Strict On

Namespace CVPS_Objects.SkiDataHandler

Public Class Charge

    Public charge_type As String
    Public charge_value As String
    Public charge_name As String

End Class

Public Class ExtraCharges

    Public charges() As Charge

End Class

Public Class Status

    Public success As Boolean
    Public failed_check As String
    Public [error] As String

End Class

Public Class Discount

    Public discount_type As String
    Public discount_value As String
    Public discount_name As String

End Class

Public Class Payment

    Public [error] As String
    Public parking_transaction_id As Long
    Public registration_number As String
    Public is_payment_outstanding As Boolean
    Public Is_present_in_car_park As Boolean
    Public amount_due_in_cents As Decimal
    Public end_of_rate_time As String
    Public tariff_code As Integer
    Public tariff_name As String
    Public is_registered_online As Boolean
    Public account_payment_type As String

End Class

End Namespace
