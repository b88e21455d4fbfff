' Holds a fee breakdown for one ticket: barcode, early-entry and overage durations with their
' fees, gross amount, rebill value, folio, group, reservation id and status. Every field is
' initialised, strings to String.Empty and amounts to Decimal.Zero, so a partly filled object
' still reads cleanly. The class only stores values and is Serializable.
Namespace CVPS_Objects
<Serializable()>
Public Class ParkonectFee
    Dim _Barcode As String = String.Empty
    Public Property Barcode As String
        Get
            Return _Barcode
        End Get
        Set(value As String)
            _Barcode = value
        End Set
    End Property

    ''' <summary>
    ''' Durations are strings, not TimeSpan, so they hold whatever text was supplied. They cannot be
    ''' added or compared as times without parsing.
    ''' </summary>
    Dim _EarlyDuration As String = String.Empty
    Public Property EarlyDuration As String
        Get
            Return _EarlyDuration
        End Get
        Set(value As String)
            _EarlyDuration = value
        End Set
    End Property

    ''' <summary>
    ''' EarlyEntryFee and OverageFee are stored apart from the duration strings, and nothing here
    ''' recomputes a fee from a duration.
    ''' </summary>
    Dim _EarlyEntryFee As Decimal = Decimal.Zero
    Public Property EarlyEntryFee As Decimal
        Get
            Return _EarlyEntryFee
        End Get
        Set(value As Decimal)
            _EarlyEntryFee = value
        End Set
    End Property

    Dim _FolioNumber As String = String.Empty
    Public Property FolioNumber As String
        Get
            Return _FolioNumber
        End Get
        Set(value As String)
            _FolioNumber = value
        End Set
    End Property

    ''' <summary>
    ''' GrossTicketAmount is not derived from the early and overage fees or from the rebill value;
    ''' all four are set independently.
    ''' </summary>
    Dim _GrossTicketAmount As Decimal = Decimal.Zero
    Public Property GrossTicketAmount As Decimal
        Get
            Return _GrossTicketAmount
        End Get
        Set(value As Decimal)
            _GrossTicketAmount = value
        End Set
    End Property

    Dim _GroupName As String = String.Empty
    Public Property GroupName As String
        Get
            Return _GroupName
        End Get
        Set(value As String)
            _GroupName = value
        End Set
    End Property

    Dim _OverageDuration As String = String.Empty
    Public Property OverageDuration As String
        Get
            Return _OverageDuration
        End Get
        Set(value As String)
            _OverageDuration = value
        End Set
    End Property

    Dim _OverageFee As Decimal = Decimal.Zero
    Public Property OverageFee As Decimal
        Get
            Return _OverageFee
        End Get
        Set(value As Decimal)
            _OverageFee = value
        End Set
    End Property

    Dim _RebillValue As Decimal = Decimal.Zero
    Public Property RebillValue As Decimal
        Get
            Return _RebillValue
        End Get
        Set(value As Decimal)
            _RebillValue = value
        End Set
    End Property

    Dim _ReservationID As String = String.Empty
    Public Property ReservationID As String
        Get
            Return _ReservationID
        End Get
        Set(value As String)
            _ReservationID = value
        End Set
    End Property

    ''' <summary>
    ''' Status is free text; no set of allowed values is enforced here.
    ''' </summary>
    Dim _Status As String = String.Empty
    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

End Class
End Namespace
