' Holds one payment record for a contract parker as a serializable data object. Each private field
' is exposed through a read/write property with no validation, so whatever a caller assigns is
' stored as is. Nothing links the fields to each other: a caller fills them and other code reads
' them.
Imports System

Namespace CVPS_Objects
<Serializable()>
Public Class ContractParkerPayments
    Dim _ContractParkerPaymentID As Long
    Dim _ContractParkerID As Long
    ''' <summary>
    ''' Unset DateTime fields hold DateTime.MinValue, so a payment that was never filled in reports
    ''' that minimum as its paid time and valid-through date, not Nothing.
    ''' </summary>
    Dim _PaidDateTime As DateTime
    Dim _NewValidThroughDate As DateTime
    ''' <summary>
    ''' Cash and credit transaction IDs are separate Long fields that both start at 0, and nothing
    ''' here requires that only one of them be set.
    ''' </summary>
    Dim _CashTransactionID As Long
    Dim _CreditTransactionID As Long
    ''' <summary>
    ''' SubTotal and Taxes are kept apart and no total is computed here. A caller adding them gets
    ''' the sum in exact Decimal cents, e.g. 10.00 plus 0.80 gives 10.80.
    ''' </summary>
    Dim _SubTotal As Decimal
    Dim _Taxes As Decimal
    ''' <summary>
    ''' Comments stays Nothing until it is assigned, unlike the numeric fields, which start at 0.
    ''' </summary>
    Dim _Comments As String

    Public Property ContractParkerPaymentID() As Long
        Get
            Return _ContractParkerPaymentID
        End Get
        Set(ByVal value As Long)
            _ContractParkerPaymentID = value
        End Set
    End Property

    Public Property ContractParkerID() As Long
        Get
            Return _ContractParkerID
        End Get
        Set(ByVal value As Long)
            _ContractParkerID = value
        End Set
    End Property

    Public Property PaidDateTime() As DateTime
        Get
            Return _PaidDateTime
        End Get
        Set(ByVal value As DateTime)
            _PaidDateTime = value
        End Set
    End Property

    Public Property NewValidThroughDate() As DateTime
        Get
            Return _NewValidThroughDate
        End Get
        Set(ByVal value As DateTime)
            _NewValidThroughDate = value
        End Set
    End Property

    Public Property CashTransactionID() As Long
        Get
            Return _CashTransactionID
        End Get
        Set(ByVal value As Long)
            _CashTransactionID = value
        End Set
    End Property

    Public Property CreditTransactionID() As Long
        Get
            Return _CreditTransactionID
        End Get
        Set(ByVal value As Long)
            _CreditTransactionID = value
        End Set
    End Property

    Public Property SubTotal() As Decimal
        Get
            Return _SubTotal
        End Get
        Set(ByVal value As Decimal)
            _SubTotal = value
        End Set
    End Property

    Public Property Taxes() As Decimal
        Get
            Return _Taxes
        End Get
        Set(ByVal value As Decimal)
            _Taxes = value
        End Set
    End Property
    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(ByVal value As String)
            _Comments = value
        End Set
    End Property

End Class
End Namespace
